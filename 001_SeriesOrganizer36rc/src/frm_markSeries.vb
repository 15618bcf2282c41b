' Lets the user mark episodes of the series selected in the main window's list as viewed, up to a
' chosen season and episode. On load the season box is filled with that series' seasons. Choosing
' a season fills the episode box with that season's episode numbers. OK walks the series'
' episodes, sets their viewed flags, writes the series to XML and then calls reloadArray. Each
' step finds the series again by matching the main list item's text against
' loadManager.seriesArray, so that list and that array are shared state read throughout.
Imports System.Windows.Forms

Public Class frm_markSeries

    Private Sub bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ok.Click
        Dim sNumber As Integer = frm_main.getLvIndex(frm_main.lv_seriesName)
        ' The season box is not checked here, and Val of empty text is 0, so with no season chosen
        ' the first test below marks nothing.
        If sNumber <> -1 AndAlso frm_main.lv_seriesName.Items(sNumber).Text <> "" And cmb_ep.Text <> "" Then
            For Each serie As Serie In loadManager.seriesArray
                If serie.SeriesName = frm_main.lv_seriesName.Items(sNumber).Text Then


                    For Each episode As Episode In serie.Episodes
                        ' Val compares numerically, so "10" counts as later than "9"; choosing
                        ' season 3 marks every episode of seasons 1 and 2.
                        If Val(episode.SeasonNumber) < Val(cmb_season.Text) Then
                            episode.viewed = True
                        End If
                        ' Within the chosen season, episodes up to and including the chosen number
                        ' are marked: season 3, episode 5 marks 3x1 to 3x5 but not 3x6. Flags are
                        ' only ever set here, never cleared.
                        If episode.SeasonNumber = cmb_season.Text And CInt(episode.EpisodeNumber) <= CInt(cmb_ep.Text) Then
                            episode.viewed = True
                        End If

                        ' Called inside the episode loop, so the series is written once per
                        ' episode, each time with the flags set so far.
                        loadManager.writeSerieToXml(serie)
                    Next

                End If
            Next
            ' Runs once, after every matching series has been processed and written.
            loadManager.reloadArray()

        Else
            ' Shown when no series is selected or named, or no episode is chosen. The dialog
            ' still closes below.
            loadManager.showError("Ups", 25)
        End If
        Close()
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Close()
    End Sub

    Private Sub frm_markSeries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 9))
        Me.ForeColor = Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 10))

        cmb_ep.Items.Clear()
        cmb_season.Items.Clear()
        lbl_season.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 47)
        lbl_ep.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 48)


        If loadManager.seriesArray.Count <> 0 Then

            Dim sNumber As Integer = frm_main.getLvIndex(frm_main.lv_seriesName)
            If sNumber <> -1 Then
                If frm_main.lv_seriesName.Items(sNumber).Selected = True Then
                    For Each serie As Serie In loadManager.seriesArray
                        If serie.SeriesName = frm_main.lv_seriesName.Items(sNumber).Text Then

                            ' A season is added only when it is greater than the last one added,
                            ' so the list stays ascending without repeats when episodes come
                            ' ordered by season. Season 0 is never added, since 0 > 0 is false.
                            Dim lastSeasonInserted As Byte = 0

                            For Each episode As Episode In serie.Episodes
                                If episode.SeasonNumber > lastSeasonInserted Then
                                    cmb_season.Items.Add(episode.SeasonNumber)
                                    lastSeasonInserted = episode.SeasonNumber
                                End If

                            Next
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub cmb_season_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_season.SelectedIndexChanged
        ' Cleared first so that switching seasons does not append to the episodes of the
        ' previously chosen season.
        cmb_ep.Items.Clear()

        If loadManager.seriesArray.Count <> 0 Then
            Dim sNumber As Integer = frm_main.getLvIndex(frm_main.lv_seriesName)
            If sNumber <> -1 Then
                If frm_main.lv_seriesName.Items(sNumber).Selected = True Then
                    For Each serie As Serie In loadManager.seriesArray
                        If serie.SeriesName = frm_main.lv_seriesName.Items(sNumber).Text Then

                            For Each episode As Episode In serie.Episodes
                                ' Matches every episode whose season equals the chosen season
                                ' text, adding the episode numbers in stored order.
                                If episode.SeasonNumber = cmb_season.Text Then
                                    cmb_ep.Items.Add(episode.EpisodeNumber)
                                End If
                            Next

                        End If
                    Next
                End If
            End If
        End If
    End Sub
End Class
