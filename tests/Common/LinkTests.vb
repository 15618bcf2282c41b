''' <summary>Jobs 10, 12, 13, 14 and 15: next episodes, user links, details, site search, IMDb.</summary>
<Collection("program")>
Public Class LinkTests
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub NextEpisodesListsTheFirstUnwatchedAiredEpisodeOfActiveSeries()
        ' Only Aired and Daily should be listed: Boxed differs from Aired by being archived, and
        ' Coming's unwatched episode airs tomorrow.
        AddSerie("1", "Aired", "1.1:2001-01-01:T 1.2:2001-01-08:F 1.3:2001-01-15:F", link1:="example.org/aired")
        AddSerie("2", "Boxed", "1.1:2001-01-01:F", arquived:="True")
        AddSerie("3", "Coming", "1.1:2001-01-01:T 1.2:" & Day(1) & ":F")
        AddSerie("4", "Daily", "1.1:" & Day(0) & ":F")
        StartProgram()
        Dim opened = ExpectOpened("http://example.org/aired")
        Dim listed As New List(Of String())
        Dim look = Sub(f As Form)
                       Dim list = DirectCast(f, frm_nextEpisodes).lv_nextEpisodes
                       listed.Add(Rows(list))
                       ' Only the first showing double-clicks Aired to open its link; both close
                       ' the window so that it can show again.
                       If listed.Count = 1 Then
                           SelectRow(list, "Aired")
                           Gui.DoubleClick(list)
                       End If
                       f.Close()
                   End Sub
        Gui.OnShow("frm_nextEpisodes", look)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_4))
        Gui.OnShow("frm_nextEpisodes", look)
        ' The tray menu's first item must list the same rows as pb_4.
        Gui.Run(Sub() Forms.frm_main.ms_tray.Items("trayMenu1").PerformClick())
        Dim expected = {"Aired|1|2|2001-01-08|Monday", "Daily|1|1|" & Day(0) & "|Monday"}
        Assert.Equal(expected, listed(0))
        Assert.Equal(expected, listed(1))
        Assert.True(WasOpened(opened))
    End Sub

    <Fact>
    Public Sub LinksAreEditedSavedAndOpened()
        AddSerie("1", "Alpha", "1.1:2001-01-01:F")
        StartProgram()
        Dim opened = ExpectOpened("http://example.org/alpha")
        ' Matched by the window's name or, if it has none, its title Link1; the handler fills the
        ' one text box and answers OK.
        Dim enterLink1 = Sub(text As String) Gui.OnShow("Link1", Sub(f)
                                                                     f.Controls.OfType(Of TextBox)().Single().Text = text
                                                                     f.DialogResult = DialogResult.OK
                                                                 End Sub)
        enterLink1("example.org/alpha")
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    SelectRow(main.lv_seriesName, "Alpha")
                    Gui.Press(main.pb_6)
                    Dim link1 = DirectCast(main.ms_Links.Items(0), ToolStripMenuItem)
                    Assert.Equal(Lang(9) & " > ", link1.DropDownItems(0).Text)
                    link1.DropDownItems(1).PerformClick()
                    DirectCast(main.ms_Links.Items(1), ToolStripMenuItem).DropDownItems(0).PerformClick()
                    main.ms_Links.Close()
                End Sub)
        Assert.Equal("http://example.org/alpha", SavedSerie("1").Element("Series").Element("userLink1").Value)
        Assert.Equal({Lang(29)}, Gui.Messages)
        Gui.Run(Sub() Gui.DoubleClick(Forms.frm_main.lv_seriesName))
        Assert.True(WasOpened(opened))
        ' A secure address is kept and opened as it was entered.
        Dim secure = ExpectOpened("https://example.org/alpha")
        ' With https the saved and opened address must stay exactly as typed.
        enterLink1("https://example.org/alpha")
        Gui.Run(Sub()
                    Gui.Press(Forms.frm_main.pb_6)
                    DirectCast(Forms.frm_main.ms_Links.Items(0), ToolStripMenuItem).DropDownItems(1).PerformClick()
                    Forms.frm_main.ms_Links.Close()
                    Gui.DoubleClick(Forms.frm_main.lv_seriesName)
                End Sub)
        Assert.Equal("https://example.org/alpha", SavedSerie("1").Element("Series").Element("userLink1").Value)
        Assert.True(WasOpened(secure))
    End Sub

    <Fact>
    Public Sub DetailsShowSpecialsAndBannersOfEachKind()
        AddSerie("70001", "Harbour Lights", "1.1:2019-01-07:F")
        Dim record = Path.Combine(Stubs, "catalogue", "70001.xml")
        ' Blanking the number of the record's episode 2 yields a special without a number, listed
        ' with Lang(72) in its place.
        File.WriteAllText(record, File.ReadAllText(record).Replace("<EpisodeNumber>2</EpisodeNumber>", "<EpisodeNumber></EpisodeNumber>"))
        StartProgram()
        Dim banner = "http://thetvdb.com/banners/seasons/70001-1.jpg"
        Dim opened = ExpectOpened(banner)
        Dim loaded = 0
        Gui.Run(Sub()
                    Dim details = Forms.frm_Others
                    ' WaitFor runs on the UI thread here, so its DoEvents lets the asynchronous
                    ' loads of these three picture boxes finish and be counted.
                    For Each picture In {details.pb_series, details.pb_season, details.pb_poster}
                        AddHandler picture.LoadCompleted, Sub() loaded += 1
                    Next
                    SelectRow(Forms.frm_main.lv_seriesName, "Harbour Lights")
                    Gui.Press(Forms.frm_main.pb_7)
                    WaitFor(Function() loaded = 3)
                    Assert.Contains(Lang(67) & ": 45 min;", details.rtb_abouts.Text)
                    Assert.Contains(Lang(68) & ": Coast TV;", details.rtb_abouts.Text)
                    Assert.Contains(Lang(71) & ": |Ann Rowe|Tom Hale|;", details.rtb_abouts.Text)
                    Assert.Equal({"1|2019-12-20|Making the Harbour", Lang(72) & "|2020-12-24|Winter Special"}, Rows(details.lv_specials))
                    details.lv_specials.Items(1).Selected = True
                    Assert.Equal("A storm on Christmas Eve.", details.rtb_epOverview.Text)
                    Assert.Equal("http://thetvdb.com/banners/graphical/70001-g.jpg", details.pb_series.ImageLocation)
                    ' Going back from the first series banner reaches g2, one more load, hence
                    ' waiting for four.
                    details.bt_prev_series.PerformClick()
                    Assert.Equal("http://thetvdb.com/banners/graphical/70001-g2.jpg", details.pb_series.ImageLocation)
                    WaitFor(Function() loaded = 4)
                    details.bt_next_series.PerformClick()
                    Assert.Equal("http://thetvdb.com/banners/graphical/70001-g.jpg", details.pb_series.ImageLocation)
                    Assert.NotNull(details.pb_season.Image)
                    ' Only the poster moves; pb_season keeps the seasons banner that the
                    ' double-click below opens, with Lang(73) the test's one box.
                    details.pb_next_poster.PerformClick()
                    Assert.Equal("http://thetvdb.com/banners/posters/70001-1.jpg", details.pb_poster.ImageLocation)
                    Assert.Equal(banner, details.pb_season.ImageLocation)
                    Gui.Raise(details.pb_season, "OnDoubleClick")
                End Sub)
        Assert.Equal({Lang(73)}, Gui.Messages)
        Assert.True(WasOpened(opened))
    End Sub

    <Fact>
    Public Sub SiteSearchAndImdbOpenTheSeriesPages()
        ' Subtitles has no opener here: its address cannot be opened, error 1 shows and the program goes on.
        AddSerie("7", "Alpha Beta", "1.1:2001-01-01:F")
        StartProgram()
        ' The space in the search address stays unescaped.
        Dim site = ExpectOpened("http://en.wikipedia.org/wiki/Special:Search?search=Alpha Beta")
        Dim imdb = ExpectOpened("http://www.imdb.com/title/tt7")
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    ' Pressed before any row is selected, giving Lang(25); then index 0, the
                    ' subtitle search, gives Lang(1) and index 1 opens the site search.
                    Gui.Press(main.pb_16)
                    SelectRow(main.lv_seriesName, "Alpha Beta")
                    main.cb_searchSub.SelectedIndex = 0
                    Gui.Press(main.pb_16)
                    main.cb_searchSub.SelectedIndex = 1
                    Gui.Press(main.pb_16)
                    Gui.Raise(main.lab_IMDB, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(New LinkLabel.Link()))
                End Sub)
        Assert.Equal({Lang(25), Lang(1)}, Gui.Messages)
        Assert.True(WasOpened(site))
        Assert.True(WasOpened(imdb))
    End Sub
End Class
