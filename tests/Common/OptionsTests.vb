''' <summary>Jobs 19, 20 and 21: options, check for a new version, about.</summary>
<Collection("program")>
Public Class OptionsTests
    ''' <summary>
    ''' Every test in this class starts from a reset program with one series, Alpha, holding a
    ''' single unwatched episode. The program is started inside each test, so a test can change the
    ''' config file before the main window loads it.
    ''' </summary>
    Public Sub New()
        Setup.Reset()
        AddSerie("1", "Alpha", "1.1:2001-01-01:F")
    End Sub

    <Fact>
    Public Sub EachOptionIsSavedAndApplied()
        ' The Dark theme is a copy of every file in the Default theme folder. It gives the theme
        ' list a second entry to pick, and it is deleted in Finally so later tests see only the
        ' shipped themes.
        Dim dark = Path.Combine(DataDir, "themes", "Dark")
        Dim plain = Path.Combine(DataDir, "lang", "Plain.txt")
        Directory.CreateDirectory(dark)
        For Each f In Directory.GetFiles(Path.Combine(DataDir, "themes", "Default"))
            File.Copy(f, Path.Combine(dark, Path.GetFileName(f)), True)
        Next
        File.WriteAllLines(plain, File.ReadAllLines(Path.Combine(DataDir, "lang", "English.txt")).Select(Function(l, i) If(i = 59, "Plain restart", l)))
        SetConfig(9, "-1")
        SetConfig(10, "-65536")
        Try
            StartProgram()
            ' The handler is registered before pb_9 opens the options window. It drives the
            ' controls and ends with OK, so the config file is already saved when Gui.Run returns.
            Gui.OnShow("frm_options", Sub(f)
                                          Dim o = DirectCast(f, frm_options)
                                          Assert.Equal("Default", o.cb_theme.SelectedItem)
                                          Assert.Equal("6", o.cb_updateHours.SelectedItem)
                                          Gui.Raise(o.ckB_updateOnStart, "OnClick")
                                          Gui.Raise(o.ckB_showUp, "OnClick")
                                          Gui.Raise(o.ckB_updateHours, "OnClick")
                                          o.cb_updateHours.SelectedItem = "7"
                                          Gui.Raise(o.ckB_notify, "OnClick")
                                          Gui.Raise(o.ckB_unlockWindow, "OnClick")
                                          ' Defaults is pressed before the theme and language are
                                          ' picked, so those two picks are what gets saved.
                                          o.bt_default.PerformClick()
                                          o.cb_theme.SelectedItem = "Dark"
                                          o.cb_language.SelectedItem = "Plain"
                                          o.bt_ok.PerformClick()
                                      End Sub)
            Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_9))
            ' In order, these are the language, the theme, and five option lines produced by the
            ' checkbox toggles and the hour of 7.
            Assert.Equal({"Plain", "Dark", "True", "False", "True", "True;7", "True;20"}, {Config(1), Config(2), Config(6), Config(5), Config(11), Config(7), Config(8)})
            Assert.Equal(Color.FromKnownColor(KnownColor.Control).ToArgb.ToString, Config(9))
            Assert.Equal(Color.FromKnownColor(KnownColor.WindowText).ToArgb.ToString, Config(10))
            Assert.Equal({"Plain restart"}, Gui.Messages)
            Gui.Run(Sub()
                        ' The main window has already taken the new settings: a sizable border and
                        ' the Control back colour.
                        Assert.Equal(FormBorderStyle.Sizable, Forms.frm_main.FormBorderStyle)
                        Assert.Equal(Color.FromKnownColor(KnownColor.Control).ToArgb, Forms.frm_main.BackColor.ToArgb)
                    End Sub)
        Finally
            Directory.Delete(dark, True)
            File.Delete(plain)
        End Try
    End Sub

    <Fact>
    Public Sub VersionCheckTellsCurrentNewerOrUnreadable()
        StartProgram()
        ' The expectation is kept so WasOpened can check, after the window closes, that the
        ' download page was opened.
        Dim download = ExpectOpened(Expected.DownloadPage)
        Gui.OnShow("frm_options", Sub(f)
                                      Dim o = DirectCast(f, frm_options)
                                      ' Three clicks are made against three contents of
                                      ' lastversion.txt: the shipped file, "400", and the
                                      ' non-numeric "soon". They are expected to give Lang 78, 77
                                      ' and 2 in that order.
                                      o.bt_ckUpdates.PerformClick()
                                      File.WriteAllText(Path.Combine(Stubs, "lastversion.txt"), "400")
                                      o.bt_ckUpdates.PerformClick()
                                      File.WriteAllText(Path.Combine(Stubs, "lastversion.txt"), "soon")
                                      o.bt_ckUpdates.PerformClick()
                                      o.Close()
                                  End Sub)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_9))
        Assert.Equal({Lang(78), Lang(77), Lang(2)}, Gui.Messages)
        Assert.True(WasOpened(download))
    End Sub

    <Fact>
    Public Sub AboutShowsThePicture()
        StartProgram()
        Dim shown = False
        ' The handler records whether the picture box holds an image and then closes the About
        ' window at once.
        Gui.OnShow("About", Sub(f)
                                shown = DirectCast(f, About).PictureBox1.Image IsNot Nothing
                                f.Close()
                            End Sub)
        Gui.Run(Sub() Gui.Press(Forms.frm_main.pb_10))
        Assert.True(shown)
    End Sub
End Class
