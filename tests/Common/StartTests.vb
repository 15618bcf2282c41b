''' <summary>Job 1: start.</summary>
<Collection("program")>
Public Class StartTests
    ''' <summary>
    ''' Only Reset runs here. The test adds its series before starting the program.
    ''' </summary>
    Public Sub New()
        Setup.Reset()
    End Sub

    <Fact>
    Public Sub StartListsSeriesSortedWithStateAndColour()
        ' The four series cover an ended series, an episode airing today, an episode dated far
        ' ahead, and an archived series.
        AddSerie("3", "Zeta Ended", "1.1:2001-01-01:T 1.2:2001-01-08:F", status:="Ended")
        AddSerie("1", "Alpha Today", "1.1:2001-01-01:T 1.2:" & Day(0) & ":F 1.3:" & Day(7) & ":F")
        AddSerie("2", "Mid Running", "1.1:2001-01-01:F 1.2:2030-01-01:F")
        AddSerie("4", "Boxed Away", "1.1:2001-01-01:F", arquived:="True")
        StartProgram()
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    ' The rows are in name order, and the archived Boxed Away is not listed.
                    Assert.Equal({"Alpha Today|2001-01-01" & vbTab & "    s1 e1|" & Day(0) & "    s1 e2|Monday",
                                  "Mid Running|2001-01-01" & vbTab & "    s1 e1|2030-01-01    s1 e2|Monday",
                                  "Zeta Ended|2001-01-01" & vbTab & "    s1 e1|" & Lang(72) & "|Monday"}, Rows(main.lv_seriesName))
                    ' The colours by row are: Alpha Today orange, Mid Running green, Zeta Ended
                    ' red.
                    Assert.Equal({Color.Orange, Color.Green, Color.Red}, main.lv_seriesName.Items.Cast(Of ListViewItem).Select(Function(i) i.ForeColor).ToArray())
                    Assert.Equal(Designed(main, 610), main.Width)
                    Assert.Equal(Color.FromArgb(CInt(Config(9))), main.BackColor)
                    Assert.NotNull(main.pb_0.Image)
                    Assert.Equal(Lang(38), main.lv_seriesName.Columns(0).Text)
                End Sub)
        ' A normal start shows no message.
        Assert.Empty(Gui.Messages)
    End Sub
End Class

''' <summary>Job 1's second instance and job 11's two automatic updates.</summary>
<Collection("program")>
Public Class StartBranchTests
    ''' <summary>
    ''' Reset alone. Each test prepares its own series and config.
    ''' </summary>
    Public Sub New()
        Setup.Reset()
    End Sub

    ''' <summary>
    ''' The program runs as its own process beside another process of its name (under Mono a process
    ''' that is not this one is named after the file it runs, so a copy of sleep stands for the first
    ''' instance). Its message box, titled with its name, shows, and answering it ends the process.
    ''' </summary>
    <Fact>
    Public Sub ASecondInstanceShowsMessage46AndQuits()
        ' The copy of sleep is given the program's assembly name, so a process of that name is
        ' running before the program starts.
        Dim name = Path.GetFileNameWithoutExtension(GetType(frm_main).Assembly.Location)
        File.Copy("/bin/sleep", Path.Combine(Stubs, name))
        Diagnostics.Process.Start("chmod", "+x """ & Path.Combine(Stubs, name) & """").WaitForExit()
        Dim first = Diagnostics.Process.Start(Path.Combine(Stubs, name), "60")
        ' The program runs under mono from the startup folder with MONO_IOMAP set to all.
        Dim start As New Diagnostics.ProcessStartInfo("mono", name & ".exe") With {.WorkingDirectory = Application.StartupPath, .UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim second = Diagnostics.Process.Start(start)
        Try
            ' --sync waits until a visible window appears. The ^ and $ anchors require its title
            ' to be exactly the name.
            Dim window = Xdotool("search --sync --onlyvisible --name ^" & name & "$")
            Assert.False(second.HasExited)
            ' Return answers the box. The process must then exit within 10 seconds with code 0.
            Xdotool("windowactivate --sync " & window & " key Return")
            Assert.True(second.WaitForExit(10000))
            Assert.Equal(0, second.ExitCode)
        Finally
            ' Both processes are killed if still running, so the 60-second sleep does not outlive
            ' the test.
            If Not second.HasExited Then second.Kill()
            first.Kill()
        End Try
    End Sub

    Private Shared Function Xdotool(arguments As String) As String
        ' Output is read to the end before WaitForExit, so a full output pipe cannot block the
        ' wait.
        Dim run = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output = run.StandardOutput.ReadToEnd().Trim()
        run.WaitForExit()
        Return output
    End Function

    <Fact>
    Public Sub UpdateRunsAtStartAndAtTheSetHour()
        ' With lastupdated 1 the local copy is older than the catalogue record. The four flags
        ' asserted after start show the startup update added episodes and kept 1.1 watched.
        AddSerie("70002", "The Glass Orchard", "1.1:2015-03-05:T", lastupdated:="1")
        SetConfig(5, "False")
        SetConfig(6, "True")
        ' "%H" gives the current hour, 0 to 23 without a leading zero, so the timer tick falls in
        ' the set hour.
        SetConfig(7, "True;" & Format(Now, "%H"))
        StartProgram()
        Assert.Equal("TFFF", Viewed("70002"))
        Dim record = Path.Combine(Stubs, "catalogue", "70002.xml")
        ' Raising lastupdated in the catalogue copy gives the timed update something newer to
        ' fetch.
        File.WriteAllText(record, File.ReadAllText(record).Replace("1300000200", "1300000999"))
        ' The tick is raised directly instead of waiting for the timer.
        Gui.Run(Sub() Gui.Raise(Forms.frm_main.tmr_update, "OnTick"))
        Assert.Equal("1300000999", SavedSerie("70002").Element("Series").Element("lastupdated").Value)
        Assert.Empty(Gui.Messages)
    End Sub
End Class
