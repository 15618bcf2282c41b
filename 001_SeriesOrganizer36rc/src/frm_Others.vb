' Shows extra details for the series whose id is in idserie. On load it downloads the series' full
' XML record, builds a text summary from the Series element, and collects the season-0 episodes
' into eps for the list view. It then downloads the banner list and sorts English banner URLs into
' series, season and poster lists. Prev/next handlers step each picture box through its list with
' wraparound, tracking the position in a per-list index, and a double-click opens the URL at that
' index. Colors come from the config file, and labels come from the language file that the config
' names.
Imports System.Xml
Public Class frm_Others
    ''' <summary>
    ''' Series id placed into both request URLs; it starts empty, so it must be assigned before the
    ''' form's Load event runs.
    ''' </summary>
    Public idserie As String = ""
    ''' <summary>
    ''' One special episode, with every field kept as a string holding either the XML value or the
    ''' language file's fallback text.
    ''' </summary>
    Public Class serieExtra
        Public epNumber As String
        Public epName As String
        Public aired As String
        Public Overview As String
    End Class
    ''' <summary>
    ''' serieExtra entries in document order. Load fills this list, and the selection handler
    ''' searches it by episode name; it is cleared at the start of each load.
    ''' </summary>
    Dim eps As New ArrayList
    Private Sub frm_Others_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Config entries 9 and 10 are read as integer ARGB values; config entry 1 gives the
        ' language file name used for every label below.
        Me.BackColor = Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 9))
        Me.ForeColor = Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 10))
        lv_specials.Columns.Clear()
        ' Column headers come from language entries 41 to 43, with widths of 50, 100 and 320.
        ' Their order matches the item text and sub-items added when the list is filled: number,
        ' aired date, then name.
        lv_specials.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 41), 50, HorizontalAlignment.Left)
        lv_specials.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 42), 100, HorizontalAlignment.Left)
        lv_specials.Columns.Add(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 43), 320, HorizontalAlignment.Left)
        eps.Clear()
        Try
            'Carica Serie
            lv_specials.Items.Clear()
            Dim aboutSerie As String = ""
            ' The reader fetches the URL over HTTP; the whole response is loaded into an XElement
            ' before the reader is closed, so the loop below works only on memory.
            Dim myWebRequest As XmlReader = XmlReader.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" + idserie + "/all/en.xml")
            Dim file As XElement = XElement.Load(myWebRequest)
            myWebRequest.Close()
            ' Only direct children of the root are visited: the Series element feeds the summary,
            ' and Episode elements feed eps.
            For Each el As XElement In file.Elements
                If el.Name.ToString = "Series" Then
                    ' Each of the five summary fields follows the same pattern: a label from
                    ' language entries 67 to 71, then ": ", then the value or fallback entry 72,
                    ' then ";  " and a line break. For example, a Runtime of 30 gives "<label>: 30
                    ' min;  ".
                    If el.<Runtime>.Value <> "" Then
                        aboutSerie = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 67) & ": " & el.<Runtime>.Value & " min;  " & vbCrLf
                    Else
                        aboutSerie = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 67) & ": " & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    End If
                    If el.<Network>.Value <> "" Then
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 68) & ": " & el.<Network>.Value & ";  " & vbCrLf
                    Else
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 68) & ": " & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    End If
                    If el.<Genre>.Value <> "" Then
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 69) & ": " & el.<Genre>.Value & ";  " & vbCrLf
                    Else
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 69) & ": " & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    End If
                    If el.<Rating>.Value <> "" Then
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 70) & ": " & el.<Rating>.Value & ";  " & vbCrLf
                    Else
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 70) & ": " & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    End If
                    If el.<Actors>.Value <> "" Then
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 71) & ": " & el.<Actors>.Value & ";  " & vbCrLf
                    Else
                        aboutSerie = aboutSerie & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 71) & ": " & loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72) & ";  " & vbCrLf
                    End If
                End If

                ' This runs for every child element and rewrites the box with the current
                ' aboutSerie. aboutSerie changes only when a Series element is met, so the box
                ' ends up with that summary, or stays empty if none was found.
                rtb_abouts.Clear()
                rtb_abouts.Text = aboutSerie
                ' A fresh object is made on each pass but is added to eps only for a season-0
                ' Episode.
                Dim eNew As New serieExtra
                ' SeasonNumber is compared as text, so only the exact value "0" matches; a missing
                ' element yields Nothing, which is not equal to "0".
                If el.Name.ToString = "Episode" And el.<SeasonNumber>.Value = "0" Then
                    'Verifico EpisodeName
                    If el.<EpisodeName>.Value <> "" Then
                        eNew.epName = el.<EpisodeName>.Value
                    Else
                        eNew.epName = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    End If
                    If el.<EpisodeNumber>.Value <> "" Then
                        eNew.epNumber = el.<EpisodeNumber>.Value
                    Else
                        eNew.epNumber = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    End If
                    If el.<FirstAired>.Value <> "" Then
                        eNew.aired = el.<FirstAired>.Value
                    Else
                        eNew.aired = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    End If
                    If el.<Overview>.Value <> "" Then
                        eNew.Overview = el.<Overview>.Value
                    Else
                        eNew.Overview = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72)
                    End If
                    eps.Add(eNew)
                End If
            Next
            ' Items of the ArrayList are typed Object, so s.epNumber and the other fields are
            ' resolved late-bound at run time.
            For Each s In eps
                Dim li As New ListViewItem
                li.Text = s.epNumber
                li.SubItems.Add(s.aired)
                li.SubItems.Add(s.epName)
                lv_specials.Items.Add(li)
            Next

            ' An information box using language entry 74 appears when no season-0 episode was
            ' found; loading still goes on to the banners.
            If lv_specials.Items.Count = 0 Then
                MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 74), MsgBoxStyle.Information, "Info")
            End If
            'Carica BANNER SERIE
            myWebRequest = XmlReader.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" + idserie + "/banners.xml")
            file = XElement.Load(myWebRequest)
            myWebRequest.Close()
            ' All three lists are emptied before the second response is parsed, so reloading the
            ' form does not append duplicates.
            bannersArraySeries.Clear()
            bannersArraySeason.Clear()
            bannersArrayPoster.Clear()
            ' Only Banner elements whose Language is "en" and whose BannerPath is not empty are
            ' kept. BannerType chooses the list, and the relative path is appended to the banners
            ' base URL to make a full image URL.
            For Each el As XElement In file.Elements
                If el.Name.ToString = "Banner" Then
                    If el.<Language>.Value = "en" Then
                        If el.<BannerType>.Value = "poster" Then
                            If el.<BannerPath>.Value <> "" Then
                                bannersArrayPoster.Add("http://thetvdb.com/banners/" & el.<BannerPath>.Value)
                            End If
                        End If
                        If el.<BannerType>.Value = "season" Then
                            If el.<BannerPath>.Value <> "" Then
                                bannersArraySeason.Add("http://thetvdb.com/banners/" & el.<BannerPath>.Value)
                            End If
                        End If
                        If el.<BannerType>.Value = "series" Then
                            If el.<BannerPath>.Value <> "" Then
                                bannersArraySeries.Add("http://thetvdb.com/banners/" & el.<BannerPath>.Value)
                            End If
                        End If
                    End If
                End If
            Next
            ' The first URL of each non-empty list is shown; setting ImageLocation makes the
            ' picture box load the image from that URL itself. This matches the indexes, which
            ' start at 0.
            If bannersArraySeries.Count > 0 Then pb_series.ImageLocation = bannersArraySeries.Item(0).ToString()
            If bannersArraySeason.Count > 0 Then pb_season.ImageLocation = bannersArraySeason.Item(0).ToString()
            If bannersArrayPoster.Count > 0 Then pb_poster.ImageLocation = bannersArrayPoster.Item(0).ToString()
        Catch ex As Exception
            ' Any failure in either download or parse ends here with the full exception text.
            ' Anything added to the list view or banner lists before the failure stays in place.
            loadManager.showError(ex.ToString, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Banner URL lists filled during load; each index below is the position currently shown in the
    ''' matching picture box.
    ''' </summary>
    Private bannersArraySeries As New ArrayList
    Private bannersArrayPoster As New ArrayList
    Private bannersArraySeason As New ArrayList
    Private bannerSeriesIndex As Integer = 0
    Private bannerSeasonIndex As Integer = 0
    Private bannerPosterIndex As Integer = 0
    ''' <summary>
    ''' The selected row's third column, the episode name, is compared with epName across all of
    ''' eps. Each match overwrites the box, so when names repeat (including repeated fallback names)
    ''' the last match's overview is shown.
    ''' </summary>
    Private Sub lv_specials_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lv_specials.SelectedIndexChanged
        If lv_specials.SelectedItems.Count > 0 Then
            rtb_epOverview.Clear()
            For Each s In eps
                If s.epName = lv_specials.SelectedItems(0).SubItems(2).Text Then
                    rtb_epOverview.Text = s.Overview
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Steps back with wraparound: with 3 URLs and index 0, item 2 is shown and the index becomes
    ''' 2; from index 2 it goes to 1.
    ''' </summary>
    Private Sub bt_prev_series_Click(sender As Object, e As EventArgs) Handles bt_prev_series.Click
        If bannersArraySeries.Count > 0 Then
            If bannerSeriesIndex = 0 Then
                pb_series.ImageLocation = bannersArraySeries.Item(bannersArraySeries.Count - 1).ToString
                bannerSeriesIndex = bannersArraySeries.Count - 1
            Else
                pb_series.ImageLocation = bannersArraySeries.Item(bannerSeriesIndex - 1).ToString
                bannerSeriesIndex = bannerSeriesIndex - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Steps forward with wraparound: with 3 URLs and index 2, item 0 is shown and the index
    ''' becomes 0.
    ''' </summary>
    Private Sub bt_next_series_Click(sender As Object, e As EventArgs) Handles bt_next_series.Click
        If bannersArraySeries.Count > 0 Then
            If bannerSeriesIndex = bannersArraySeries.Count - 1 Then
                pb_series.ImageLocation = bannersArraySeries.Item(0).ToString
                bannerSeriesIndex = 0
            Else
                pb_series.ImageLocation = bannersArraySeries.Item(bannerSeriesIndex + 1).ToString
                bannerSeriesIndex = bannerSeriesIndex + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same backward wraparound as the series banner, applied to the season list and
    ''' bannerSeasonIndex.
    ''' </summary>
    Private Sub pb_prev_season_Click(sender As Object, e As EventArgs) Handles pb_prev_season.Click
        If bannersArraySeason.Count > 0 Then
            If bannerSeasonIndex = 0 Then
                pb_season.ImageLocation = bannersArraySeason.Item(bannersArraySeason.Count - 1).ToString
                bannerSeasonIndex = bannersArraySeason.Count - 1
            Else
                pb_season.ImageLocation = bannersArraySeason.Item(bannerSeasonIndex - 1).ToString
                bannerSeasonIndex = bannerSeasonIndex - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same forward wraparound as the series banner, applied to the season list and
    ''' bannerSeasonIndex.
    ''' </summary>
    Private Sub pb_next_season_Click(sender As Object, e As EventArgs) Handles pb_next_season.Click
        If bannersArraySeason.Count > 0 Then
            If bannerSeasonIndex = bannersArraySeason.Count - 1 Then
                pb_season.ImageLocation = bannersArraySeason.Item(0).ToString
                bannerSeasonIndex = 0
            Else
                pb_season.ImageLocation = bannersArraySeason.Item(bannerSeasonIndex + 1).ToString
                bannerSeasonIndex = bannerSeasonIndex + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same backward wraparound, applied to the poster list and bannerPosterIndex.
    ''' </summary>
    Private Sub pb_prev_poster_Click(sender As Object, e As EventArgs) Handles pb_prev_poster.Click
        If bannersArrayPoster.Count > 0 Then
            If bannerPosterIndex = 0 Then
                pb_poster.ImageLocation = bannersArrayPoster.Item(bannersArrayPoster.Count - 1).ToString
                bannerPosterIndex = bannersArrayPoster.Count - 1
            Else
                pb_poster.ImageLocation = bannersArrayPoster.Item(bannerPosterIndex - 1).ToString
                bannerPosterIndex = bannerPosterIndex - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same forward wraparound, applied to the poster list and bannerPosterIndex.
    ''' </summary>
    Private Sub pb_next_poster_Click(sender As Object, e As EventArgs) Handles pb_next_poster.Click
        If bannersArrayPoster.Count > 0 Then
            If bannerPosterIndex = bannersArrayPoster.Count - 1 Then
                pb_poster.ImageLocation = bannersArrayPoster.Item(0).ToString
                bannerPosterIndex = 0
            Else
                pb_poster.ImageLocation = bannersArrayPoster.Item(bannerPosterIndex + 1).ToString
                bannerPosterIndex = bannerPosterIndex + 1
            End If
        End If
    End Sub


    ''' <summary>
    ''' Passes the currently shown banner URL to Process.Start, which hands it to the shell so the
    ''' system's default handler opens it; failures show only the exception message.
    ''' </summary>
    Private Sub pb_series_DoubleClick(sender As Object, e As EventArgs) Handles pb_series.DoubleClick
        Try
            If bannersArraySeries.Count > 0 Then
                Process.Start(bannersArraySeries.Item(bannerSeriesIndex).ToString)
            End If
        Catch ex As Exception
            loadManager.showError(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the season banner at bannerSeasonIndex the same way.
    ''' </summary>
    Private Sub pb_season_DoubleClick(sender As Object, e As EventArgs) Handles pb_season.DoubleClick
        Try
            If bannersArraySeason.Count > 0 Then
                Process.Start(bannersArraySeason.Item(bannerSeasonIndex).ToString)
            End If
        Catch ex As Exception
            loadManager.showError(ex.Message, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the poster at bannerPosterIndex the same way.
    ''' </summary>
    Private Sub pb_poster_DoubleClick(sender As Object, e As EventArgs) Handles pb_poster.DoubleClick
        Try
            If bannersArrayPoster.Count > 0 Then
                Process.Start(bannersArrayPoster.Item(bannerPosterIndex).ToString)
            End If
        Catch ex As Exception
            loadManager.showError(ex.Message, 0)
        End Try
    End Sub


End Class
