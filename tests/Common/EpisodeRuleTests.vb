''' <summary>The date rules behind the list's columns: last seen, next episode, today or yesterday.</summary>
<Collection("program")>
Public Class EpisodeRuleTests
    Public Sub New()
        Setup.Reset()
    End Sub

    ''' <summary>
    ''' Builds a series in memory from "number:date:T|F" items, all in season 1; an empty number or
    ''' date stays empty.
    ''' </summary>
    Private Shared Function Serie(episodes As String) As Serie
        Dim s As New Serie With {.SeriesName = "S", .idSerie = "9"}
        For Each ep In episodes.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim p = ep.Split(":"c)
            s.Episodes.Add(New Episode With {.SeasonNumber = "1", .EpisodeNumber = p(0), .FirstAired = p(1), .viewed = (p(2) = "T")})
        Next
        Return s
    End Function

    <Fact>
    Public Sub NextLastAndTodayFollowTheCalendar()
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    ' replaceDate gives the date as a yyyyMMdd number: 2013-03-05 becomes
                    ' 20130305.
                    Assert.Equal(20130305, main.replaceDate(New Date(2013, 3, 5)))
                    ' Episode 1 is watched, so episode 2, aired yesterday and unwatched, comes
                    ' next; with episode 2 undated, the answer is episode 3 of tomorrow.
                    Assert.Equal(Day(-1) & "    s1 e2", main.getNextEpisode(Serie("1:" & Day(-2) & ":T 2:" & Day(-1) & ":F 3:" & Day(1) & ":F")))
                    Assert.Equal(Day(1) & "    s1 e3", main.getNextEpisode(Serie("1:" & Day(-2) & ":T 2::F 3:" & Day(1) & ":F")))
                    Assert.Equal("", main.getNextEpisode(Serie(":" & Day(0) & ":F 3:" & Day(1) & ":F")))
                    Assert.Equal("", main.getNextEpisode(Serie("1:" & Day(-2) & ":F")))
                    Assert.Equal(Day(0), main.getNextEpisodeDateOnly(Serie("1:" & Day(-2) & ":F 2:" & Day(0) & ":F")))
                    Assert.Equal("", main.getNextEpisodeDateOnly(Serie("1:" & Day(-2) & ":F 2:" & Day(1) & ":F")))
                    ' Traced: the latest watched episode is 2 of 2001-01-08; with none watched the
                    ' first episode is given; with all watched, or none at all, an empty string.
                    Assert.Equal("2001-01-08" & vbTab & "    s1 e2", main.lastSeen(Serie("1:2001-01-01:T 2:2001-01-08:T 3:2001-01-15:F")))
                    Assert.Equal("2001-01-01" & vbTab & "    s1 e1", main.lastSeen(Serie("1:2001-01-01:F 2:2001-01-08:F")))
                    Assert.Equal("", main.lastSeen(Serie("1:2001-01-01:T")))
                    Assert.Equal("", main.lastSeen(Serie("")))
                End Sub)
        ' Among all these calls exactly one box appears, the one about a corrupted series file.
        Assert.Single(Gui.Messages)
        Assert.StartsWith("Corrupted series file.", Gui.Messages(0))
    End Sub
End Class
