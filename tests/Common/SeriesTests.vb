''' <summary>Jobs 4 to 9 and 16: remove, archive, browse, mark watched, advance, mark up to, filter.</summary>
<Collection("program")>
Public Class SeriesTests
    ''' <summary>
    ''' Alpha has four episodes over two seasons with only 1.1 watched, and Beta has one unwatched
    ''' episode. Series added later in a test need reloadArray before the running program lists
    ''' them.
    ''' </summary>
    Public Sub New()
        Setup.Reset()
        AddSerie("1", "Alpha", "1.1:2001-01-01:T 1.2:2001-01-08:F 2.1:2002-01-01:F 2.2:2002-01-08:F")
        AddSerie("2", "Beta", "1.1:2001-01-01:F")
        StartProgram()
    End Sub

    <Fact>
    Public Sub RemoveDeletesTheFolderAfterConfirmation()
        ' Yes answers the delete confirmation.
        Gui.Answer = DialogResult.Yes
        Gui.Run(Sub()
                    ' Pressing with nothing selected gives only the Lang(25) message. The second
                    ' press, after Alpha is selected, asks Lang(24) & " Alpha?".
                    Gui.Press(Forms.frm_main.pb_1)
                    SelectRow(Forms.frm_main.lv_seriesName, "Alpha")
                    Gui.Press(Forms.frm_main.pb_1)
                    Assert.Equal({"Beta"}, Listed())
                End Sub)
        Assert.Equal({Lang(25), Lang(24) & " Alpha?"}, Gui.Messages)
        ' The series folder is gone from disk, not just its row from the list.
        Assert.False(Directory.Exists(Path.Combine(DataDir, "series", "1")))
    End Sub

    <Fact>
    Public Sub ArchiveMovesASeriesBetweenTheTwoViews()
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    SelectRow(main.lv_seriesName, "Alpha")
                    ' pb_2 archives the selected series and pb_3 switches between the active and
                    ' archived views. Trace: archiving Alpha leaves Beta. Switching shows Alpha
                    ' archived. Pressing pb_2 there un-archives it, leaving that view empty.
                    ' Switching back lists both.
                    Gui.Press(main.pb_2)
                    Assert.Equal({"Beta"}, Listed())
                    Assert.Equal("True", SavedSerie("1").Element("Series").Element("arquived").Value)
                    Gui.Press(main.pb_3)
                    Assert.Equal({"Alpha"}, Listed())
                    SelectRow(main.lv_seriesName, "Alpha")
                    Gui.Press(main.pb_2)
                    Assert.Empty(Listed())
                    Gui.Press(main.pb_3)
                    Assert.Equal({"Alpha", "Beta"}, Listed())
                End Sub)
        ' This is read after the run, so the saved file reflects the restore.
        Assert.Equal("False", SavedSerie("1").Element("Series").Element("arquived").Value)
    End Sub

    <Fact>
    Public Sub BrowsingShowsSeasonsEpisodesAndOverviews()
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    SelectRow(main.lv_seriesName, "Alpha")
                    ' Both texts come from AddSerie's defaults: name & " overview" and an air time
                    ' of 9:00 PM.
                    Assert.Equal("Alpha overview", main.rtb_serieOverview.Text)
                    Assert.Equal("9:00 PM", main.lbl_AirTime.Text)
                    Assert.Equal({"1", "2"}, main.cb_season.Items.Cast(Of String)())
                    main.cb_season.SelectedIndex = 0
                    Assert.Equal({"1|2001-01-01|Episode 1.1", "2|2001-01-08|Episode 1.2"}, Rows(main.lv_episodes))
                    ' The checkboxes mirror the viewed flags of season 1: 1.1 watched, 1.2 not.
                    Assert.Equal({True, False}, main.lv_episodes.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked))
                    main.lv_episodes.Items(1).Selected = True
                    Assert.Equal("About 1.2", main.rtb_episodeOverview.Text)
                End Sub)
        ' Browsing and selecting rows leave the saved flags unchanged.
        Assert.Equal("TFFF", Viewed("1"))
    End Sub

    <Fact>
    Public Sub CheckingEpisodesAndWholeSeasonsSavesTheFlags()
        ' Gamma has only episodes 4.3 and 4.5, so item 1 is episode 5. Rows are addressed by
        ' position, not by episode number.
        AddSerie("3", "Gamma", "4.3:2003-01-01:F 4.5:2003-01-15:F")
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    Forms.loadManager.reloadArray()
                    SelectRow(main.lv_seriesName, "Gamma")
                    main.cb_season.SelectedIndex = 0
                    ' pb_17 checks the whole season. Unchecking item 1 afterwards leaves "TF",
                    ' which is asserted at the end.
                    Gui.Press(main.pb_17)
                    main.lv_episodes.Items(1).Checked = False
                    main.lv_episodes.Items(1).Selected = True
                    Assert.Equal("About 4.5", main.rtb_episodeOverview.Text)
                    SelectRow(main.lv_seriesName, "Alpha")
                    main.cb_season.SelectedIndex = 0
                    ' The flags are in file order: 1.1, 1.2, 2.1, 2.2. Checking 1.2 turns TFFF
                    ' into TTFF, and unchecking 1.1 gives FTFF.
                    main.lv_episodes.Items(1).Checked = True
                    Assert.Equal("TTFF", Viewed("1"))
                    main.lv_episodes.Items(0).Checked = False
                    Assert.Equal("FTFF", Viewed("1"))
                    main.cb_season.SelectedIndex = 1
                    ' pb_17 on season 2 sets both of its episodes. pb_18 on season 1 then clears
                    ' both of those, giving FFTT.
                    Gui.Press(main.pb_17)
                    Assert.Equal("FTTT", Viewed("1"))
                    main.cb_season.SelectedIndex = 0
                    Gui.Press(main.pb_18)
                End Sub)
        Assert.Equal("FFTT", Viewed("1"))
        Assert.Equal("TF", Viewed("3"))
    End Sub

    <Fact>
    Public Sub AdvanceMarksTheFirstUnwatchedEpisode()
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    SelectRow(main.lv_seriesName, "Alpha")
                    ' Advancing marks the first unwatched episode, 1.2, giving TTFF. The row then
                    ' shows 1.2's date. Like Zeta Ended in StartTests, whose episodes all date
                    ' from the past, it shows Lang(72) in the third column.
                    Gui.Press(main.pb_19)
                    Assert.Equal("TTFF", Viewed("1"))
                    Assert.Equal("Alpha|2001-01-08" & vbTab & "    s1 e2|" & Lang(72) & "|Monday", Rows(main.lv_seriesName)(0))
                    SelectRow(main.lv_seriesName, "Alpha")
                    ' A right click opens ms_Links. Its third item, Lang(54), advances again, so
                    ' 2.1 is marked (TTTF) and Beta stays F.
                    Gui.Raise(main.lv_seriesName, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                    Assert.Equal(Lang(54), main.ms_Links.Items(2).Text)
                    main.ms_Links.Items(2).PerformClick()
                    main.ms_Links.Close()
                End Sub)
        Assert.Equal("TTTF", Viewed("1"))
        Assert.Equal("F", Viewed("2"))
    End Sub

    <Fact>
    Public Sub MarkUpToAnEpisodeMarksEverythingBefore()
        ' These are captured inside the handler and asserted after the run.
        Dim seasons As String() = Nothing, episodes As String() = Nothing
        Gui.OnShow("frm_markSeries", Sub(f)
                                         Dim mark = DirectCast(f, frm_markSeries)
                                         ' Seasons 1 and 2 are offered. Picking season 2 lists its
                                         ' episodes 1 and 2. Choosing 2.1 marks it and every
                                         ' earlier episode, giving TTTF.
                                         seasons = mark.cmb_season.Items.Cast(Of String)().ToArray()
                                         mark.cmb_season.SelectedItem = "2"
                                         episodes = mark.cmb_ep.Items.Cast(Of String)().ToArray()
                                         mark.cmb_ep.SelectedItem = "1"
                                         mark.bt_ok.PerformClick()
                                     End Sub)
        Gui.Run(Sub()
                    ' The first press, with no series selected, only shows Lang(25).
                    Gui.Press(Forms.frm_main.pb_13)
                    SelectRow(Forms.frm_main.lv_seriesName, "Alpha")
                    Gui.Press(Forms.frm_main.pb_13)
                End Sub)
        Assert.Equal({Lang(25)}, Gui.Messages)
        Assert.Equal({"1", "2"}, seasons)
        Assert.Equal({"1", "2"}, episodes)
        Assert.Equal("TTTF", Viewed("1"))
    End Sub

    <Fact>
    Public Sub FilterKeepsMatchingNamesOfTheCurrentView()
        AddSerie("3", "Zalpha", "1.1:2001-01-01:F")
        ' This series is archived, so it can appear only in the archived view.
        AddSerie("4", "Alpha Archived", "1.1:2001-01-01:F", arquived:="True")
        Gui.Run(Sub()
                    Forms.loadManager.reloadArray()
                    ' Matching ignores case and finds the text anywhere in the name. "ALPHA" keeps
                    ' Alpha and Zalpha but not the archived series.
                    Forms.frm_main.tb_filter.Text = "ALPHA"
                    Assert.Equal({"Alpha", "Zalpha"}, Listed())
                    ' The filter also applies to the archived view.
                    Gui.Press(Forms.frm_main.pb_3)
                    Forms.frm_main.tb_filter.Text = "alp"
                    Assert.Equal({"Alpha Archived"}, Listed())
                    Gui.Press(Forms.frm_main.pb_3)
                    ' An empty filter brings back the whole view, still sorted by name.
                    Forms.frm_main.tb_filter.Text = ""
                    Assert.Equal({"Alpha", "Beta", "Zalpha"}, Listed())
                End Sub)
    End Sub
End Class
