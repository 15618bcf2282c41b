' Drives the main window of a TV series tracker: a series list, season and episode details, and
' icon buttons (pb_*) for adding, removing, archiving, updating, opening links and marking
' episodes watched. All data lives in loadManager.seriesArray. Handlers find the selected series
' by matching its list text against SeriesName, change Serie or Episode fields, save them with
' writeSerieToXml and usually call loadManager.reloadArray to rebuild the list. Settings and UI
' text are read line by line from data\soConfig.cfg and from the language file that it names. Two
' timers run a once-a-day airing notice and a once-a-day update, and shared flags keep them from
' overlapping each other or a manual update.
Imports System.Xml
Imports System.IO
Imports SeriesOrganizer3._6rc.loadManager


''' <summary>
''' Each icon handler shrinks its PictureBox on MouseDown, and the SizeChanged handlers near the end
''' restore it after 100 ms, which gives a press effect.
''' </summary>
Public Class frm_main
    Public seeExpanded As Boolean
    ''' <summary>
    ''' True while the list shows archived series; pb_3 flips it, pb_2 reads it to pick the
    ''' direction of the move, and the filter reads it to pick which series to show.
    ''' </summary>
    Public varSeeArq As Boolean
    ''' <summary>
    ''' Counts qualifying notify ticks from 1 up to 58 before the hour is checked; reset to 1 after
    ''' each day's notice.
    ''' </summary>
    Dim notifyCount As Integer = 1
    Dim updateCount As Integer = 1
    ''' <summary>
    ''' Day of the last notice as yyyyMMdd digits in text, e.g. "20121010"; starting at "0" lets the
    ''' first day pass the today &gt; lastNotify test.
    ''' </summary>
    Dim lastNotify As String = "0"
    ''' <summary>
    ''' Day of the last timed update, in the same yyyyMMdd form; "0" lets the first day through.
    ''' </summary>
    Dim lastUpdate As String = "0"
    ''' <summary>
    ''' Set while the airing message box is open, so neither timer acts during it.
    ''' </summary>
    Dim notifying As Boolean = False
    ''' <summary>
    ''' Set while an update runs; both timers skip their tick while it is True.
    ''' </summary>
    Dim updating As Boolean = False
    ''' <summary>
    ''' Startup order matters: the single-instance check runs first, the theme and series list load
    ''' before the optional update at start, and the timers start last, once the list and tooltips
    ''' exist.
    ''' </summary>
    Private Sub frm_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CheckForExistingInstance()
        ' Makes lv_episodes_ItemCheck return without saving while checkboxes are filled from code;
        ' cb_season_SelectedIndexChanged clears it again after filling.
        loadManager.reloadingChecks = True
        varSeeArq = False
        loadTheme(readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2))
        loadManager.reloadArray()
        If readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 6) = "True" Then
            updateSeries()
        End If
        ' Each tooltip is added to the form's components container.
        Dim ttpb_0 As New ToolTip(components)
        Dim ttpb_1 As New ToolTip(components)
        Dim ttpb_2 As New ToolTip(components)
        Dim ttpb_3 As New ToolTip(components)
        Dim ttpb_4 As New ToolTip(components)
        Dim ttpb_5 As New ToolTip(components)
        Dim ttpb_6 As New ToolTip(components)
        Dim ttpb_7 As New ToolTip(components)
        Dim ttpb_8 As New ToolTip(components)
        Dim ttpb_9 As New ToolTip(components)
        Dim ttpb_10 As New ToolTip(components)
        Dim ttpb_11 As New ToolTip(components)
        Dim ttpb_12 As New ToolTip(components)
        Dim ttpb_13 As New ToolTip(components)
        Dim ttpb_14 As New ToolTip(components)
        Dim ttpb_15 As New ToolTip(components)
        Dim ttpb_16 As New ToolTip(components)
        Dim ttpb_17 As New ToolTip(components)
        Dim ttpb_18 As New ToolTip(components)
        Dim ttpb_19 As New ToolTip(components)
        Dim tttb_filter As New ToolTip(components)
        Dim ttlv_seriesName As New ToolTip(components)
        ttpb_0.SetToolTip(pb_0, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 3))
        ttpb_1.SetToolTip(pb_1, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 4))
        ttpb_2.SetToolTip(pb_2, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 5))
        ttpb_3.SetToolTip(pb_3, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 26))
        ttpb_4.SetToolTip(pb_4, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 33))
        ttpb_5.SetToolTip(pb_5, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 6))
        ttpb_6.SetToolTip(pb_6, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 81))
        ttpb_7.SetToolTip(pb_7, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 79))
        ttpb_8.SetToolTip(pb_8, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 80))
        ttpb_9.SetToolTip(pb_9, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 36))
        ttpb_10.SetToolTip(pb_10, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 37))
        ttpb_11.SetToolTip(pb_11, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 51))
        ttpb_12.SetToolTip(pb_12, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 52))
        ttpb_13.SetToolTip(pb_13, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 75))
        ttpb_16.SetToolTip(pb_16, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 23))
        ttpb_17.SetToolTip(pb_17, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 7))
        ttpb_18.SetToolTip(pb_18, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 8))
        ttpb_19.SetToolTip(pb_19, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 54))
        tttb_filter.SetToolTip(tb_filter, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 53))
        ttlv_seriesName.SetToolTip(lv_seriesName, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 64))
        ' Both timers start only after the list is loaded, so their first ticks see the loaded
        ' series.
        tmr_notify.Start()
        tmr_update.Start()

    End Sub
    ''' <summary>
    ''' Another process with this executable's name counts as a running copy. The message comes from
    ''' the language file, and End stops this process at once, so Load goes no further.
    ''' </summary>
    Public Sub CheckForExistingInstance()
        Try
            ' The count includes this process, so a count above one means another copy is running.
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 46), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                Application.Exit()
                End
            End If
        Catch
            ' Ignore exceptions.
        End Try
    End Sub

    ''' <summary>
    ''' Shrinking to 20x20 triggers the restore in pb_3_SizeChanged; the add dialog is modal, so
    ''' this handler returns only after it closes.
    ''' </summary>
    Private Sub pb_0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_0.MouseDown
        sender.size = New System.Drawing.Size(20, 20)
        form_addSeries.ShowDialog()
    End Sub

    ''' <summary>
    ''' Removes the selected series from disk after the user confirms: its image, its XML and its
    ''' whole folder under data\series\&lt;idSerie&gt;. The list is then rebuilt.
    ''' </summary>
    Private Sub pb_1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_1.MouseDown
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        sender.size = New System.Drawing.Size(20, 20)
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        If MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 24) & " " & lv_seriesName.Items(varlvIndex).Text & "?", vbYesNo) = MsgBoxResult.Yes Then
            ' Series are matched by display name, so every series that has that name is removed.
            For Each serie As Serie In loadManager.seriesArray
                If (lv_seriesName.Items(varlvIndex).Text <> serie.SeriesName) Then
                    Continue For
                End If
                Try
                    ' The banner is switched to error.jpg from data\themes before any series file
                    ' is deleted.
                    Dim FS As New System.IO.FileStream(Application.StartupPath & "\data\themes\error.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    pb_banner.Image = Image.FromStream(FS)
                    FS.Close()
                    If System.IO.File.Exists(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".jpg") Then
                        System.IO.File.Delete(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".jpg")
                    End If
                    If System.IO.File.Exists(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".xml") Then
                        System.IO.File.Delete(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".xml")
                    End If
                    ' DeleteAllContents also removes any other files left in the folder.
                    If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\data\series\" & serie.idSerie & "\") Then
                        My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\data\series\" & serie.idSerie & "\", FileIO.DeleteDirectoryOption.DeleteAllContents)

                    End If
                Catch ex As Exception
                    ' A failure is reported and the loop moves on to the next match; reloadArray
                    ' still runs afterwards.
                    showError(ex.ToString, 1)
                End Try

            Next
            loadManager.reloadArray()
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected series between the archived and active lists. In the archived view
    ''' arquived becomes "False", otherwise "True"; the flag is text, not Boolean. Each change is
    ''' written to the series XML and the list is rebuilt, so the series leaves the current view.
    ''' </summary>
    Private Sub pb_2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_2.MouseDown
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        sender.size = New System.Drawing.Size(20, 20)
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            ' Both tests run for each series, but only the one that matches the current view can
            ' be true.
            If varSeeArq = True And serie.SeriesName = lv_seriesName.Items(varlvIndex).Text Then
                serie.arquived = "False"
                writeSerieToXml(serie)
            End If
            If varSeeArq = False And serie.SeriesName = lv_seriesName.Items(varlvIndex).Text Then
                serie.arquived = "True"
                writeSerieToXml(serie)
            End If
        Next
        loadManager.reloadArray()
    End Sub

    ''' <summary>
    ''' Switches between the active and archived views and swaps pb_2's icon to match: 2b.png in the
    ''' archived view and 2.png in the active view, both from the current theme folder.
    ''' </summary>
    Private Sub pb_3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_3.MouseDown
        sender.size = New System.Drawing.Size(20, 20)
        If varSeeArq = True Then
            Dim FS As New System.IO.FileStream(Application.StartupPath & "\data\themes\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\2.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            pb_2.Image = Image.FromStream(FS)
            FS.Close()
            varSeeArq = False
        Else
            Dim FS As New System.IO.FileStream(Application.StartupPath & "\data\themes\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\2b.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            pb_2.Image = Image.FromStream(FS)
            FS.Close()
            varSeeArq = True
        End If
        ' The rebuild shows the series of the newly chosen view.
        loadManager.reloadArray()
    End Sub

    ''' <summary>
    ''' Fills the next-episodes dialog with each active series' first unwatched episode, if it has
    ''' aired by today.
    ''' </summary>
    Private Sub pb_4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_4.MouseDown
        If loadManager.seriesArray.Count <> 0 Then
            sender.size = New System.Drawing.Size(20, 20)
            ' Tomorrow is the bound, so "before tomorrow" means today or earlier. Example: today
            ' 2012-10-10 gives 20121011, and an episode aired "2012-10-10" becomes 20121010 and is
            ' listed.
            Dim actualDate As DateTime = DateAdd(DateInterval.Day, 1, Now)
            frm_nextEpisodes.lv_nextEpisodes.Clear()
            For Each serie As Serie In loadManager.seriesArray
                ' Only series whose arquived text is exactly "False" are considered.
                If serie.arquived <> "False" Then
                    Continue For
                End If
                For Each episode As Episode In serie.Episodes
                    If episode.viewed = False Then
                        If episode.FirstAired <> "" Then
                            ' FirstAired is used as yyyy-MM-dd; removing the dashes gives a
                            ' yyyyMMdd integer that sorts in the same order as the dates.
                            If CInt(episode.FirstAired.Replace("-", "")) < replaceDate(actualDate) Then
                                Dim lvi As ListViewItem = frm_nextEpisodes.lv_nextEpisodes.Items.Add(serie.SeriesName)
                                lvi.SubItems.Add(episode.SeasonNumber)
                                lvi.SubItems.Add(episode.EpisodeNumber)
                                lvi.SubItems.Add(episode.FirstAired)
                                lvi.SubItems.Add(serie.Airs_DayOfWeek)
                            End If
                        End If
                        ' Stops at the first unwatched episode whether or not it qualified, so
                        ' each series adds at most one row.
                        Exit For
                    End If
                Next
            Next
        End If
        ' The dialog opens even when there are no series, showing an empty list.
        frm_nextEpisodes.ShowDialog()
    End Sub

    ''' <summary>
    ''' Manual update; it does nothing when no series are loaded.
    ''' </summary>
    Private Sub pb_5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_5.MouseDown
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        sender.size = New System.Drawing.Size(20, 20)
        updateSeries()
    End Sub
    ''' <summary>
    ''' Runs a series update on loadManager's background worker while loadManager is shown modally,
    ''' then rebuilds the list.
    ''' </summary>
    Sub updateSeries()
        ' Set for every update, so the update timer does not start another one meanwhile.
        updating = True
        ' The worker reaches the windows through the load window's Invoke, which needs its handle
        ' before the worker starts.
        Dim loadWindow As IntPtr = loadManager.Handle
        loadManager.bWorkwer_savingSerie.RunWorkerAsync()
        ' The window text is set after the worker starts but before ShowDialog, which blocks this
        ' method until that window closes.
        loadManager.lab_loadText.Text = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 32)
        loadManager.ShowDialog()
        ' Rebuilds the list once the worker is done, so updated and removed series show; the
        ' worker itself runs on another thread and does not rebuild it.
        loadManager.reloadArray()
        updating = False
    End Sub

    ''' <summary>
    ''' Builds the links menu for the selected series beside pb_6: three submenus, each with an open
    ''' item that shows the current link and an edit item.
    ''' </summary>
    Private Sub pb_6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_6.MouseDown
        ' Unlike most icons, this one shrinks even when there are no series.
        pb_6.Size = New System.Drawing.Size(20, 20)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        Dim link1 As String = ""
        Dim link2 As String = ""
        Dim link3 As String = ""
        ' If several series share the name, the last one's links are shown.
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            link1 = serie.userLink1
            link2 = serie.userLink2
            link3 = serie.userLink3
        Next
        ' Clearing first keeps items from earlier openings out of the shared menu.
        ms_Links.Items.Clear()
        Dim mi_Link0 As New ToolStripMenuItem("Link 1")
        Dim mi_lgo As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 9) & " > " & link1)
        Dim mi_led As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 12))
        ms_Links.Items.Add(mi_Link0)
        mi_Link0.DropDownItems.Add(mi_lgo)
        mi_Link0.DropDownItems.Add(mi_led)
        Dim mi_Link1 As New ToolStripMenuItem("Link 2")
        Dim mi_lgo1 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 10) & " > " & link2)
        Dim mi_led1 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 13))
        ms_Links.Items.Add(mi_Link1)
        mi_Link1.DropDownItems.Add(mi_lgo1)
        mi_Link1.DropDownItems.Add(mi_led1)
        Dim mi_Link2 As New ToolStripMenuItem("Link 3")
        Dim mi_lgo2 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 11) & " > " & link3)
        Dim mi_led2 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 14))
        ms_Links.Items.Add(mi_Link2)
        mi_Link2.DropDownItems.Add(mi_lgo2)
        mi_Link2.DropDownItems.Add(mi_led2)
        ' The position is the form's screen location plus the icon's location plus 30 pixels on
        ' each axis.
        ms_Links.Show(Me.Location.X + pb_6.Location.X + 30, Me.Location.Y + pb_6.Location.Y + 30)
        ' Handlers are attached to the new items on each opening; the old items were cleared, so
        ' none carry over.
        AddHandler mi_lgo.Click, AddressOf ms_Link1_Go_Click
        AddHandler mi_led.Click, AddressOf ms_Link1_Edit_Click
        AddHandler mi_lgo1.Click, AddressOf ms_Link2_Go_Click
        AddHandler mi_led1.Click, AddressOf ms_Link2_Edit_Click
        AddHandler mi_lgo2.Click, AddressOf ms_Link3_Go_Click
        AddHandler mi_led2.Click, AddressOf ms_Link3_Edit_Click
    End Sub

    Private Sub pb_7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_7.MouseDown
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            showError("Ups", 25)
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            frm_Others.idserie = serie.idSerie
            MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 73), MsgBoxStyle.Information, "Info")
            ' The icon shrinks only when a matching series is found, after the message is
            ' dismissed.
            pb_7.Size = New System.Drawing.Size(20, 20)
            frm_Others.Show()

        Next
    End Sub

    Private Sub pb_8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_8.MouseDown
        MsgBox("Not yet available")

    End Sub

    ''' <summary>
    ''' Opens the options dialog modally.
    ''' </summary>
    Private Sub pb_9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_9.MouseDown
        sender.size = New System.Drawing.Size(20, 20)
        frm_options.ShowDialog()
    End Sub

    Private Sub pb_10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_10.MouseDown
        sender.size = New System.Drawing.Size(20, 20)
        About.ShowDialog()

    End Sub

    ''' <summary>
    ''' Toggles always-on-top. Pinned shows 11.png and unpinned shows 11b.png, both from the theme
    ''' folder.
    ''' </summary>
    Private Sub pb_11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_11.MouseDown
        sender.size = New System.Drawing.Size(20, 20)
        If Me.TopMost = False Then
            Me.TopMost = True
            Dim FS As New System.IO.FileStream(Application.StartupPath & "\data\themes\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\11.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            pb_11.Image = Image.FromStream(FS)
            FS.Close()
        Else
            Me.TopMost = False
            Dim FS As New System.IO.FileStream(Application.StartupPath & "\data\themes\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\11b.png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            pb_11.Image = Image.FromStream(FS)
            FS.Close()
        End If
    End Sub

    Private Sub pb_12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_12.MouseDown
        sender.size = New System.Drawing.Size(20, 20)
        ' The widths are in the designer's units (6-pixel characters); the controls were scaled to
        ' the display's font, so the window is scaled the same way.
        If seeExpanded = True Then
            ' Example: with a width of 7 in CurrentAutoScaleDimensions, 610 * 7 / 6 ≈ 711.7,
            ' stored as 712 pixels; with 6 it stays 610.
            Me.Width = 610 * CurrentAutoScaleDimensions.Width / 6
            seeExpanded = False
            writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 4, "False")
        Else
            Me.Width = 1320 * CurrentAutoScaleDimensions.Width / 6
            seeExpanded = True
            writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 4, "True")
        End If
    End Sub

    ''' <summary>
    ''' Opens frm_markSeries for the selected series; this icon uses the 15x15 shrink handled by
    ''' pb_13_SizeChanged.
    ''' </summary>
    Private Sub pb_13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_13.MouseDown
        pb_13.Size = New System.Drawing.Size(15, 15)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = True Then
            frm_markSeries.ShowDialog()
        Else
            showError("Ups", 25)
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected series' details: overview, banner, air time and its season numbers. The
    ''' episode rows wait until a season is chosen in cb_season.
    ''' </summary>
    Private Sub lv_seriesName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_seriesName.SelectedIndexChanged
        ' With no selection, every detail control is cleared and error.jpg is shown.
        If getLvIndex(lv_seriesName) = -1 Then
            Dim fsError As New System.IO.FileStream(Application.StartupPath & "\data\themes\error.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            pb_banner.Image = Image.FromStream(fsError)
            fsError.Close()
            rtb_serieOverview.Clear()
            cb_season.Items.Clear()
            lv_episodes.Items.Clear()
            rtb_episodeOverview.Clear()
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        System.Threading.Thread.Sleep(100)
        cb_season.Items.Clear()
        rtb_serieOverview.ResetText()
        Dim fs As System.IO.FileStream
        ' error.jpg is shown first, so a series without a usable banner never keeps the previous
        ' series' banner.
        fs = New System.IO.FileStream(Application.StartupPath & "\data\themes\error.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
        pb_banner.Image = Image.FromStream(fs)
        fs.Close()
        lv_episodes.Items.Clear()
        rtb_episodeOverview.Clear()

        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            If serie.Overview <> "" Then
                rtb_serieOverview.AppendText(serie.Overview)
            Else
                rtb_serieOverview.AppendText("")
            End If
            If serie.banner <> "" Then
                Try
                    ' serie.banner is a file name inside the series folder; a read or decode
                    ' failure falls back to error.jpg.
                    fs = New System.IO.FileStream(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.banner, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    pb_banner.Image = Image.FromStream(fs)
                    fs.Close()
                Catch ex As Exception
                    fs = New System.IO.FileStream(Application.StartupPath & "\data\themes\error.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    pb_banner.Image = Image.FromStream(fs)
                    fs.Close()
                End Try
            Else
                fs = New System.IO.FileStream(Application.StartupPath & "\data\themes\error.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                pb_banner.Image = Image.FromStream(fs)
                fs.Close()
            End If
            If serie.Airs_Time <> "" Then
                lbl_AirTime.Text = serie.Airs_Time
            Else
                lbl_AirTime.Text = "-"
            End If
            ' A season is added whenever it differs from the previous episode's season, so
            ' episodes need to be grouped by season. Example: seasons 0,1,1,2 add 1 and 2, because
            ' lastSeason starts at "0"; seasons 1,2,1 would add 1 twice.
            Dim lastSeason As String = "0"
            For Each episode As Episode In serie.Episodes
                If episode.SeasonNumber = lastSeason Then
                    Continue For
                End If
                cb_season.Items.Add(episode.SeasonNumber)
                lastSeason = episode.SeasonNumber
            Next
        Next

    End Sub

    ''' <summary>
    ''' Double-clicking a series opens its link 1 with the default handler.
    ''' </summary>
    Private Sub lv_seriesName_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv_seriesName.MouseDoubleClick
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            If serie.userLink1 <> "" Then
                Try
                    If Not (serie.userLink1.Contains("http://") Or serie.userLink1.Contains("https://")) Then
                        Process.Start("http://" & serie.userLink1)
                    Else
                        Process.Start(serie.userLink1)
                    End If
                Catch ex As Exception
                    showError(ex.ToString, 1)
                End Try
            Else
                ' An empty link 1 is reported as an error instead.
                showError("Ups", 29)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the chosen season's episodes with their watched checkboxes.
    ''' </summary>
    Private Sub cb_season_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_season.SelectedIndexChanged
        ' Setting Checked below raises ItemCheck, which returns without writing while this flag is
        ' set, so filling the list does not rewrite the XML.
        loadManager.reloadingChecks = True
        lv_episodes.Items.Clear()
        rtb_episodeOverview.Clear()
        Dim lvIndex As Integer = getLvIndex(lv_seriesName)
        If lvIndex <> -1 Then
            For Each serie As Serie In loadManager.seriesArray
                If serie.SeriesName <> lv_seriesName.Items(lvIndex).Text Then
                    Continue For
                End If
                ' Counts the rows added so far, so it equals the index of the row just added.
                Dim lvepisodeIndex As Integer = 0
                For Each episode As Episode In serie.Episodes
                    Dim lv_epItem As New ListViewItem()
                    If episode.SeasonNumber <> cb_season.Text Then
                        Continue For
                    End If
                    lv_epItem.Text = episode.EpisodeNumber
                    lv_epItem.SubItems.Add(episode.FirstAired)
                    lv_epItem.SubItems.Add(episode.EpisodeName)
                    lv_episodes.Items.Add(lv_epItem)
                    ' An episode without a number still gets a row, left unchecked, plus a message
                    ' box for each such row.
                    If episode.EpisodeNumber <> "" Then
                        If episode.viewed = True Then
                            lv_episodes.Items(lvepisodeIndex).Checked = True
                        Else
                            lv_episodes.Items(lvepisodeIndex).Checked = False
                        End If
                    Else
                        MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 66), MsgBoxStyle.Information, "Ups")
                    End If
                    lvepisodeIndex += 1
                Next
            Next
        End If
        ' Cleared only after all rows are filled; from here on, user clicks on checkboxes are
        ' saved.
        loadManager.reloadingChecks = False
    End Sub

    ''' <summary>
    ''' Shows the overview of the episode in the selected row, matched by season and number.
    ''' </summary>
    Private Sub lv_episodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_episodes.SelectedIndexChanged
        rtb_episodeOverview.Clear()
        Dim lvIndex As Integer = getLvIndex(lv_seriesName)
        If lvIndex = -1 Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(lvIndex).Text Then
                Continue For
            End If
            For Each episode As Episode In serie.Episodes
                If episode.SeasonNumber <> cb_season.Text Then
                    Continue For
                End If
                If episode.EpisodeNumber = "" Then
                    Continue For
                End If
                ' Same row-to-number pairing as in ItemCheck: the selected row shows this
                ' episode's number. With no row selected no episode matches.
                If getLvIndex(lv_episodes) = -1 OrElse episode.EpisodeNumber <> lv_episodes.Items(getLvIndex(lv_episodes)).Text Then
                    Continue For
                End If
                If episode.Overview <> "" Then
                    rtb_episodeOverview.AppendText(episode.Overview)
                Else
                    ' The fallback text is fixed in code rather than read from the language file.
                    rtb_episodeOverview.AppendText("Sem Informação")
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Saves a checkbox change to the matching Episode and writes the whole series; e.NewValue is
    ''' the state the box is changing to.
    ''' </summary>
    Private Sub lv_episodes_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lv_episodes.ItemCheck
        If loadManager.reloadingChecks = True Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            Exit Sub
        End If
        Dim selectedSerie As New Serie
        For Each serie As Serie In loadManager.seriesArray
            ' The series is taken from the first selected row; if several series share that name,
            ' the last one wins.
            If serie.SeriesName <> lv_seriesName.SelectedItems(0).Text Then
                Continue For
            End If
            selectedSerie = serie
        Next
        For Each episode As Episode In selectedSerie.Episodes
            If episode.SeasonNumber <> cb_season.Text Then
                Continue For
            End If
            If episode.EpisodeNumber = "" Then
                Continue For
            End If
            ' Row e.Index is paired with the episode whose number it shows.
            If episode.EpisodeNumber <> lv_episodes.Items(e.Index).Text Then
                Continue For
            End If
            If e.NewValue = CheckState.Checked Then
                episode.viewed = True
            Else
                episode.viewed = False
            End If
        Next
        ' The whole series is written even when no episode matched.
        writeSerieToXml(selectedSerie)
    End Sub

    ''' <summary>
    ''' Opens a search for the selected series name, using the entry chosen in cb_searchSub.
    ''' </summary>
    Private Sub pb_16_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_16.MouseDown
        sender.size = New System.Drawing.Size(15, 15)
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Text = "" Then
            Exit Sub
        End If
        If cb_searchSub.SelectedIndex = -1 Then
            Exit Sub
        End If
        Dim lines() As String = readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 3).Split(";")
        Try
            Process.Start(lines(cb_searchSub.SelectedIndex).Split("*")(1).Replace("$", lv_seriesName.Items(varlvIndex).Text))
        Catch ex As Exception
            showError(ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Marks every numbered episode of the shown season as watched, both in the data and in the
    ''' checkbox list.
    ''' </summary>
    Private Sub pb_17_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_17.MouseDown
        sender.size = New System.Drawing.Size(10, 10)
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        ' An empty episode list means no season is shown, so nothing is marked.
        If lv_episodes.Items.Count = 0 Then
            Exit Sub
        End If
        ' Or evaluates both sides; empty series text or no chosen season stops here.
        If lv_seriesName.Items(varlvIndex).Text = "" Or cb_season.Text = "" Then
            showError("Ups", 25)
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            For Each episode As Episode In serie.Episodes
                If episode.SeasonNumber = cb_season.Text Then
                    If episode.EpisodeNumber <> "" Then
                        episode.viewed = True
                        ' The row is the one showing this episode number. Setting Checked here
                        ' also raises ItemCheck.
                        lv_episodes.FindItemWithText(episode.EpisodeNumber, False, 0, False).Checked = True
                    End If
                End If
                ' This write sits inside the episode loop but outside the season test, so the
                ' series is written once for each episode it has, whatever its season.
                writeSerieToXml(serie)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears watched for every numbered episode of the shown season; the loop has the same shape
    ''' as pb_17's, including one write per episode.
    ''' </summary>
    Private Sub pb_18_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_18.MouseDown
        sender.size = New System.Drawing.Size(10, 10)
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If lv_episodes.Items.Count = 0 Then
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Text = "" Or cb_season.Text = "" Then
            showError("Ups", 25)
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            For Each episode As Episode In serie.Episodes
                If episode.SeasonNumber = cb_season.Text Then
                    If episode.EpisodeNumber <> "" Then
                        episode.viewed = False
                        ' An exact match (isPrefixSearch False) from row 0 finds the row showing
                        ' this number; unchecking raises ItemCheck, which also writes when
                        ' reloadingChecks is False.
                        lv_episodes.FindItemWithText(episode.EpisodeNumber, False, 0, False).Checked = False
                    End If
                End If
                writeSerieToXml(serie)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Marks the series' next unwatched episode, the first in Episodes order with viewed False, as
    ''' watched, then rebuilds the list so the last-seen and next columns update.
    ''' </summary>
    Private Sub pb_19_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_19.MouseDown
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        sender.size = New System.Drawing.Size(10, 10)
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        ' Here the series is identified by the focused item, while the index check uses the
        ' selection.
        If lv_seriesName.FocusedItem.Text = "" Then
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If lv_seriesName.FocusedItem.Text <> serie.SeriesName Then
                Continue For
            End If
            For Each episode As Episode In serie.Episodes
                If episode.viewed = False Then
                    episode.viewed = True
                    Exit For
                End If
            Next
            writeSerieToXml(serie)
        Next
        loadManager.reloadArray()

    End Sub
    ''' <summary>
    ''' Opens the IMDb title page for the selected series when it has an IMDB_ID; errors are
    ''' reported through showError.
    ''' </summary>
    Private Sub lab_imdbLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lab_IMDB.LinkClicked
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Try
            Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
            If varlvIndex = -1 Then
                showError("Ups", 25)
                Exit Sub
            End If
            If lv_seriesName.Items(varlvIndex).Selected = False Then
                Exit Sub
            End If
            For Each serieAux As Serie In loadManager.seriesArray
                If lv_seriesName.Items(varlvIndex).Text = serieAux.SeriesName And serieAux.IMDB_ID <> "" Then
                    Process.Start("http://www.imdb.com/title/" & serieAux.IMDB_ID)
                End If
            Next
        Catch ex As Exception
            showError(ex.ToString, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the series list from loadManager.seriesArray, keeping names that contain the filter
    ''' text, ignoring case. An empty filter passes the work to reloadArray instead.
    ''' </summary>
    Private Sub tb_filter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_filter.TextChanged
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If tb_filter.Text = "" Then
            loadManager.reloadArray()
            Exit Sub
        End If
        lv_seriesName.Items.Clear()
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName.ToLower.Contains(tb_filter.Text.ToLower) = False Then
                Continue For
            End If
            ' Columns: name, last watched episode, next episode, air day.
            Dim itmnew As New ListViewItem
            itmnew.Text = serie.SeriesName
            itmnew.SubItems.Add(lastSeen(serie))
            itmnew.SubItems.Add(getNextEpisode(serie).ToString)
            itmnew.SubItems.Add(serie.Airs_DayOfWeek)
            ' Colour by status: an empty status gives SystemColors.Control, "Ended" gives red, and
            ' any other value gives green.
            If serie.Status = "" Then
                itmnew.ForeColor = SystemColors.Control
            Else
                If serie.Status <> "Ended" Then
                    itmnew.ForeColor = System.Drawing.Color.Green
                Else
                    itmnew.ForeColor = System.Drawing.Color.Red
                End If

            End If
            ' Only series that match the current view are added: "True" in the archived view,
            ' "False" in the active view; any other arquived text shows in neither.
            If serie.arquived = "True" And varSeeArq = True Then lv_seriesName.Items.Add(itmnew)
            If serie.arquived = "False" And varSeeArq = False Then lv_seriesName.Items.Add(itmnew)
        Next
    End Sub
    ''' <summary>
    ''' Keeps the name column at least 210 wide and snaps the other columns back when they are
    ''' dragged only slightly: widths 140 to 160 become 140 for columns 1 and 2, and 90 to 110
    ''' become 90 for column 3. Example: column 1 dragged to 150 returns to 140; dragged to 200 it
    ''' stays.
    ''' </summary>
    Private Sub lv_seriesName_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lv_seriesName.ColumnWidthChanged
        Select Case e.ColumnIndex
            Case 0
                If lv_seriesName.Columns(0).Width >= 210 Then
                    Exit Select
                End If
                lv_seriesName.Columns(0).Width = 210
            Case 1
                If lv_seriesName.Columns(1).Width < 140 Or lv_seriesName.Columns(1).Width > 160 Then
                    Exit Select
                End If
                lv_seriesName.Columns(1).Width = 140
            Case 2
                If lv_seriesName.Columns(2).Width < 140 Or lv_seriesName.Columns(2).Width > 160 Then
                    Exit Select
                End If
                lv_seriesName.Columns(2).Width = 140
            Case 3
                If lv_seriesName.Columns(3).Width < 90 Or lv_seriesName.Columns(3).Width > 110 Then
                    Exit Select
                End If
                lv_seriesName.Columns(3).Width = 90
        End Select
    End Sub

    ''' <summary>
    ''' Same scheme for episodes: the number column snaps from 50–70 to 50, the date column from
    ''' 80–90 to 80, and the name column is kept at least 405 wide.
    ''' </summary>
    Private Sub lv_episodes_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lv_episodes.ColumnWidthChanged
        Select Case e.ColumnIndex
            Case 0
                If lv_episodes.Columns(0).Width < 50 Or lv_episodes.Columns(0).Width > 70 Then
                    Exit Select
                End If
                lv_episodes.Columns(0).Width = 50
            Case 1
                If lv_episodes.Columns(1).Width < 80 Or lv_episodes.Columns(1).Width > 90 Then
                    Exit Select
                End If
                lv_episodes.Columns(1).Width = 80
            Case 2
                If lv_episodes.Columns(2).Width >= 405 Then
                    Exit Select
                End If
                lv_episodes.Columns(2).Width = 405
        End Select
    End Sub
    ''' <summary>
    ''' Takes the control late-bound, so any object with SelectedItems works. It returns the index
    ''' of the first selected item, or -1 when none is selected; multi-select lists report only the
    ''' first.
    ''' </summary>
    Public Function getLvIndex(ByVal lv) As Integer
        getLvIndex = -1
        If lv.SelectedItems.Count > 0 Then
            getLvIndex = lv.selecteditems(0).index
            Return getLvIndex
        Else
            Return getLvIndex
        End If
    End Function
    ''' <summary>
    ''' Turns a date into a yyyyMMdd integer so it can be compared with FirstAired values as
    ''' numbers.
    ''' </summary>
    Public Function replaceDate(ByVal data As Date) As Integer
        '2012-10-10 -> 20121010
        Dim texto As String
        ' In VB's Format, "/" is the culture's date separator and may come out as "-" or "."; all
        ' three are removed. Example: 10 Oct 2012 formats as "2012/10/10" or "2012-10-10" and
        ' becomes 20121010.
        texto = Format(data, "yyyy/MM/dd")
        If texto.Contains("-") Then
            texto = texto.Replace("-", "")
        End If
        If texto.Contains("/") Then
            texto = texto.Replace("/", "")
        End If
        If texto.Contains(".") Then
            texto = texto.Replace(".", "")
        End If
        ' The text is converted to Integer on return.
        Return texto
    End Function
    ''' <summary>
    ''' Returns "date    sS eE" for the first episode, in list order, that aired yesterday, today or
    ''' later; earlier and undated episodes are skipped.
    ''' </summary>
    Public Function getNextEpisode(ByVal serie As Serie) As String
        getNextEpisode = ""
        For Each episode As Episode In serie.Episodes
            If episode.FirstAired = "" Then
                Continue For
            End If
            ' Skips dates before today unless they are exactly yesterday. Example: with today
            ' 20121010, 20121008 is skipped, while 20121009 and 20121015 are kept.
            If replaceDate(Now) > CInt(episode.FirstAired.Replace("-", "")) And replaceDate(DateAdd(DateInterval.Day, -1, Now)) <> CInt(episode.FirstAired.Replace("-", "")) Then
                Continue For
            End If
            ' A qualifying episode with no number ends the search with an empty result.
            If episode.EpisodeNumber = "" Then
                Exit For
            End If
            Return episode.FirstAired & "    s" & episode.SeasonNumber & " e" & episode.EpisodeNumber
        Next
        Return getNextEpisode
    End Function
    ''' <summary>
    ''' Like getNextEpisode, but matches only today or yesterday and returns just the FirstAired
    ''' text; with no match the function's value stays "".
    ''' </summary>
    Public Function getNextEpisodeDateOnly(ByVal serie As Serie) As String
        getNextEpisodeDateOnly = ""
        For Each episode As Episode In serie.Episodes
            If episode.FirstAired = "" Then
                Continue For
            End If
            If replaceDate(Now) <> CInt(episode.FirstAired.Replace("-", "")) And replaceDate(DateAdd(DateInterval.Day, -1, Now)) <> CInt(episode.FirstAired.Replace("-", "")) Then
                Continue For
            End If
            Return episode.FirstAired
        Next
    End Function
    ''' <summary>
    ''' Returns the episode just before the first unwatched one, formatted as date, tab, then "
    ''' sS eE"; if the first episode is unwatched, that episode itself is returned. Example: viewed
    ''' flags True, True, False return the second episode; all True return "".
    ''' </summary>
    Public Function lastSeen(ByVal serie As Serie) As String
        Dim lastep As Episode

        ' A series without episodes is treated as a damaged file: the user is told which idSerie
        ' folder to delete, and the column stays empty.
        If serie.Episodes.Count = 0 Then
            MsgBox("Corrupted series file. Please try to remove the serie: " & serie.SeriesName & vbNewLine & "If you can't remove it on the program navigate into the series directory in the application directory" & vbNewLine & "and remove manually the directoy named: " & serie.idSerie & vbNewLine & "Example: c:\Program Files\Series Organizer\series\" & serie.idSerie)
            Return ""
        End If
        lastep = serie.Episodes(0)
        ' A first episode without a number gives an empty column.
        If lastep.EpisodeNumber = "" Then
            Return ""
        End If
        For Each episode As Episode In serie.Episodes
            If episode.viewed = False Then
                Return lastep.FirstAired & vbTab & "    s" & lastep.SeasonNumber & " e" & lastep.EpisodeNumber
            End If
            lastep = episode
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Completes the press effect: once an icon reaches 20x20, it waits 100 ms on the UI thread and
    ''' grows back to 40x40. That resize raises SizeChanged again, which does nothing because the
    ''' size is no longer 20x20.
    ''' </summary>
    Private Sub pb_3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_6.SizeChanged, pb_9.SizeChanged, pb_8.SizeChanged, pb_7.SizeChanged, pb_5.SizeChanged, pb_4.SizeChanged, pb_2.SizeChanged, pb_3.SizeChanged, pb_11.SizeChanged, pb_10.SizeChanged, pb_0.SizeChanged, pb_12.SizeChanged, pb_1.SizeChanged
        If CType(sender.size, Size) = New Size(20, 20) Then
            Threading.Thread.Sleep(100)
            sender.size = New System.Drawing.Size(40, 40)
        End If
    End Sub
    ''' <summary>
    ''' Same effect for the smaller icons: 15x15 returns to 30x30 after 100 ms.
    ''' </summary>
    Private Sub pb_13_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_13.SizeChanged, pb_16.SizeChanged, pb_15.SizeChanged, pb_14.SizeChanged
        If CType(sender.size, Size) = New Size(15, 15) Then
            Threading.Thread.Sleep(100)
            sender.size = New System.Drawing.Size(30, 30)
        End If
    End Sub
    ''' <summary>
    ''' Same effect for the smallest icons: 10x10 returns to 25x25 after 100 ms.
    ''' </summary>
    Private Sub pb_17_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_18.SizeChanged, pb_17.SizeChanged, pb_19.SizeChanged
        If CType(sender.size, Size) = New Size(10, 10) Then
            Threading.Thread.Sleep(100)
            sender.size = New System.Drawing.Size(25, 25)
        End If
    End Sub
    ''' <summary>
    ''' pb_19 also gets its 25x25 size back on mouse up.
    ''' </summary>
    Private Sub pb_19_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_19.MouseUp
        sender.size = New System.Drawing.Size(25, 25)
    End Sub

    ''' <summary>
    ''' Minimizing hides the window and its taskbar button and shows the tray icon instead.
    ''' </summary>
    Private Sub frm_main_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Visible = False
            Me.ShowInTaskbar = False
            tray_so.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Shared tray handlers reach the form through its default instance frm_main; this one restores
    ''' the window and its taskbar button.
    ''' </summary>
    Public Shared Sub trayMenu0_Click(ByVal sender As ToolStripMenuItem, ByVal e As EventArgs)
        frm_main.Visible = True
        frm_main.WindowState = FormWindowState.Normal
        frm_main.ShowInTaskbar = True
    End Sub
    ''' <summary>
    ''' Builds the same list as pb_4, for use from the tray menu.
    ''' </summary>
    Public Shared Sub trayMenu1_Click(ByVal sender As ToolStripMenuItem, ByVal e As EventArgs)
        If loadManager.seriesArray.Count <> 0 Then
            frm_nextEpisodes.lv_nextEpisodes.Items.Clear()
            sender.Size = New Drawing.Size(20, 20)
            Dim actualDate As DateTime = DateAdd(DateInterval.Day, 1, Now)

            For Each serie As Serie In loadManager.seriesArray
                If serie.arquived <> "False" Then
                    Continue For
                End If
                For Each episode As Episode In serie.Episodes
                    If episode.viewed = False Then
                        If episode.FirstAired <> "" Then
                            If CInt(episode.FirstAired.Replace("-", "")) < frm_main.replaceDate(actualDate) Then
                                Dim lvi As ListViewItem = frm_nextEpisodes.lv_nextEpisodes.Items.Add(serie.SeriesName)
                                lvi.SubItems.Add(episode.SeasonNumber)
                                lvi.SubItems.Add(episode.EpisodeNumber)
                                lvi.SubItems.Add(episode.FirstAired)
                                lvi.SubItems.Add(serie.Airs_DayOfWeek)
                            End If
                        End If
                        Exit For
                    End If
                Next
            Next
        End If
        frm_nextEpisodes.ShowDialog()

    End Sub
    ''' <summary>
    ''' Closing the default instance of the main form from the tray.
    ''' </summary>
    Public Shared Sub trayMenu2_Click(ByVal sender As ToolStripMenuItem, ByVal e As EventArgs)
        frm_main.Close()
    End Sub
    ''' <summary>
    ''' Double-clicking the tray icon restores the window the same way as the first tray menu entry.
    ''' </summary>
    Public Shared Sub tray_so_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tray_so.MouseDoubleClick
        frm_main.Visible = True
        frm_main.WindowState = FormWindowState.Normal
        frm_main.ShowInTaskbar = True
    End Sub
    Private Sub tmr_notify_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_notify.Tick
        Dim configList() As String = readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")
        If configList(0) <> "True" Or notifying = True Or updating = True Then
            Exit Sub
        End If
        Dim today As Integer = replaceDate(Now)
        ' The notice has already been given today.
        If today <= CInt(lastNotify) Then
            Exit Sub
        End If
        ' The first 57 qualifying ticks only count up. From the 58th tick on, the hour is checked
        ' on every tick until a notice is done and the count resets.
        If notifyCount <> 58 Then
            notifyCount += 1
            Exit Sub
        End If
        ' "%H" gives the hour 0–23 without a leading zero, e.g. "9", so the configured hour must
        ' be written the same way. At midnight midnightHour becomes "24", which lets a configured
        ' "24" match hour 0.
        Dim midnightHour As String = Format(Now, "%H")
        If midnightHour = "0" Then
            midnightHour = "24"
        Else
            midnightHour = ""
        End If
        If Format(Now, "%H") <> configList(1) And midnightHour <> configList(1) Then
            Exit Sub
        End If
        Dim airingToday As String = ""
        ' All loaded series are scanned, archived or not; each series is listed once, at its first
        ' episode airing today.
        For Each serie As Serie In loadManager.seriesArray
            For Each episode As Episode In serie.Episodes
                If episode.FirstAired = "" Then
                    Continue For
                End If
                If CInt(episode.FirstAired.Replace("-", "")) = replaceDate(Now) Then
                    airingToday += serie.SeriesName & Environment.NewLine
                    Exit For
                End If
            Next
        Next
        If airingToday <> "" Then
            notifying = True
            ' The flag is held while the modal box is open, so ticks from both timers return
            ' during it.
            MsgBox(airingToday, MsgBoxStyle.Information, readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 61))
            notifying = False
        End If
        ' Reset even when nothing airs today, so the day counts as done.
        notifyCount = 1
        lastNotify = replaceDate(Now)

    End Sub

    Private Sub tmr_update_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_update.Tick
        If notifying = False And updating = False Then
            Dim configList() As String = readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7).Split(";")
            If configList(0) <> "True" Then
                Exit Sub
            End If
            Dim today As Integer = replaceDate(Now)
            If today <= CInt(lastUpdate) Then
                Exit Sub
            End If
            If updateCount <> 1 Then
                updateCount += 1
                Exit Sub
            End If
            If Format(Now, "%H") <> configList(1) Then
                Exit Sub
            End If
            updating = True
            updateSeries()
            updateCount = 1
            ' Stored after the modal update returns, so the same day is not updated again.
            lastUpdate = replaceDate(Now)
            updating = False
        End If
    End Sub
    Public Sub ms_Link1_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            If serie.userLink1 <> "" Then
                Try
                    If Not (serie.userLink1.Contains("http://") Or serie.userLink1.Contains("https://")) Then
                        Process.Start("http://" & serie.userLink1)
                    Else
                        Process.Start(serie.userLink1)
                    End If
                Catch ex As Exception
                    showError(ex.ToString, 1)
                End Try
            Else
                showError("Ups", 29)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Asks for a new link 1, with the current one as the default. InputBox returns "" on Cancel or
    ''' empty input; that leaves an existing link unchanged and is reported as an error only when no
    ''' link exists yet.
    ''' </summary>
    Public Sub ms_Link1_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        ' This check reads FocusedItem before the selection checks below.
        If lv_seriesName.FocusedItem.Text = "" Then
            showError("Ups", 25)
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            Dim link As String = InputBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 30), "Link1", serie.userLink1)
            If link = "" And serie.userLink1 = "" Then
                showError("Ups", 29)
            Else
                If link <> "" Then
                    serie.userLink1 = IIf(link.Contains("http://") Or link.Contains("https://"), link, "http://" + link)
                    writeSerieToXml(serie)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as ms_Link1_Go_Click, for userLink2.
    ''' </summary>
    Public Sub ms_Link2_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            If serie.userLink2 <> "" Then
                Try
                    If Not (serie.userLink2.Contains("http://") Or serie.userLink2.Contains("https://")) Then
                        Process.Start("http://" & serie.userLink2)
                    Else
                        Process.Start(serie.userLink2)
                    End If
                Catch ex As Exception
                    showError(ex.ToString, 1)
                End Try
            Else
                showError("Ups", 29)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as ms_Link1_Edit_Click, for userLink2, without the focused-item check.
    ''' </summary>
    Public Sub ms_Link2_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            Dim link As String = InputBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 30), "Link2", serie.userLink2)
            If link = "" And serie.userLink2 = "" Then
                showError("Ups", 29)
            Else
                If link <> "" Then
                    serie.userLink2 = IIf(link.Contains("http://") Or link.Contains("https://"), link, "http://" + link)
                    writeSerieToXml(serie)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as ms_Link1_Go_Click, for userLink3.
    ''' </summary>
    Public Sub ms_Link3_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            If serie.userLink3 <> "" Then
                Try
                    If Not (serie.userLink3.Contains("http://") Or serie.userLink3.Contains("https://")) Then
                        Process.Start("http://" & serie.userLink3)
                    Else
                        Process.Start(serie.userLink3)
                    End If

                Catch ex As Exception
                    showError(ex.ToString, 1)
                End Try

            Else
                showError("Ups", 29)

            End If
        Next

    End Sub
    ''' <summary>
    ''' Same as ms_Link2_Edit_Click, for userLink3.
    ''' </summary>
    Public Sub ms_Link3_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            Dim link As String = InputBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 30), "Link3", serie.userLink3)
            If link = "" And serie.userLink3 = "" Then
                showError("Ups", 29)
            Else
                If link <> "" Then
                    serie.userLink3 = IIf(link.Contains("http://") Or link.Contains("https://"), link, "http://" + link)
                    writeSerieToXml(serie)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' On right click, builds the context menu for the selected series: its name, a separator item,
    ''' entries to mark the next episode or open frm_markSeries, and the three link submenus, shown
    ''' at the click point.
    ''' </summary>
    Private Sub lv_seriesName_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv_seriesName.MouseClick
        If e.Button <> MouseButtons.Right Then
            Exit Sub
        End If
        Dim selected As String = ""
        ms_Links.Items.Clear()
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If varlvIndex = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        Dim link1 As String = ""
        Dim link2 As String = ""
        Dim link3 As String = ""
        For Each serie As Serie In loadManager.seriesArray
            If serie.SeriesName <> lv_seriesName.Items(varlvIndex).Text Then
                Continue For
            End If
            link1 = serie.userLink1
            link2 = serie.userLink2
            link3 = serie.userLink3
            selected = serie.SeriesName
        Next

        Dim mi_title As New ToolStripMenuItem(selected)
        ms_Links.Items.Add(mi_title)
        ' The separator is an ordinary menu item with text, so it can be clicked.
        Dim mi_separator As New ToolStripMenuItem("=======")
        ms_Links.Items.Add(mi_separator)
        Dim mi_markNext As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 54))
        ms_Links.Items.Add(mi_markNext)
        AddHandler mi_markNext.Click, AddressOf ms_Inc_Click
        Dim mi_markNumber As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 75))
        ms_Links.Items.Add(mi_markNumber)
        AddHandler mi_markNumber.Click, AddressOf ms_mark_Click

        Dim mi_Link0 As New ToolStripMenuItem("Link 1")
        Dim mi_lgo0 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 9) & " > " & link1)
        Dim mi_led0 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 12))
        ms_Links.Items.Add(mi_Link0)
        mi_Link0.DropDownItems.Add(mi_lgo0)
        mi_Link0.DropDownItems.Add(mi_led0)
        Dim mi_Link1 As New ToolStripMenuItem("Link 2")
        Dim mi_lgo1 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 10) & " > " & link2)
        Dim mi_led1 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 13))
        ms_Links.Items.Add(mi_Link1)
        mi_Link1.DropDownItems.Add(mi_lgo1)
        mi_Link1.DropDownItems.Add(mi_led1)
        Dim mi_Link2 As New ToolStripMenuItem("Link 3")
        Dim mi_lgo2 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 11) & " > " & link3)
        Dim mi_led2 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 14))
        ms_Links.Items.Add(mi_Link2)
        mi_Link2.DropDownItems.Add(mi_lgo2)
        mi_Link2.DropDownItems.Add(mi_led2)
        ' The position is relative to lv_seriesName, at the point that was clicked.
        ms_Links.Show(lv_seriesName, e.Location)
        AddHandler mi_lgo0.Click, AddressOf ms_Link1_Go_Click
        AddHandler mi_led0.Click, AddressOf ms_Link1_Edit_Click
        AddHandler mi_lgo1.Click, AddressOf ms_Link2_Go_Click
        AddHandler mi_led1.Click, AddressOf ms_Link2_Edit_Click
        AddHandler mi_lgo2.Click, AddressOf ms_Link3_Go_Click
        AddHandler mi_led2.Click, AddressOf ms_Link3_Edit_Click

    End Sub
    ''' <summary>
    ''' Context-menu version of pb_19: marks the next unwatched episode as watched, writes the
    ''' series and rebuilds the list.
    ''' </summary>
    Private Sub ms_Inc_Click(ByVal sender As Object, ByVal e As EventArgs)
        If loadManager.seriesArray.Count = 0 Then
            Exit Sub
        End If
        Dim varlvIndex As Integer = getLvIndex(lv_seriesName)
        If getLvIndex(lv_seriesName) = -1 Then
            showError("Ups", 25)
            Exit Sub
        End If
        If lv_seriesName.FocusedItem.Text = "" Then
            Exit Sub
        End If
        If lv_seriesName.Items(varlvIndex).Selected = False Then
            Exit Sub
        End If
        For Each serie As Serie In loadManager.seriesArray
            If lv_seriesName.FocusedItem.Text <> serie.SeriesName Then
                Continue For
            End If
            For Each episode As Episode In serie.Episodes
                If episode.viewed = False Then
                    episode.viewed = True
                    Exit For
                End If
            Next
            writeSerieToXml(serie)
        Next
        loadManager.reloadArray()
    End Sub
    ''' <summary>
    ''' Opens frm_markSeries modally from the context menu.
    ''' </summary>
    Private Sub ms_mark_Click(ByVal sender As Object, ByVal e As EventArgs)
        frm_markSeries.ShowDialog()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frm_newDisplay.Show()
    End Sub

End Class
