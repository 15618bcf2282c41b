''' <summary>Program 002's update removes a series that the catalogue no longer has.</summary>
<Collection("program")>
Public Class RemovedSeriesTests
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub UpdateRemovesASeriesTheCatalogueAnswers404For()
        AddSerie("99", "Gone", "1.1:2001-01-01:F")
        AddSerie("70002", "The Glass Orchard", "1.1:2015-03-05:T", lastupdated:="1300000200")
        StartProgram()
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_5))
        Assert.Equal({Lang(82)}, Gui.Messages)
        Assert.False(Directory.Exists(Path.Combine(DataDir, "series", "99")))
        Gui.Run(Sub() Assert.Equal({"The Glass Orchard"}, Listed()))
    End Sub
End Class
