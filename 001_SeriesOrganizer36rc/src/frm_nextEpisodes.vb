' Shows upcoming episodes in a list with localized column headers, and opens a series' link when a
' row is double-clicked. Load sets only the window title and the five columns. A double-click
' takes the name in the focused row, finds the series with that name in loadManager.seriesArray
' and starts its userLink1, reporting an error when the link is empty or cannot be opened.
Imports System.Windows.Forms

Public Class frm_nextEpisodes
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub frm_nextEpisodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 33)
        lv_nextEpisodes.Columns.Clear()
        ' The second argument is the column width in pixels.
        lv_nextEpisodes.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 38), 225, HorizontalAlignment.Left)    ' série
        lv_nextEpisodes.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 47), 30, HorizontalAlignment.Left)  ' temporada
        lv_nextEpisodes.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 48), 40, HorizontalAlignment.Left) ' episodio
        lv_nextEpisodes.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 44), 120, HorizontalAlignment.Left)    ' titulo do episódio
        lv_nextEpisodes.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 40), 110, HorizontalAlignment.Left)    ' release data
    End Sub

    Private Sub lv_nextEpisodes_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv_nextEpisodes.MouseDoubleClick
        If loadManager.seriesArray.Count <> 0 Then
            Dim sNumber As Integer = frm_main.getLvIndex(lv_nextEpisodes)
            ' A result of -1 is treated as no row chosen, which shows error 25.
            If frm_main.getLvIndex(lv_nextEpisodes) <> -1 Then
                If lv_nextEpisodes.Items(sNumber).Selected = True Then
                    For Each serie As Serie In loadManager.seriesArray
                        ' The focused row's first column holds the series name used for the
                        ' lookup.
                        If serie.SeriesName = lv_nextEpisodes.FocusedItem.Text Then
                            If serie.userLink1 <> "" Then

                                Try
                                    If serie.userLink1.Contains("http://") = True Or serie.userLink1.Contains("https://") = True Then
                                        ' Process.Start passes the URL to the system's default
                                        ' handler; any exception is caught and shown in full with
                                        ' code 1.
                                        Process.Start(serie.userLink1)
                                    Else
                                        Process.Start("http://" & serie.userLink1)
                                    End If

                                Catch ex As Exception
                                    loadManager.showError(ex.ToString, 1)
                                End Try
                            Else
                                ' Error 29 is shown when the matched series has an empty link.
                                loadManager.showError("Ups", 29)
                            End If
                        End If
                    Next
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If

    End Sub
End Class
