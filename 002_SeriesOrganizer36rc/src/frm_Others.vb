' Shows extra details for one series fetched from TheTVDB: a summary of runtime, network, genre,
' rating and actors, a list of season 0 "special" episodes, and three rotating banner galleries
' for series, season and poster images. On load, the form fetches the full series XML, fills the
' summary and the eps list, and then builds the list view from eps. It then fetches the banner XML
' and splits English banner URLs into three ArrayLists. The list's selection handler and the
' prev/next and double-click handlers read only that stored state. idserie must be set before the
' form loads, because both request URLs are built from it.
Imports System.Xml
Public Class frm_Others
    ''' <summary>
    ''' Series id inserted into both TheTVDB request paths in the Load handler; the default empty
    ''' string still produces a request, and any failure is caught there.
    ''' </summary>
    Public idserie As String = ""
    ''' <summary>
    ''' serieExtra objects for every season 0 episode, kept after load so the selection handler can
    ''' look up each overview, which the list view does not show.
    ''' </summary>
    Dim eps As New ArrayList
    ''' <summary>
    ''' Full banner URLs for each banner type; each list is read later by its own prev/next buttons
    ''' and double-click handler.
    ''' </summary>
    Dim bannersArraySeries As New ArrayList
    Dim bannersArrayPoster As New ArrayList
    Dim bannersArraySeason As New ArrayList
    ''' <summary>
    ''' Position of the image shown in each gallery. All three start at 0 to match item 0, which
    ''' Load displays first, and the buttons wrap them between 0 and Count - 1.
    ''' </summary>
    Dim bannerSeriesIndex As Integer = 0
    Dim bannerSeasonIndex As Integer = 0
    Dim bannerPosterIndex As Integer = 0

    Private Sub frm_Others_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 9))
        Me.ForeColor = Color.FromArgb(readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 10))

        lv_specials.Columns.Clear()
        lv_specials.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 41), 50, HorizontalAlignment.Left)
        lv_specials.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 42), 100, HorizontalAlignment.Left)
        lv_specials.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 43), 320, HorizontalAlignment.Left)

        ' eps is cleared before parsing, so a repeated load does not stack duplicate specials.
        eps.Clear()
        Try
            lv_specials.Items.Clear()
            Dim aboutSerie As String = ""
            ' Downloads the whole series record, the series plus all its episodes, in one English
            ' XML document that is read fully into memory before the reader is closed.
            Dim thetvdb As XmlReader = XmlReader.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" & idserie & "/all/en.xml")
            Dim series As XElement = XElement.Load(thetvdb)
            thetvdb.Close()
            ' Walks the root's direct children once, handling both the single Series element and
            ' every Episode element in this pass.
            For Each serie As XElement In series.Elements
                If serie.Name.ToString() = "Series" Then
                    If serie.Elements("Runtime").Value = "" Then
                        aboutSerie = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 67) & ": " & readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    Else
                        aboutSerie = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 67) & ": " & serie.Elements("Runtime").Value & " min;  " & vbCrLf
                    End If

                    If serie.Elements("Network").Value = "" Then
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 68) & ": " & readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    Else
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 68) & ": " & serie.Elements("Network").Value & ";  " & vbCrLf
                    End If

                    If serie.Elements("Genre").Value = "" Then
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 69) & ": " & readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    Else
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 69) & ": " & serie.Elements("Genre").Value & ";  " & vbCrLf
                    End If

                    If serie.Elements("Rating").Value = "" Then
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 70) & ": " & readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    Else
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 70) & ": " & serie.Elements("Rating").Value & ";  " & vbCrLf
                    End If

                    If serie.Elements("Actors").Value = "" Then
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 71) & ": " & readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    Else
                        aboutSerie &= readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 71) & ": " & serie.Elements("Actors").Value & ";  " & vbCrLf
                    End If
                End If

                ' Runs on every child, not only Series. Since aboutSerie keeps its value across
                ' iterations, the box ends up showing the Series summary, or an empty text if no
                ' Series element exists.
                rtb_abouts.Clear()
                rtb_abouts.Text = aboutSerie
                ' A new object is built for every child, but only season 0 episodes are added to
                ' eps.
                Dim se As New serieExtra
                ' Only episodes whose SeasonNumber is exactly "0" count as specials. For example,
                ' a record with SeasonNumber "1" is skipped.
                If serie.Name.ToString() = "Episode" And serie.Elements("SeasonNumber").Value = "0" Then
                    If serie.Elements("EpisodeName").Value = "" Then
                        se.epName = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    Else
                        se.epName = serie.Elements("EpisodeName").Value
                    End If
                    If serie.Elements("EpisodeNumber").Value = "" Then
                        se.epNumber = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    Else
                        se.epNumber = serie.Elements("EpisodeNumber").Value
                    End If
                    If serie.Elements("FirstAired").Value = "" Then
                        se.aired = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    Else
                        se.aired = serie.Elements("FirstAired").Value
                    End If
                    If serie.Elements("Overview").Value = "" Then
                        se.Overview = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    Else
                        se.Overview = serie.Elements("Overview").Value
                    End If
                    ' Specials keep the order in which they appear in the XML, and the list view
                    ' below follows that order.
                    eps.Add(se)
                End If
            Next

            ' episode is late-bound here, since ArrayList yields Object, so the field names must
            ' match serieExtra exactly.
            For Each episode In eps
                Dim ep As New ListViewItem
                ' The episode number, or the placeholder when it is empty, fills the first column.
                ep.Text = episode.epNumber
                ep.SubItems.Add(episode.aired)
                ep.SubItems.Add(episode.epName)
                lv_specials.Items.Add(ep)
            Next

            If lv_specials.Items.Count = 0 Then
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 74), MsgBoxStyle.Information, "Info")
            End If

            ' Second request, for the banner catalogue. It runs only if the series request
            ' succeeded, because any exception jumps to the Catch block and skips the galleries.
            Dim thetvdbbanner As XmlReader = XmlReader.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" & idserie & "/banners.xml")
            Dim serieBanner As XElement = XElement.Load(thetvdbbanner)
            thetvdbbanner.Close()
            bannersArraySeries.Clear()
            bannersArraySeason.Clear()
            bannersArrayPoster.Clear()
            ' Keeps only Banner entries whose Language is "en" and whose BannerPath is not empty.
            ' Each path is prefixed with the banners host so that PictureBox.ImageLocation and
            ' Process.Start can use it directly.
            For Each serieB As XElement In serieBanner.Elements
                If serieB.Name.ToString() = "Banner" Then
                    If serieB.Elements("Language").Value = "en" Then
                        If serieB.Elements("BannerType").Value = "poster" Then
                            If serieB.Elements("BannerPath").Value <> "" Then
                                bannersArrayPoster.Add("http://thetvdb.com/banners/" & serieB.Elements("BannerPath").Value)
                            End If
                        End If

                        If serieB.Elements("BannerType").Value = "season" Then
                            If serieB.Elements("BannerPath").Value <> "" Then
                                bannersArraySeason.Add("http://thetvdb.com/banners/" & serieB.Elements("BannerPath").Value)
                            End If
                        End If

                        If serieB.Elements("BannerType").Value = "series" Then
                            If serieB.Elements("BannerPath").Value <> "" Then
                                bannersArraySeries.Add("http://thetvdb.com/banners/" & serieB.Elements("BannerPath").Value)
                            End If
                        End If
                    End If
                End If
            Next

            ' Each gallery shows its first URL, matching the index of 0. An empty list leaves its
            ' PictureBox unchanged.
            If bannersArraySeries.Count > 0 Then
                pb_series.ImageLocation = bannersArraySeries.Item(0).ToString
            End If
            If bannersArraySeason.Count > 0 Then
                pb_season.ImageLocation = bannersArraySeason.Item(0).ToString
            End If
            If bannersArrayPoster.Count > 0 Then
                pb_poster.ImageLocation = bannersArrayPoster.Item(0).ToString
            End If
        Catch ex As Exception
            ' The full exception text, including the stack trace, goes to showError. The
            ' double-click handlers pass only the message.
            showError(ex.ToString, 0)
        End Try
    End Sub

#Region "Special"
    ''' <summary>
    ''' Plain holder for one special episode. Every field is a display string, and a missing source
    ''' value is replaced by the placeholder text.
    ''' </summary>
    Public Class serieExtra
        Public epNumber As String
        Public epName As String
        Public aired As String
        Public Overview As String
    End Class

    Private Sub lv_specials_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv_specials.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so the count check avoids
        ' reading SelectedItems(0) when nothing is selected.
        If lv_specials.SelectedItems.Count > 0 Then
            rtb_epOverview.Clear()
            For Each special In eps
                ' Specials are matched by the name in the third column, not by position. If
                ' several specials share a name, or all carry the placeholder, the last match in
                ' eps wins.
                If special.epName = lv_specials.SelectedItems(0).SubItems(2).Text Then
                    rtb_epOverview.Text = special.Overview
                End If
            Next
        End If
    End Sub
#End Region

#Region "Banners"

#Region "Series"

    Private Sub bt_prev_series_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_prev_series.Click
        If bannersArraySeries.Count <= 0 Then
            Exit Sub
        End If
        ' Going back from index 0 wraps to the last banner. For example, with 3 banners at index
        ' 0, this shows item 2 and sets the index to 2.
        If bannerSeriesIndex = 0 Then
            pb_series.ImageLocation = bannersArraySeries.Item(bannersArraySeries.Count - 1).ToString()
            bannerSeriesIndex = bannersArraySeries.Count - 1
        Else
            pb_series.ImageLocation = bannersArraySeries.Item(bannerSeriesIndex - 1).ToString()
            bannerSeriesIndex = bannerSeriesIndex - 1
        End If
    End Sub

    Private Sub bt_next_series_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_next_series.Click
        If bannersArraySeries.Count <= 0 Then
            Exit Sub
        End If
        ' Going forward from the last index wraps to 0. For example, with 3 banners at index 2,
        ' this shows item 0.
        If bannerSeriesIndex = bannersArraySeries.Count - 1 Then
            pb_series.ImageLocation = bannersArraySeries.Item(0).ToString()
            bannerSeriesIndex = 0
        Else
            pb_series.ImageLocation = bannersArraySeries.Item(bannerSeriesIndex + 1).ToString()
            bannerSeriesIndex += 1
        End If
    End Sub
#End Region

#Region "Season"

    ''' <summary>
    ''' Same wrap-around rule as the series buttons, applied to the season list and its own index.
    ''' </summary>
    Private Sub pb_prev_season_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_prev_season.Click
        If bannersArraySeason.Count <= 0 Then
            Exit Sub
        End If
        If bannerSeasonIndex = 0 Then
            pb_season.ImageLocation = bannersArraySeason.Item(bannersArraySeason.Count - 1).ToString()
            bannerSeasonIndex = bannersArraySeason.Count - 1
        Else
            pb_season.ImageLocation = bannersArraySeason.Item(bannerSeasonIndex - 1).ToString()
            bannerSeasonIndex = bannerSeasonIndex - 1
        End If
    End Sub

    ''' <summary>
    ''' Forward step for season banners. It wraps from Count - 1 back to 0, and the empty-list guard
    ''' keeps Item from being called on an empty list.
    ''' </summary>
    Private Sub pb_next_season_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_next_season.Click
        If bannersArraySeason.Count <= 0 Then
            Exit Sub
        End If
        If bannerSeasonIndex = bannersArraySeason.Count - 1 Then
            pb_season.ImageLocation = bannersArraySeason.Item(0).ToString()
            bannerSeasonIndex = 0
        Else
            pb_season.ImageLocation = bannersArraySeason.Item(bannerSeasonIndex + 1).ToString()
            bannerSeasonIndex += 1
        End If
    End Sub

#End Region

#Region "Poster"

    ''' <summary>
    ''' Poster version of the backward step. From 0 it wraps to Count - 1; otherwise it decrements
    ''' the index.
    ''' </summary>
    Private Sub pb_prev_poster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_prev_poster.Click
        If bannersArrayPoster.Count <= 0 Then
            Exit Sub
        End If
        If bannerPosterIndex = 0 Then
            pb_poster.ImageLocation = bannersArrayPoster.Item(bannersArrayPoster.Count - 1).ToString()
            bannerPosterIndex = bannersArrayPoster.Count - 1
        Else
            pb_poster.ImageLocation = bannersArrayPoster.Item(bannerPosterIndex - 1).ToString()
            bannerPosterIndex -= 1
        End If
    End Sub

    ''' <summary>
    ''' Poster version of the forward step, which keeps bannerPosterIndex within 0 to Count - 1.
    ''' </summary>
    Private Sub pb_next_poster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pb_next_poster.Click
        If bannersArrayPoster.Count <= 0 Then
            Exit Sub
        End If
        If bannerPosterIndex = bannersArrayPoster.Count - 1 Then
            pb_poster.ImageLocation = bannersArrayPoster.Item(0).ToString()
            bannerPosterIndex = 0
        Else
            pb_poster.ImageLocation = bannersArrayPoster.Item(bannerPosterIndex + 1).ToString()
            bannerPosterIndex += 1
        End If
    End Sub

#End Region

#End Region


    ''' <summary>
    ''' Opens the banner currently shown, using the same index the buttons update.
    ''' </summary>
    Private Sub pb_series_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_series.DoubleClick
        Try
            If bannersArraySeries.Count > 0 Then
                ' Process.Start on a URL hands it to the system's default handler, usually the
                ' browser. Failures are reported through showError instead of crashing the form.
                Process.Start(bannersArraySeries.Item(bannerSeriesIndex).ToString())
            End If
        Catch ex As Exception
            showError(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the season banner at bannerSeasonIndex. The count check prevents an index error before
    ''' Load has found any season banners.
    ''' </summary>
    Private Sub pb_season_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_season.DoubleClick
        Try
            If bannersArraySeason.Count > 0 Then
                Process.Start(bannersArraySeason.Item(bannerSeasonIndex).ToString())
            End If
        Catch ex As Exception
            showError(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the current poster URL with the default handler, guarded by the same empty-list check
    ''' as the other galleries.
    ''' </summary>
    Private Sub pb_poster_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_poster.DoubleClick
        Try
            If bannersArrayPoster.Count > 0 Then
                Process.Start(bannersArrayPoster.Item(bannerPosterIndex).ToString())
            End If
        Catch ex As Exception
            showError(ex.Message, 0)
        End Try
    End Sub

End Class
