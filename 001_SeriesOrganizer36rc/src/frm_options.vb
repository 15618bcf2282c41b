''' <summary>
''' A settings form whose controls mirror numbered lines of soConfig.cfg: 1 is the language, 2 the
''' theme, 5, 6 and 11 are "True"/"False" flags, 7 and 8 are "flag;hour" pairs, and 9 and 10 are
''' ARGB colour integers. The Load handler fills the lists and reads each line into its control.
''' Each later change is written back to its line at once, so the file is the only shared state and
''' nothing is held in fields. Most handlers reread the file before acting. Theme and colour changes
''' then call loadManager.loadTheme to apply the result, and the unlock box restyles the other forms
''' directly.
''' </summary>
Public Class frm_options

    Private Sub frm_options_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cb_theme.Items.Clear()
        ' Each theme folder's own name is listed. For example, "...\data\themes\Dark" becomes "Dark".
        Dim files() As String = IO.Directory.GetDirectories(Application.StartupPath & "\data\themes\")
        For Each item As String In files
            cb_theme.Items.Add(IO.Path.GetFileName(item))
        Next
        ' The theme is selected only after the list is filled, so the stored name can match an
        ' item; the language is handled the same way below.
        cb_theme.SelectedItem = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2)
        cb_language.Items.Clear()
        Dim di As New IO.DirectoryInfo(Application.StartupPath & "\data\lang\")
        Dim aryFi As IO.FileInfo() = di.GetFiles("*.txt")
        Dim fi As IO.FileInfo
        For Each fi In aryFi
            ' The file name minus ".txt" is the language name, used again to build
            ' "\data\lang\<name>.txt".
            cb_language.Items.Add(fi.Name.Replace(".txt", ""))
        Next fi
        cb_language.SelectedItem = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1)
        ' Only the exact text "True" checks the box. Any other text, including an empty line,
        ' leaves it unchecked.
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 6) = "True" Then
            ckB_updateOnStart.CheckState = CheckState.Checked
        End If
        cb_updateHours.Items.Clear()
        Dim updateHour As Integer
        ' The items are the strings "1" to "24", so the hour text from the config file matches an
        ' item by string equality.
        For updateHour = 1 To 24
            cb_updateHours.Items.Add(updateHour.ToString)
        Next
        ' Element 0 of "flag;hour" is the flag and element 1 the hour. A line without ";" has no
        ' element 1, so the read further down would throw.
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7).Split(";")(0) = "True" Then
            ckB_updateHours.CheckState = CheckState.Checked
            cb_updateHours.Enabled = True
        Else
            cb_updateHours.Enabled = False
        End If
        cb_updateHours.SelectedItem = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7).Split(";")(1)
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 5) = "True" Then
            ckB_showUp.CheckState = CheckState.Checked
        End If
        cb_notifyHours.Items.Clear()
        Dim notifyHour As Integer
        For notifyHour = 1 To 24
            cb_notifyHours.Items.Add(notifyHour.ToString)
        Next
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")(0) = "True" Then
            ckB_notify.CheckState = CheckState.Checked
            cb_notifyHours.Enabled = True
        Else
            cb_notifyHours.Enabled = False
        End If
        cb_notifyHours.SelectedItem = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")(1)
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 11) = "True" Then
            ckB_unlockWindow.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub cb_theme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_theme.SelectedIndexChanged
        ' Reloads and saves only when the choice differs from the stored theme, so the selection
        ' made during load is ignored.
        If cb_theme.SelectedItem.ToString <> loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) Then
            loadManager.loadTheme(cb_theme.SelectedItem.ToString)
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2, cb_theme.SelectedItem.ToString)
        End If
    End Sub

    Private Sub cb_language_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_language.SelectedIndexChanged
        ' The comparison skips the selection made during load, so only a real change reaches the
        ' message and the save.
        If cb_language.SelectedItem.ToString <> loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) Then
            MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & cb_language.SelectedItem.ToString & ".txt", 60), MsgBoxStyle.Information)
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1, cb_language.SelectedItem.ToString)
        End If
    End Sub

    Private Sub ckB_updateOnStart_Click(sender As Object, e As EventArgs) Handles ckB_updateOnStart.Click
        ' The toggle follows the stored value, not the box's own state, and sets CheckState
        ' explicitly, so the box always ends up matching what was just written.
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 6) = "True" Then
            ckB_updateOnStart.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 6, "False")
        Else
            ckB_updateOnStart.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 6, "True")
        End If
    End Sub

    Private Sub ckB_updateHours_Click(sender As Object, e As EventArgs) Handles ckB_updateHours.Click
        ' Only the flag half is toggled. The hour half is rebuilt from the current list selection,
        ' so "True;6" becomes "False;6".
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7).Split(";")(0) = "True" Then
            ckB_updateHours.CheckState = CheckState.Unchecked
            ' The stored value is "flag;hour", for example "False;6". An hour must be selected,
            ' since SelectedItem.ToString fails when it is Nothing.
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7, "False" & ";" & cb_updateHours.SelectedItem.ToString)
            ' The hour list is enabled only while the flag is on, as in the Load handler.
            cb_updateHours.Enabled = False
        Else
            ckB_updateHours.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7, "True" & ";" & cb_updateHours.SelectedItem.ToString)
            cb_updateHours.Enabled = True
        End If
    End Sub

    Private Sub cb_updateHours_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_updateHours.SelectedIndexChanged
        ' Boolean.ToString gives "True" or "False", the same text the load and click code compare
        ' against.
        loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7, ckB_updateHours.Checked.ToString & ";" & cb_updateHours.SelectedItem.ToString)
    End Sub

    Private Sub ckB_showUp_Click(sender As Object, e As EventArgs) Handles ckB_showUp.Click
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 5) = "True" Then
            ckB_showUp.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 5, "False")
        Else
            ckB_showUp.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 5, "True")
        End If
    End Sub

    Private Sub ckB_notify_Click(sender As Object, e As EventArgs) Handles ckB_notify.Click
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")(0) = "True" Then
            ckB_notify.CheckState = CheckState.Unchecked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8, "False" & ";" & cb_notifyHours.SelectedItem.ToString)
            cb_notifyHours.Enabled = False
        Else
            ckB_notify.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8, "True" & ";" & cb_notifyHours.SelectedItem.ToString)
            cb_notifyHours.Enabled = True
        End If
    End Sub

    Private Sub cb_notifyHours_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_notifyHours.SelectedIndexChanged
        ' The Checked state at the moment of selection is saved together with the hour, for
        ' example "False;12" when the box is clear.
        loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8, ckB_notify.Checked.ToString & ";" & cb_notifyHours.SelectedItem.ToString)
    End Sub

    Private Sub bt_backColor_Click(sender As Object, e As EventArgs) Handles bt_backColor.Click
        cd_themeForms.Color = Color.FromArgb(CInt(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 9)))
        ' On Cancel the stored colour stays as it is.
        If cd_themeForms.ShowDialog = DialogResult.Cancel Then Return
        ' ToArgb gives the same integer form that FromArgb reads back above.
        loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 9, cd_themeForms.Color.ToArgb)
        ' Reapplies the theme so the new colour shows at once.
        loadManager.loadTheme(cb_theme.SelectedItem)
    End Sub

    Private Sub bt_fontColor_Click(sender As Object, e As EventArgs) Handles bt_fontColor.Click
        cd_themeFont.Color = Color.FromArgb(CInt(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 10)))
        If cd_themeFont.ShowDialog = DialogResult.Cancel Then Return
        loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 10, cd_themeFont.Color.ToArgb)
        loadManager.loadTheme(cb_theme.SelectedItem)
    End Sub

    Private Sub bt_default_Click(sender As Object, e As EventArgs) Handles bt_default.Click
        ' FromKnownColor gives the current system values for control background and window text,
        ' so the numbers stored are whatever the system uses at the moment of the click.
        loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 9, Color.FromKnownColor(KnownColor.Control).ToArgb)
        loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 10, Color.FromKnownColor(KnownColor.WindowText).ToArgb)
        ' Both default colours are written before the theme is reapplied, so loadTheme sees the
        ' pair together.
        loadManager.loadTheme(cb_theme.SelectedItem)
    End Sub

    Private Sub bt_ok_Click(sender As Object, e As EventArgs) Handles bt_ok.Click
        ' Every setting is already saved as it changes, so closing needs no save step and does not
        ' undo anything.
        Me.Close()
    End Sub

    Private Sub ckB_unlockWindow_Click(sender As Object, e As EventArgs) Handles ckB_unlockWindow.Click
        'reading config if window is unlocked
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 11) = "True" _
        Then
            'setting not allowing resizing of the window
            ckB_unlockWindow.CheckState = CheckState.Unchecked
            ' Besides saving, the border style is changed at once on each open window.
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 11, "False")
            ' Locked means fixed border styles: Fixed3D for the main window, FixedSingle for this
            ' form, FixedDialog for the others.
            frm_main.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            form_addSeries.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            frm_updatedSeries.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            frm_Others.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            frm_markSeries.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Else
            'setting allowing resize of the window
            ckB_unlockWindow.CheckState = CheckState.Checked
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 11, "True")
            ' Unlocked means every listed form, this one included, gets a sizable border.
            frm_main.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            form_addSeries.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            frm_updatedSeries.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            frm_Others.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            frm_markSeries.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End If
    End Sub

    Private Sub bt_ckUpdates_Click(sender As Object, e As EventArgs) Handles bt_ckUpdates.Click
        Dim new_version As Integer
        Try
            ' The remote file must hold a plain integer in the same scheme. For example, "370" is
            ' greater than 362, so the update message appears and the download page opens.
            Dim currVersion As Integer = 362
            Dim url As String = "http://vendor.example/uploads/3/8/0/1/38017847/lastversion.txt"
            Dim wClient As New System.Net.WebClient()
            ' The whole response is read as text and then converted, so it must hold nothing but
            ' the number.
            Dim reader As New System.IO.StreamReader(wClient.OpenRead(url))
            Dim newUpdate As String = reader.ReadToEnd
            reader.Close()
            new_version = CInt(newUpdate)
            If currVersion >= new_version Then
                MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 78), MsgBoxStyle.OkOnly)
            Else
                MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 77), MsgBoxStyle.OkOnly)
                Process.Start("http://vendor.example/series-organizer.html")
            End If
        Catch ex As Exception
            ' Network, read and number-conversion failures all end up here.
            loadManager.showError(ex.ToString, 2)
        End Try
    End Sub
End Class
