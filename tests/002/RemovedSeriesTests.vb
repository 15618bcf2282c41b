''' <summary>Program 002's update removes a series that the catalogue no longer has.</summary>
<Collection("program")>
Public Class RemovedSeriesTests
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub UpdateRemovesASeriesTheCatalogueAnswers404For()
        Dim gone = AddSerie("99", "Gone", "1.1:2001-01-01:F")
        File.Copy(Path.Combine(Stubs, "catalogue", "banner.jpg"), Path.Combine(DataDir, "series", "99", "99.jpg"))
        gone.banner = "99.jpg"
        loadManager.writeSerieToXml(gone)
        AddSerie("70002", "The Glass Orchard", "1.1:2015-03-05:T", lastupdated:="1300000200")
        SetConfig(9, CStr(Color.Teal.ToArgb()))
        StartProgram()
        Gui.Run(Sub()
                    SelectRow(Forms.frm_main.lv_seriesName, "Gone")
                    Assert.Equal(758, Forms.frm_main.pb_banner.Image.Width)
                    Gui.Press(Forms.frm_main.pb_5)
                    ' The window shown trades the removed series' banner for the error picture.
                    Assert.Equal(400, Forms.frm_main.pb_banner.Image.Width)
                End Sub)
        Assert.Equal({Lang(82)}, Gui.Messages)
        Assert.False(Directory.Exists(Path.Combine(DataDir, "series", "99")))
        Gui.Run(Sub() Assert.Equal({"The Glass Orchard"}, Listed()))
        ' The list of updated series shows in the theme's colours, and the set hour arriving while
        ' an update runs starts no second one.
        SetConfig(7, "True;" & Format(Now, "%H"))
        Dim record = Path.Combine(Stubs, "catalogue", "70002.xml")
        File.WriteAllText(record, File.ReadAllText(record).Replace("1300000200", "1300000999"))
        Gui.OnShow("frm_updatedSeries", Sub(f)
                                            Assert.Equal(Color.Teal.ToArgb(), f.BackColor.ToArgb())
                                            Gui.Raise(Forms.frm_main.tmr_update, "OnTick")
                                            DirectCast(f, frm_updatedSeries).Button1.PerformClick()
                                        End Sub)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_5))
        Assert.Equal("TFFF", Viewed("70002"))
        Assert.Equal({Lang(82)}, Gui.Messages)
    End Sub
End Class
