''' <summary>Jobs 17 and 18: the window (on top, width, tray) and the daily notice.</summary>
<Collection("program")>
Public Class WindowTests
    ''' <summary>
    ''' Alpha has two episodes airing today and Beta one tomorrow, so only Alpha counts as today's.
    ''' </summary>
    Public Sub New()
        Setup.Reset()
        AddSerie("1", "Alpha", "1.1:" & Day(0) & ":F 1.2:" & Day(0) & ":F")
        AddSerie("2", "Beta", "1.1:" & Day(1) & ":F")
    End Sub

    <Fact>
    Public Sub WindowKeepsOnTopChangesWidthAndHidesInTheTray()
        SetConfig(4, "True")
        StartProgram()
        Gui.Run(Sub()
                    Dim main = Forms.frm_main
                    Assert.Equal(Designed(main, 1320), main.Width)
                    Gui.Press(main.pb_11)
                    Assert.True(main.TopMost)
                    Gui.Press(main.pb_12)
                    Assert.Equal(Designed(main, 610), main.Width)
                    Assert.Equal("False", Config(4))
                    main.WindowState = FormWindowState.Minimized
                    ' Hiding after minimizing is not immediate, hence the wait.
                    WaitFor(Function() Not main.Visible)
                    Assert.False(main.Visible)
                    Assert.True(main.tray_so.Visible)
                    ' trayMenu0 shows the window again, a double click restores it to normal, and
                    ' trayMenu2 hides it.
                    main.ms_tray.Items("trayMenu0").PerformClick()
                    Assert.True(main.Visible)
                    main.WindowState = FormWindowState.Minimized
                    WaitFor(Function() Not main.Visible)
                    Gui.Raise(main.tray_so, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                    Assert.Equal(FormWindowState.Normal, main.WindowState)
                    Assert.True(main.Visible)
                    main.ms_tray.Items("trayMenu2").PerformClick()
                    Assert.False(main.Visible)
                End Sub)
    End Sub

    <Fact>
    Public Sub DailyNoticeNamesTodaysSeriesOnceAtTheSetHour()
        SetConfig(8, "True;" & Format(Now, "%H"))
        StartProgram()
        Gui.Run(Sub()
                    ' 57 ticks produce nothing. Within the next three ticks the notice appears,
                    ' and only once, naming Alpha alone.
                    For i = 1 To 57
                        Gui.Raise(Forms.frm_main.tmr_notify, "OnTick")
                    Next
                    Assert.Empty(Gui.Messages)
                    For i = 1 To 3
                        Gui.Raise(Forms.frm_main.tmr_notify, "OnTick")
                    Next
                End Sub)
        Assert.Equal({"Alpha" & Environment.NewLine}, Gui.Messages)
    End Sub
End Class
