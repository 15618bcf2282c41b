''' <summary>Jobs 2, 3 and 11: search the catalogue, add a series, update series.</summary>
<Collection("program")>
Public Class CatalogueTests
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub SearchListsMatchesAndShowsTheChosenOne()
        StartProgram()
        Dim names As String() = Nothing, overview = "", firstAired = "", banner = ""
        ' ExpectOpened puts a script at this address read as a path, so WasOpened can later tell
        ' whether the link handed exactly this address to Process.Start.
        Dim imdb = ExpectOpened("http://www.imdb.com/title/tt7000101")
        Gui.OnShow("form_addSeries", Sub(f)
                                         Dim add = DirectCast(f, form_addSeries)
                                         ' Pressed while the box is still empty; the test's only
                                         ' message box, Ups, is checked below.
                                         add.bt_searchSerie.PerformClick()
                                         add.tb_searchSerie.Text = "harbour"
                                         ' Enter in the text box runs the search as well, with
                                         ' text that differs in case from the names.
                                         Gui.Raise(add.tb_searchSerie, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                         names = add.lb_seriesName.Items.Cast(Of String)().ToArray()
                                         ' Choosing a name fills the overview, the first aired
                                         ' label and the banner from that search result.
                                         add.lb_seriesName.SelectedItem = "Harbour Lights"
                                         overview = add.rtb_overview.Text
                                         firstAired = add.lab_firstAired.Text
                                         banner = add.pb_banner.ImageLocation
                                         Gui.Raise(add.lab_link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(New LinkLabel.Link()))
                                         add.Close()
                                     End Sub)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_0))
        Assert.Equal({"Ups"}, Gui.Messages)
        Assert.Equal({"Harbour Lights", "Harbour Patrol"}, names)
        Assert.Equal("A lighthouse keeper's family runs a small harbour town.", overview)
        ' The label is the Lang(18) caption followed by the date, so both ends are checked rather
        ' than the whole text.
        Assert.StartsWith(Lang(18).Trim(), firstAired)
        Assert.EndsWith("2019-01-07", firstAired)
        Assert.Equal("http://thetvdb.com/banners/graphical/70001-g.jpg", banner)
        Assert.True(WasOpened(imdb))
    End Sub

    <Fact>
    Public Sub AddSavesTheFullRecordAndRefusesNothingChosenOrAlreadyThere()
        ' Harbour Patrol is already kept, so adding it again must be refused.
        AddSerie("70003", "Harbour Patrol", "1.1:2021-05-07:T")
        StartProgram()
        Gui.OnShow("form_addSeries", Sub(f)
                                         Dim add = DirectCast(f, form_addSeries)
                                         ' Pressed before any search, with nothing chosen.
                                         add.bt_addExit.PerformClick()
                                         add.tb_searchSerie.Text = "harbour"
                                         add.bt_searchSerie.PerformClick()
                                         add.lb_seriesName.SelectedItem = "Harbour Patrol"
                                         add.bt_addExit.PerformClick()
                                         add.lb_seriesName.SelectedItem = "Harbour Lights"
                                         add.bt_addExit.PerformClick()
                                     End Sub)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_0))
        ' Lang(25) answers the press with nothing chosen and Lang(22) the series already present;
        ' adding Harbour Lights shows no box.
        Assert.Equal({Lang(25), Lang(22)}, Gui.Messages)
        Dim saved = SavedSerie("70001")
        Assert.Equal("Harbour Lights", saved.Element("Series").Element("SeriesName").Value)
        Assert.Equal("False", saved.Element("Series").Element("arquived").Value)
        ' The banner is stored as a local file named after the series id, not as the catalogue's
        ' path.
        Assert.Equal("70001.jpg", saved.Element("Series").Element("banner").Value)
        Assert.True(File.Exists(Path.Combine(DataDir, "series", "70001", "70001.jpg")))
        ' Five episodes saved, none watched; the existing series keeps its single T.
        Assert.Equal("FFFFF", Viewed("70001"))
        Assert.Equal("T", Viewed("70003"))
        Gui.Run(Sub() Assert.Equal({"Harbour Lights", "Harbour Patrol"}, Listed()))
    End Sub

    <Fact>
    Public Sub UpdateRefetchesNewerSeriesKeepingWhatTheUserSet()
        ' Stored lastupdated is 1300000099 and the saved value afterwards is 1300000100, so the
        ' catalogue's newer record is fetched.
        AddSerie("70001", "Harbour Lights", "1.1:2019-01-07:T 1.2:2019-01-14:T 1.3:2019-01-21:F", arquived:="True", lastupdated:="1300000099", link1:="http://example.org/hl")
        ' The Glass Orchard is not in the list of updated series, and its flags stay T.
        AddSerie("70002", "The Glass Orchard", "1.1:2015-03-05:T", lastupdated:="1300000200")
        AddSerie("70003", "Harbour Patrol", "1.1:2021-05-07:T", lastupdated:="1300000300", airsTime:="")
        StartProgram()
        Dim listed As String() = Nothing
        Gui.OnShow("frm_updatedSeries", Sub(f)
                                            listed = DirectCast(f, frm_updatedSeries).lb_updatedSeries.Items.Cast(Of String)().ToArray()
                                            DirectCast(f, frm_updatedSeries).Button1.PerformClick()
                                        End Sub)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_5))
        ' The window may show after Run returns, so this polls up to five seconds; if it never
        ' shows, listed stays Nothing and the next assert fails.
        WaitFor(Function() listed IsNot Nothing)
        Assert.Equal({"Harbour Lights", "Harbour Patrol"}, listed)
        Dim lights = SavedSerie("70001").Element("Series")
        Assert.Equal("1300000100", lights.Element("lastupdated").Value)
        ' The archive flag and user link the user set survive the refetch.
        Assert.Equal("True", lights.Element("arquived").Value)
        Assert.Equal("http://example.org/hl", lights.Element("userLink1").Value)
        ' Traced: the stored TTF keeps its flags and the two episodes the refetch adds arrive
        ' unwatched, giving TTFFF.
        Assert.Equal("TTFFF", Viewed("70001"))
        Assert.Equal("T", Viewed("70002"))
        ' Harbour Patrol's one watched episode stays T and three unwatched ones are added.
        Assert.Equal("TFFF", Viewed("70003"))
    End Sub
End Class

''' <summary>What the online jobs do when the catalogue cannot be reached.</summary>
<Collection("program")>
Public Class OfflineTests
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub SearchUpdateAndDetailsReportTheFailure()
        AddSerie("70001", "Harbour Lights", "1.1:2019-01-07:F", lastupdated:="1")
        StartProgram()
        ' Kept so the Finally can restore it and later tests reach the catalogue again.
        Dim proxy = Net.WebRequest.DefaultWebProxy
        Try
            ' The search first succeeds, then fails: the names of the first one are gone with its file.
            Gui.OnShow("form_addSeries", Sub(f)
                                             DirectCast(f, form_addSeries).tb_searchSerie.Text = "harbour"
                                             DirectCast(f, form_addSeries).bt_searchSerie.PerformClick()
                                             ' Nothing listens on port 1, so every request through
                                             ' this proxy fails from here on.
                                             Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
                                             DirectCast(f, form_addSeries).bt_searchSerie.PerformClick()
                                             ' The failed second search empties the names that the
                                             ' first one listed.
                                             Assert.Empty(DirectCast(f, form_addSeries).lb_seriesName.Items)
                                             f.Close()
                                         End Sub)
            Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_0))
            Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_5))
            ' One Lang(2) for the failed search and one for the failed update.
            Assert.Equal({Lang(2), Lang(2)}, Gui.Messages)
            Gui.Run(Sub()
                        SelectRow(Forms.frm_main.lv_seriesName, "Harbour Lights")
                        Gui.Press(Forms.frm_main.pb_7)
                    End Sub)
            ' Opening the details adds two boxes, the second naming WebException.
            Assert.Equal(4, Gui.Messages.Count)
            Assert.Contains("WebException", Gui.Messages(3))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        ' The failed update leaves the stored lastupdated untouched.
        Assert.Equal("1", SavedSerie("70001").Element("Series").Element("lastupdated").Value)
    End Sub
End Class
