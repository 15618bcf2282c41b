''' <summary>
''' Rules of loadManager and frm_markSeries, whose files both programs share (program 002 links
''' them), so they are tested once, here.
''' </summary>
<Collection("program")>
Public Class LoadManagerTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test here starts from what Setup.Reset
    ''' leaves; the "program" collection keeps these tests from running beside others that share the
    ''' data folder.
    ''' </summary>
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub LoadingSkipsSpecialsAndFoldersWithoutTheirFileAndReadsMissingElementsAsEmpty()
        ' Folder 6 gets no 6.xml, so reloadArray has to pass it over; folder 5 holds a series
        ' without Airs_Time, Status or userLink1 whose first episode is in season 0.
        Directory.CreateDirectory(Path.Combine(DataDir, "series", "5"))
        Directory.CreateDirectory(Path.Combine(DataDir, "series", "6"))
        File.WriteAllText(Path.Combine(DataDir, "series", "5", "5.xml"),
            "<Data><Series><id>5</id><SeriesName>Raw</SeriesName><arquived>False</arquived></Series>" &
            "<Episode><SeasonNumber>0</SeasonNumber><EpisodeNumber>1</EpisodeNumber><viewed>False</viewed></Episode>" &
            "<Episode><SeasonNumber>1</SeasonNumber><EpisodeNumber>1</EpisodeNumber><viewed>True</viewed></Episode></Data>")
        Gui.Run(Sub()
                    Forms.loadManager.reloadArray()
                    ' Single throws unless exactly one series was loaded, which shows that folder
                    ' 6 was skipped.
                    Dim serie = DirectCast(Forms.loadManager.seriesArray.Cast(Of Serie)().Single(), Serie)
                    Assert.Equal({"Raw", "", "", "", "False"}, {serie.SeriesName, serie.Airs_Time, serie.Status, serie.userLink1, serie.arquived})
                    ' Only the season 1 episode is kept, and its missing FirstAired, EpisodeName
                    ' and Overview read as empty strings.
                    Dim episode = DirectCast(serie.Episodes.Cast(Of Episode)().Single(), Episode)
                    Assert.Equal({"1", "", "", ""}, {episode.SeasonNumber, episode.FirstAired, episode.EpisodeName, episode.Overview})
                    Assert.True(episode.viewed)
                    loadManager.writeSerieToXml(serie)
                End Sub)
        Dim saved = SavedSerie("5")
        ' Element(...).Value would throw if the element were left out, so the empty Airs_Time must
        ' be written back as an element.
        Assert.Equal("", saved.Element("Series").Element("Airs_Time").Value)
        Assert.Equal("T", Viewed("5"))
    End Sub

    <Fact>
    Public Sub TextLinesAreReadAndReplacedByNumberAndFailuresReported()
        Dim cfg = Path.Combine(DataDir, "soConfig.cfg")
        File.Delete(Path.Combine(DataDir, "errorLog.txt"))
        Gui.Run(Sub()
                    Assert.Equal("Default", loadManager.readLineTextFile(cfg, 2))
                    Assert.Equal("", loadManager.readLineTextFile(cfg, 12))
                    Assert.Equal("", loadManager.readLineTextFile(cfg & ".missing", 1))
                    loadManager.writeLineTextFile(cfg, 4, "True")
                    loadManager.writeLineTextFile(cfg, 12, "extra")
                End Sub)
        Assert.Equal(2, Gui.Messages.Count)
        Assert.Contains("FileNotFoundException", Gui.Messages(0))
        Assert.Equal(Lang(1), Gui.Messages(1))
        Assert.Equal("True", Config(4))
        Assert.Equal(11, File.ReadAllLines(cfg).Length)
        Assert.Contains(" #ErrorID:1 #Excep:System.IndexOutOfRangeException", File.ReadAllText(Path.Combine(DataDir, "errorLog.txt")))
        ' A log that cannot be opened is reported once, after the error itself.
        File.Delete(Path.Combine(DataDir, "errorLog.txt"))
        Directory.CreateDirectory(Path.Combine(DataDir, "errorLog.txt"))
        Try
            Gui.Run(Sub() loadManager.showError("Ups", 2))
        Finally
            ' Removed even if Run throws, so later tests find no folder where the log file goes.
            Directory.Delete(Path.Combine(DataDir, "errorLog.txt"))
        End Try
        ' The two earlier boxes stay in Messages, so the error's own text lands at index 2 and the
        ' box about the log makes four.
        Assert.Equal(4, Gui.Messages.Count)
        Assert.Equal(Lang(2), Gui.Messages(2))
    End Sub

    <Fact>
    Public Sub MarkUpToComparesSeasonsAsNumbersAndNeverClears()
        ' Seasons 2 and 10 make text order and number order disagree: as strings "10" sorts before
        ' "2".
        AddSerie("70002", "Long", "2.1:2001-01-01:F 2.2:2001-01-08:F 10.1:2010-01-01:F 10.2:2010-01-08:F 10.3:2010-01-15:T", lastupdated:="1300000200")
        StartProgram()
        Dim seasons As String() = Nothing
        ' Registered before the press; the Gui timer runs it once the dialog shows, and OK marks
        ' up to season 10 episode 1.
        Gui.OnShow("frm_markSeries", Sub(f)
                                         Dim mark = DirectCast(f, frm_markSeries)
                                         seasons = mark.cmb_season.Items.Cast(Of String)().ToArray()
                                         mark.cmb_season.SelectedItem = "10"
                                         mark.cmb_ep.SelectedItem = "1"
                                         mark.bt_ok.PerformClick()
                                     End Sub)
        Gui.Run(Sub()
                    SelectRow(Forms.frm_main.lv_seriesName, "Long")
                    Gui.Press(Forms.frm_main.pb_13)
                End Sub)
        Assert.Equal({"2", "10"}, seasons)
        ' Traced: 2.1 and 2.2 come before 10.1 by number and turn T, 10.1 turns T, 10.2 stays F
        ' and 10.3 keeps its T, giving TTTFT.
        Assert.Equal("TTTFT", Viewed("70002"))
        ' The set hour's update reloads the list while the dialog is open, so OK finds no series.
        SetConfig(7, "True;" & Format(Now, "%H"))
        Gui.OnShow("frm_markSeries", Sub(f)
                                         ' The tick is raised inside the open dialog, before its
                                         ' choices are made, so the list is reloaded under it.
                                         Gui.Raise(Forms.frm_main.tmr_update, "OnTick")
                                         DirectCast(f, frm_markSeries).cmb_season.SelectedItem = "10"
                                         DirectCast(f, frm_markSeries).cmb_ep.SelectedItem = "2"
                                         DirectCast(f, frm_markSeries).bt_ok.PerformClick()
                                     End Sub)
        Gui.Run(Sub()
                    SelectRow(Forms.frm_main.lv_seriesName, "Long")
                    Gui.Press(Forms.frm_main.pb_13)
                End Sub)
        ' OK then shows only Lang(25), and the flags stay as the first run left them.
        Assert.Equal({Lang(25)}, Gui.Messages)
        Assert.Equal("TTTFT", Viewed("70002"))
    End Sub
End Class
