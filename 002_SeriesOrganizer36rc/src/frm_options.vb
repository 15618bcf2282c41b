Imports System.IO
Imports System.Net

''' <summary>
''' Options window. Each setting has a fixed line in soConfig.cfg: 1 language, 2 theme, 5 show up, 6
''' update on start, 7 and 8 "flag;hours", 9 back colour, 10 font colour, 11 unlocked windows. Every
''' change is written at once; OK only closes the form.
''' </summary>
Public Class frm_options

    ''' <summary>
    ''' Each setting is read from soConfig.cfg and shown in its control. Setting SelectedItem on a
    ''' combo box raises its SelectedIndexChanged handler during load, so the order of steps here
    ''' decides what those handlers see. Setting CheckState from code does not raise the Click
    ''' handlers, so the checkbox toggles below do not run while loading.
    ''' </summary>
    Private Sub frm_options_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Loading themes and comboBox
        cb_theme.Items.Clear()
        ' Directory.GetDirectories returns full paths; the folder's own name is the theme, so
        ' "C:\app\data\themes\Dark" becomes "Dark".
        For Each dir As String In Directory.GetDirectories(Application.StartupPath + "\data\themes\")
            cb_theme.Items.Add(Path.GetFileName(dir))
        Next
        ' Assigning the stored theme name raises cb_theme_SelectedIndexChanged right away. If the
        ' name matches no theme folder, no item is selected by it.
        cb_theme.SelectedItem = loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 2)

        'Loading languages
        cb_language.Items.Clear()
        Dim di As New IO.DirectoryInfo(Application.StartupPath + "\data\lang\")
        Dim aryFi As IO.FileInfo() = di.GetFiles("*.txt")
        Dim fi As IO.FileInfo
        For Each fi In aryFi
            cb_language.Items.Add(fi.Name.Replace(".txt", ""))
        Next
        cb_language.SelectedItem = loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1)

        'Checking if update when software starts
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 6) = "True" Then
            ckB_updateOnStart.CheckState = CheckState.Checked
        End If

        'Checking if update every X hours 
        cb_updateHours.Items.Clear()
        ' The hours are added as strings, so the stored text, such as "6", can be matched directly
        ' by SelectedItem.
        For m As Integer = 1 To 24
            cb_updateHours.Items.Add(m.ToString)
        Next
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 7).Split(";")(0) = "True" Then
            ckB_updateHours.CheckState = CheckState.Checked
            cb_updateHours.Enabled = True
        Else
            cb_updateHours.Enabled = False
        End If
        cb_updateHours.SelectedItem = loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 7).Split(";")(1)

        'Show up or down
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 5) = "True" Then
            ckB_showUp.CheckState = CheckState.Checked
        End If

        'Checking notification hours
        cb_notifyHours.Items.Clear()
        For m As Integer = 1 To 24
            cb_notifyHours.Items.Add(m.ToString)
        Next
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 8).Split(";")(0) = "True" Then
            ckB_notify.CheckState = CheckState.Checked
            cb_notifyHours.Enabled = True
        Else
            cb_notifyHours.Enabled = False
        End If
        ' Same ordering rule as the update hours: ckB_notify is set first so the handler triggered
        ' here writes back the flag that was read.
        cb_notifyHours.SelectedItem = loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 8).Split(";")(1)

        'Unlock window
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 11) = "True" Then
            ckB_unlockWindow.CheckState = CheckState.Checked
        End If

    End Sub

    Private Sub cb_theme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_theme.SelectedIndexChanged
        ' This comparison keeps the form's own load from reapplying the theme and rewriting the
        ' file.
        If cb_theme.SelectedItem.ToString <> loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 2) Then
            loadManager.loadTheme(cb_theme.SelectedItem.ToString)
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 2, cb_theme.SelectedItem.ToString)
        End If
    End Sub

    Private Sub cb_language_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_language.SelectedIndexChanged
        ' Comparing with the stored value separates a user's choice from the selection made during
        ' load.
        If cb_language.SelectedItem.ToString <> loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) Then
            MsgBox(loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + cb_language.SelectedItem.ToString + ".txt", 60), MsgBoxStyle.Information)
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1, cb_language.SelectedItem.ToString)
        End If

    End Sub

    Private Sub ckB_updateOnStart_Click(sender As Object, e As EventArgs) Handles ckB_updateOnStart.Click
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 6) = "True" Then
            ckB_updateOnStart.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 6, "False")
        Else
            ckB_updateOnStart.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 6, "True")
        End If
    End Sub

    ''' <summary>
    ''' Turns the periodic-update flag on or off while keeping the chosen hours. For example,
    ''' "True;6" becomes "False;6". The hours combo is enabled only while the flag is on.
    ''' </summary>
    Private Sub ckB_updateHours_Click(sender As Object, e As EventArgs) Handles ckB_updateHours.Click
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 7).Split(";")(0) = "True" Then
            ckB_updateHours.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 7, "False" + ";" + cb_updateHours.SelectedItem.ToString)
            cb_updateHours.Enabled = False
        Else
            ckB_updateHours.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 7, "True" + ";" + cb_updateHours.SelectedItem.ToString)
            cb_updateHours.Enabled = True
        End If
    End Sub

    Private Sub cb_updateHours_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_updateHours.SelectedIndexChanged
        ' The flag comes from the checkbox rather than the file, so choosing new hours never
        ' changes whether periodic updating is on.
        Dim updateFlag As String = If(ckB_updateHours.CheckState = CheckState.Checked, "True", "False")
        loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 7, updateFlag + ";" + cb_updateHours.SelectedItem.ToString)
    End Sub

    Private Sub ckB_showUp_Click(sender As Object, e As EventArgs) Handles ckB_showUp.Click
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 5) = "True" Then
            ckB_showUp.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 5, "False")
        Else
            ckB_showUp.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 5, "True")
        End If
    End Sub

    Private Sub ckB_notify_Click(sender As Object, e As EventArgs) Handles ckB_notify.Click
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 8).Split(";")(0) = "True" Then
            ckB_notify.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 8, "False" + ";" + cb_notifyHours.SelectedItem.ToString)
            cb_notifyHours.Enabled = False
        Else
            ckB_notify.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 8, "True" + ";" + cb_notifyHours.SelectedItem.ToString)
            cb_notifyHours.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' As with the update hours, only the hours part changes. The flag is taken from ckB_notify's
    ''' current state.
    ''' </summary>
    Private Sub cb_notifyHours_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_notifyHours.SelectedIndexChanged
        Dim notifyFlag As String = If(ckB_notify.CheckState = CheckState.Checked, "True", "False")
        loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 8, notifyFlag + ";" + cb_notifyHours.SelectedItem.ToString)
    End Sub

    Private Sub bt_backColor_Click(sender As Object, e As EventArgs) Handles bt_backColor.Click
        cd_themeForms.Color = System.Drawing.Color.FromArgb(CInt(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9)))
        ' On Cancel, neither the stored colour nor the theme is touched.
        If cd_themeForms.ShowDialog <> DialogResult.Cancel Then
            ' The new colour is saved first, and then the selected theme is loaded again.
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9, cd_themeForms.Color.ToArgb())
            loadManager.loadTheme(cb_theme.SelectedItem)
        End If
    End Sub

    Private Sub bt_fontColor_Click(sender As Object, e As EventArgs) Handles bt_fontColor.Click
        cd_themeFont.Color = System.Drawing.Color.FromArgb(CInt(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10)))
        If cd_themeFont.ShowDialog <> DialogResult.Cancel Then
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10, cd_themeFont.Color.ToArgb())
            loadManager.loadTheme(cb_theme.SelectedItem)
        End If
    End Sub

    Private Sub bt_default_Click(sender As Object, e As EventArgs) Handles bt_default.Click
        ' The defaults are the system Control and WindowText colours, stored in the same ARGB
        ' form.
        Dim defaultColor As Color = Color.FromKnownColor(KnownColor.Control)
        loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9, defaultColor.ToArgb)
        defaultColor = Color.FromKnownColor(KnownColor.WindowText)
        loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10, defaultColor.ToArgb)
        ' Both default colours are written before loadTheme runs, so the theme is reloaded once
        ' with both values in place.
        loadManager.loadTheme(cb_theme.SelectedItem)
    End Sub

    Private Sub bt_ok_Click(sender As Object, e As EventArgs) Handles bt_ok.Click
        Me.Close()
    End Sub

    Private Sub ckB_unlockWindow_Click(sender As Object, e As EventArgs) Handles ckB_unlockWindow.Click
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 11) = "True" Then
            ckB_unlockWindow.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 11, "False")
            ' Locking restores each form's fixed border style; this form returns to the
            ' FixedSingle it is designed with.
            frm_main.FormBorderStyle = FormBorderStyle.Fixed3D
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            form_addSeries.FormBorderStyle = FormBorderStyle.FixedDialog
            frm_updatedSeries.FormBorderStyle = FormBorderStyle.FixedDialog
            frm_Others.FormBorderStyle = FormBorderStyle.FixedDialog
            frm_markSeries.FormBorderStyle = FormBorderStyle.FixedDialog
        Else
            ckB_unlockWindow.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 11, "True")
            ' Unlocked means every listed form, this one included, can be resized by the user.
            frm_main.FormBorderStyle = FormBorderStyle.Sizable
            Me.FormBorderStyle = FormBorderStyle.Sizable
            form_addSeries.FormBorderStyle = FormBorderStyle.Sizable
            frm_updatedSeries.FormBorderStyle = FormBorderStyle.Sizable
            frm_Others.FormBorderStyle = FormBorderStyle.Sizable
            frm_markSeries.FormBorderStyle = FormBorderStyle.Sizable
        End If
    End Sub

    Private Sub bt_ckUpdates_Click(sender As Object, e As EventArgs) Handles bt_ckUpdates.Click
        Try
            ' The local version number, compared as a plain integer with the number published
            ' online.
            Dim versao As Integer = 362

            Dim link As String = "http://seriesorganizer.example/lastversion.txt"
            Dim Client As New WebClient()
            ' The whole response is read as text. It is expected to hold only a version number.
            Dim meuStream As New StreamReader(Client.OpenRead(link))
            Dim conteudo As String = meuStream.ReadToEnd()
            meuStream.Close()

            ' CInt throws on text that is not a number, which the Catch below reports through
            ' showError.
            conteudo = CStr(CInt(conteudo))

            If versao >= CDbl(conteudo) Then
                MsgBox(loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) + ".txt", 78))
            Else
                MsgBox(loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) + ".txt", 77))
                Process.Start("http://seriesorganizer.example/series-organizer.html")
            End If
        Catch ex As Exception
            ' Any failure in the block, such as a network error or a reply that is not a number,
            ' ends here. The full exception text is passed on with code 2.
            loadManager.showError(ex.ToString, 2)
        End Try
    End Sub
End Class
