Imports System.IO
Imports System.Xml
Imports System.Threading
Imports System.Collections

''' <summary>
''' Holds no series list of its own: handlers read loadManager.seriesArray and write changes back
''' through loadManager, while the form keeps only view flags and timer counters.
''' </summary>
Public Class frm_main
    Public seeExpanded As Boolean
    ''' <summary>
    ''' True while the archived series are being viewed. pb_3 flips it, pb_2 uses it to choose
    ''' between archiving and restoring, and tb_filter_TextChanged keeps only rows whose arquived
    ''' text matches it.
    ''' </summary>
    Public varSeeArq As Boolean

#Region " Form Component Loading and don't show twice the same instance "
    ''' <summary>
    ''' Startup order matters: the duplicate check comes first so a second copy stops before reading
    ''' anything, the theme and series list load before the optional update that walks them, and the
    ''' timers start last, once seriesArray is filled.
    ''' </summary>
    Private Sub frm_main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CheckForExistingInstance() 'so não abre duas vezes o form
        ' Set before reloadArray so that item checks raised while lists are filled are ignored by
        ' lv_episodes_ItemCheck instead of being saved; cb_season_SelectedIndexChanged sets it
        ' back to False after its own refill.
        loadManager.reloadingChecks = True 'enter in reload mode
        varSeeArq = False 'nao ver os arquivados
        loadManager.loadTheme(loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2)) 'reload theme
        loadManager.reloadArray()
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 6) = "True" Then updateSeries() 'serve para atualizar as series
        'Tooltips
        Dim Tooltip0 As New ToolTip(Me.components)
        Dim Tooltip1 As New ToolTip(Me.components)
        Dim Tooltip2 As New ToolTip(Me.components)
        Dim Tooltip3 As New ToolTip(Me.components)
        Dim Tooltip4 As New ToolTip(Me.components)
        Dim Tooltip5 As New ToolTip(Me.components)
        Dim Tooltip6 As New ToolTip(Me.components)
        Dim Tooltip7 As New ToolTip(Me.components)
        Dim Tooltip8 As New ToolTip(Me.components)
        Dim Tooltip9 As New ToolTip(Me.components)
        Dim Tooltip10 As New ToolTip(Me.components)
        Dim Tooltip11 As New ToolTip(Me.components)
        Dim Tooltip12 As New ToolTip(Me.components)
        Dim Tooltip13 As New ToolTip(Me.components)
        Dim Tooltip14 As New ToolTip(Me.components)
        Dim Tooltip15 As New ToolTip(Me.components)
        Dim Tooltip18 As New ToolTip(Me.components)
        Dim Tooltip19 As New ToolTip(Me.components)
        Dim Tooltip20 As New ToolTip(Me.components)
        Dim Tooltip21 As New ToolTip(Me.components)
        Dim Tooltip22 As New ToolTip(Me.components)
        Dim Tooltip23 As New ToolTip(Me.components)

        Tooltip0.SetToolTip(pb_0, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 3))
        Tooltip1.SetToolTip(pb_1, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 4))
        Tooltip2.SetToolTip(pb_2, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 5))
        Tooltip3.SetToolTip(pb_3, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 26))
        Tooltip4.SetToolTip(pb_4, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 33))
        Tooltip5.SetToolTip(pb_5, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 6))
        Tooltip6.SetToolTip(pb_6, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 81))
        Tooltip7.SetToolTip(pb_7, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 79))
        Tooltip8.SetToolTip(pb_8, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 80))
        ' From here the tooltip variable numbers no longer follow the picture numbers: pb_9 to
        ' pb_13 use Tooltip11 to Tooltip15 and pb_16 to pb_19 use Tooltip18 to Tooltip21, while
        ' pb_14 and pb_15 get no tooltip in this method.
        Tooltip11.SetToolTip(pb_9, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 36))
        Tooltip12.SetToolTip(pb_10, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 37))
        Tooltip13.SetToolTip(pb_11, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 51))
        Tooltip14.SetToolTip(pb_12, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 52))
        Tooltip15.SetToolTip(pb_13, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 75))
        Tooltip18.SetToolTip(pb_16, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 23))
        Tooltip19.SetToolTip(pb_17, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 7))
        Tooltip20.SetToolTip(pb_18, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 8))
        Tooltip21.SetToolTip(pb_19, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 54))

        Tooltip22.SetToolTip(tb_filter, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 53))
        Tooltip23.SetToolTip(lv_seriesName, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 64))

        tmr_notify.Start()
        tmr_update.Start()

    End Sub

    Sub CheckForExistingInstance()
        Try
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 46), vbOKOnly Or vbExclamation)
                ' Application.Exit only asks the message loops to close; the End that follows
                ' stops the process at once, so the rest of frm_main_Load never runs in the second
                ' copy.
                Application.Exit()
                End
            End If

        Catch
        End Try
    End Sub
#End Region

#Region " Pictures: Add series, Remove series, Update Series (same as tray menu item), Next episodes to see (same as tray menu item), Others window "
    Private Sub pb_0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_0.MouseDown
        ' Shrinking to exactly 20x20 is what pb_3_SizeChanged looks for: it pauses 100 ms and sets
        ' 40x40 again, which makes the press visible. Any other size here would leave the button
        ' small, since pb_0 has no MouseUp handler.
        sender.size = New Size(20, 20)
        form_addSeries.ShowDialog()
    End Sub

    ''' <summary>
    ''' Deletes the selected series from disk after a yes/no prompt: its jpg, its xml and then its
    ''' whole folder under data\series\&lt;idSerie&gt;\, after which reloadArray rebuilds
    ''' seriesArray and the list from what is left.
    ''' </summary>
    Private Sub pb_1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_1.MouseDown
        If Not (loadManager.seriesArray.Count = 0) Then
            sender.size = New Size(20, 20)
            ' getLvIndex gives -1 when no row is selected; the second call below repeats the first
            ' and returns the same index.
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            If Not (getLvIndex(lv_seriesName) = -1) Then
                If lv_seriesName.Items(seleccionado).Selected Then
                    If MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 24) & " " & lv_seriesName.Items(seleccionado).Text & "?", vbYesNo) = vbYes Then

                        ' Matching is by displayed name, so every series in seriesArray with that
                        ' name has its files removed.
                        For Each s As Serie In loadManager.seriesArray
                            If lv_seriesName.Items(seleccionado).Text = s.SeriesName Then
                                Try
                                    ' The banner is set to the theme's error.jpg before any file
                                    ' of the series is touched, so the picture box no longer shows
                                    ' the banner that is about to be deleted.
                                    Dim fs As New System.IO.FileStream((Application.StartupPath & "\data\themes\error.jpg"), IO.FileMode.Open, IO.FileAccess.Read)
                                    pb_banner.Image = Image.FromStream(fs)
                                    fs.Close()
                                    ' The jpg and xml are named after idSerie inside a folder of
                                    ' the same name; DeleteAllContents then removes that folder
                                    ' together with anything else left in it.
                                    If File.Exists(Application.StartupPath & "\data\series\" & s.idSerie & "\" & s.idSerie & ".jpg") Then File.Delete(Application.StartupPath & "\data\series\" & s.idSerie & "\" & s.idSerie & ".jpg")
                                    If File.Exists(Application.StartupPath & "\data\series\" & s.idSerie & "\" & s.idSerie & ".xml") Then File.Delete(Application.StartupPath & "\data\series\" & s.idSerie & "\" & s.idSerie & ".xml")
                                    If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\data\series\" & s.idSerie & "\") Then
                                        My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\data\series\" & s.idSerie & "\", FileIO.DeleteDirectoryOption.DeleteAllContents)
                                    End If
                                Catch ex As Exception
                                    ' An IO failure skips the remaining deletes for this series
                                    ' only; the loop goes on with the other entries and
                                    ' reloadArray still runs.
                                    loadManager.showError(ex.ToString, 1)
                                End Try
                            End If
                        Next
                        loadManager.reloadArray()
                    End If
                End If
            Else
                ' Reached when series exist but no row is selected; the same "Ups" call with code
                ' 25 is the no-selection report used across this form.
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected series between the active and archived views by setting its arquived text
    ''' and saving it: in the archived view it becomes "False" (restored), otherwise "True"
    ''' (archived). reloadArray then drops it from the current view.
    ''' </summary>
    Private Sub pb_2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_2.MouseDown
        If Not (loadManager.seriesArray.Count = 0) Then
            sender.size = New Size(20, 20)
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            If Not (getLvIndex(lv_seriesName) = -1) Then
                If lv_seriesName.Items(seleccionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        ' varSeeArq cannot change inside the loop, so for a matching series
                        ' exactly one of the two Ifs applies.
                        If varSeeArq And s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                            ' arquived is kept as the strings "True" and "False"; pb_4,
                            ' trayMenu1_Click and tb_filter_TextChanged compare against these
                            ' exact spellings.
                            s.arquived = "False"
                            loadManager.writeSerieToXml(s)
                        End If
                        If Not varSeeArq And s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                            s.arquived = "True"
                            loadManager.writeSerieToXml(s)
                        End If
                    Next
                    loadManager.reloadArray()
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches between the active and archived views and swaps the pb_2 icon to match: 2b.png
    ''' while archived series are shown, 2.png otherwise, both from the current theme folder.
    ''' reloadArray runs after varSeeArq changes so the list is rebuilt for the new view.
    ''' </summary>
    Private Sub pb_3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_3.MouseDown
        sender.size = New Size(20, 20)
        If varSeeArq = True Then
            Dim fs As New System.IO.FileStream((Application.StartupPath & "\data\themes\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\2.png"), IO.FileMode.Open, IO.FileAccess.Read)
            pb_2.Image = Image.FromStream(fs)
            fs.Close()
            varSeeArq = False
        Else
            Dim fs As New System.IO.FileStream((Application.StartupPath & "\data\themes\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\2b.png"), IO.FileMode.Open, IO.FileAccess.Read)
            pb_2.Image = Image.FromStream(fs)
            fs.Close()
            varSeeArq = True
        End If

        loadManager.reloadArray()
    End Sub
#End Region

#Region " Pictures: Next Episodes"
    ''' <summary>
    ''' For each non-archived series, takes its first unwatched episode in list order and lists it
    ''' in frm_nextEpisodes only if it aired before tomorrow, that is today or earlier. The same
    ''' search runs from the tray in trayMenu1_Click.
    ''' </summary>
    Private Sub pb_4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_4.MouseDown
        If Not (loadManager.seriesArray.Count = 0) Then
            sender.size = New Size(20, 20)
            ' Tomorrow becomes a yyyyMMdd integer through replaceDate; FirstAired in "yyyy-MM-dd"
            ' form without its dashes gives the same shape, and such integers compare in the same
            ' order as the dates they spell.
            Dim nextday As Date = DateAdd(DateInterval.Day, 1, Now)
            Dim lvi As ListViewItem
            frm_nextEpisodes.lv_nextEpisodes.Clear()
            For Each s As Serie In loadManager.seriesArray
                If s.arquived = "False" Then
                    For Each ep As Episode In s.Episodes
                        If ep.viewed = False Then
                            If Not ep.FirstAired = "" Then
                                ' Strictly below tomorrow's value means an air date of today or
                                ' any earlier day.
                                If CInt(ep.FirstAired.Replace("-", "")) < replaceDate(nextday) Then ' menor q amanha
                                    lvi = frm_nextEpisodes.lv_nextEpisodes.Items.Add(s.SeriesName) ' Add the Serie Name
                                    lvi.SubItems.Add(ep.SeasonNumber) ' Add the Season
                                    lvi.SubItems.Add(ep.EpisodeNumber) ' and the episode
                                    lvi.SubItems.Add(ep.FirstAired) ' and when it was aired
                                    lvi.SubItems.Add(s.Airs_DayOfWeek) ' Add day of the week
                                End If
                            End If
                            ' The search stops at the first unwatched episode whether or not it
                            ' has a date or was listed, so a series whose next unwatched episode
                            ' is undated or still to air adds no row.
                            Exit For
                        End If
                    Next
                End If
            Next

        End If
        ' The dialog opens even when seriesArray is empty; in that case the list is not refilled
        ' and keeps whatever it held.
        frm_nextEpisodes.ShowDialog()
    End Sub
#End Region

#Region " updateSeries "
    ''' <summary>
    ''' Manual refresh; it needs at least one series, and the button shrinks only when the refresh
    ''' runs.
    ''' </summary>
    Private Sub pb_5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_5.MouseDown
        If Not (loadManager.seriesArray.Count = 0) Then
            sender.size = New Size(20, 20)
            updateSeries()
        End If
    End Sub

    Sub updateSeries()
        Dim anyUpdated As Boolean = False

        ' One Try covers the whole loop: a failed download or a non-numeric lastupdated reports
        ' code 2 and stops the remaining series, while the dialog check and reloadArray below
        ' still run.
        Try
            ' Cleared first so the dialog lists only the series changed by this run.
            frm_updatedSeries.lb_updatedSeries.Items.Clear()
            For Each tvSerie As Serie In loadManager.seriesArray
                ' XmlReader.Create with a URL downloads the document synchronously, so the window
                ' waits for each series in turn.
                Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" & tvSerie.idSerie & "/all" & "/en.xml")
                Dim xmlDoc As XElement = XElement.Load(reader)
                ' Only the direct children of the root named "Series" are examined; other children
                ' of the record are ignored here.
                For Each node As XElement In xmlDoc.Elements
                    If node.Name.ToString = "Series" Then
                        ' VB's Or evaluates both sides, so both lastupdated values go through CInt
                        ' even when Airs_Time is empty. Example: remote 1300 against stored 1200
                        ' re-saves; equal values re-save only if Airs_Time is empty.
                        If CInt(node.Elements("lastupdated").Value) > CInt(tvSerie.lastupdated) Or tvSerie.Airs_Time = "" Then
                            ' The existing Serie object is passed along with its id; the second
                            ' argument is False on this path.
                            loadManager.saveSerie(tvSerie.idSerie, False, tvSerie)
                            frm_updatedSeries.lb_updatedSeries.Items.Add(tvSerie.SeriesName)
                            anyUpdated = True
                        End If
                    End If
                Next
                reader.Close()
            Next
        Catch ex As Exception
            loadManager.showError(ex.ToString, 2)
        End Try

        If (loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 5) = "True") And (anyUpdated) Then
            frm_updatedSeries.ShowDialog()
        End If
        ' Rebuilds the list from the saved files so re-saved series show their new data.
        loadManager.reloadArray()
    End Sub
#End Region

#Region " Picture: Links "
    Private Sub pb_6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_6.MouseDown

        pb_6.Size = New Size(20, 20)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not selecionado = -1 Then
                If lv_seriesName.Items(selecionado).Selected Then
                    Dim link1 As String = ""
                    Dim link2 As String = ""
                    Dim link3 As String = ""
                    ' If several series share the name, the links of the last one in seriesArray
                    ' are the ones shown.
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            link1 = s.userLink1
                            link2 = s.userLink2
                            link3 = s.userLink3
                        End If
                    Next

                    ' Cleared first because new items and handlers are made on every click;
                    ' without it earlier menus would pile up in the strip.
                    ms_Links.Items.Clear()
                    Dim lk1 As New ToolStripMenuItem("Link 1")

                    Dim ms1 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 9) & " > " & link1)
                    Dim ms4 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 12))
                    ms_Links.Items.Add(lk1)
                    lk1.DropDownItems.Add(ms1)
                    lk1.DropDownItems.Add(ms4)

                    Dim lk2 As New ToolStripMenuItem("Link 2")
                    Dim ms2 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 10) & " > " & link2)
                    Dim ms5 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 13))
                    ms_Links.Items.Add(lk2)
                    lk2.DropDownItems.Add(ms2)
                    lk2.DropDownItems.Add(ms5)

                    Dim lk3 As New ToolStripMenuItem("Link 3")
                    Dim ms3 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 11) & " > " & link3)
                    Dim ms6 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 14))
                    ms_Links.Items.Add(lk3)
                    lk3.DropDownItems.Add(ms3)
                    lk3.DropDownItems.Add(ms6)

                    ' ContextMenuStrip.Show(x, y) takes screen coordinates; adding the form's and
                    ' the picture's locations plus 30 puts the menu near the button, without
                    ' counting the title bar or borders.
                    ms_Links.Show(Location.X + pb_6.Location.X + 30, Location.Y + pb_6.Location.Y + 30)

                    ' The handlers are attached after Show, which returns without waiting, so they
                    ' are in place before the user can click. They look the series up again from
                    ' the current selection rather than using link1 to link3 captured above.
                    AddHandler ms1.Click, AddressOf ms_Link1_Go_Click
                    AddHandler ms4.Click, AddressOf ms_Link1_Edit_Click

                    AddHandler ms2.Click, AddressOf ms_Link2_Go_Click
                    AddHandler ms5.Click, AddressOf ms_Link2_Edit_Click

                    AddHandler ms3.Click, AddressOf ms_Link3_Go_Click
                    AddHandler ms6.Click, AddressOf ms_Link3_Edit_Click
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub
#End Region

#Region " Picture: Others Window "
    Private Sub pb_7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_7.MouseDown
        If Not (loadManager.seriesArray.Count = 0) Then

            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            If Not seleccionado = -1 Then
                If lv_seriesName.Items(seleccionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                            frm_Others.idserie = s.idSerie
                            MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 73), MsgBoxStyle.Information, "Info")
                            ' The press effect is applied only on this path, after the message box
                            ' is closed.
                            pb_7.Size = New Size(20, 20)
                            frm_Others.Show()
                        End If
                    Next
                Else
                    loadManager.showError("Ups", 25)
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    Private Sub pb_8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_8.MouseDown

        MsgBox("Not yet available")
    End Sub
#End Region

#Region " Picture: Options Window "
    Private Sub pb_9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_9.MouseDown
        sender.size = New Size(20, 20)
        frm_options.ShowDialog()
    End Sub
#End Region

#Region " Picture: About window "
    Private Sub pb_10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_10.MouseDown
        sender.size = New Size(20, 20)
        About.ShowDialog()
    End Sub
#End Region

#Region " Pictures: Manage Window Size "
    ''' <summary>
    ''' Keeps the window above others or stops doing so, showing 11.png from the theme folder while
    ''' it is on top and 11b.png while it is not. This method does not write the state to
    ''' soConfig.cfg.
    ''' </summary>
    Private Sub pb_11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_11.MouseDown
        sender.size = New Size(20, 20)
        Dim fs As System.IO.FileStream
        If Not Me.TopMost Then
            Me.TopMost = True
            fs = New System.IO.FileStream((Application.StartupPath & "\data\themes\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\11.png"), IO.FileMode.Open, IO.FileAccess.Read)
            pb_11.Image = Image.FromStream(fs)
        Else
            Me.TopMost = False
            fs = New System.IO.FileStream((Application.StartupPath & "\data\themes\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 2) & "\11b.png"), IO.FileMode.Open, IO.FileAccess.Read)
            pb_11.Image = Image.FromStream(fs)
        End If
        ' fs is assigned in both branches, so one Close after the If covers either stream.
        fs.Close()
    End Sub

    Private Sub pb_12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_12.MouseDown
        sender.size = New Size(20, 20)
        ' The widths are in the designer's units (6-pixel characters); the controls were scaled to
        ' the display's font, so the window is scaled the same way.
        If seeExpanded Then
            ' Example: with a current width of 7 the narrow size is 610 * 7 / 6 = 711.67, which
            ' the assignment to the Integer Width rounds to 712; with 6 the sizes stay exactly 610
            ' and 1320.
            Me.Width = 610 * CurrentAutoScaleDimensions.Width / 6
            seeExpanded = False
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 4, "False")
        Else
            Me.Width = 1320 * CurrentAutoScaleDimensions.Width / 6
            seeExpanded = True
            loadManager.writeLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 4, "True")
        End If
    End Sub
#End Region

#Region " pictures: Mark series "
    ''' <summary>
    ''' Opens frm_markSeries modally when a series row is selected; the 15x15 press size is the one
    ''' pb_13_SizeChanged restores to 30x30.
    ''' </summary>
    Private Sub pb_13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_13.MouseDown

        pb_13.Size = New Size(15, 15)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not selecionado = -1 Then
                If lv_seriesName.Items(selecionado).Selected Then
                    frm_markSeries.ShowDialog()
                Else
                    loadManager.showError("Ups", 25)
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub
#End Region

#Region " TvShowsListView filters and checking for Episodes "

#Region " Tv Shows listView "
    ''' <summary>
    ''' Refills the detail panes for the newly selected series: everything is reset first, then the
    ''' overview, banner, air time and season list come from the series whose SeriesName matches the
    ''' row text. lv_episodes stays empty until a season is picked in cb_season.
    ''' </summary>
    Private Sub lv_seriesName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_seriesName.SelectedIndexChanged
        If Not getLvIndex(lv_seriesName) = -1 Then
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)

            Thread.Sleep(100)
            cb_season.Items.Clear()
            rtb_serieOverview.ResetText()

            ' error.jpg is the placeholder banner; it stays when no series matches the row text.
            Dim fs As New System.IO.FileStream((Application.StartupPath & "\data\themes\error.jpg"), IO.FileMode.Open, IO.FileAccess.Read)
            pb_banner.Image = Image.FromStream(fs)
            fs.Close()

            lv_episodes.Items.Clear()
            rtb_episodeOverview.Clear()

            For Each s As Serie In loadManager.seriesArray
                If s.SeriesName = lv_seriesName.Items(seleccionado).Text Then

                    If Not s.Overview = "" Then rtb_serieOverview.AppendText(s.Overview) Else rtb_serieOverview.AppendText("")

                    If Not s.banner = "" Then
                        ' The banner file name comes from the series record and the file lives in
                        ' that series' folder under data\series\<idSerie>\.
                        fs = New System.IO.FileStream((Application.StartupPath & "\data\series\" & s.idSerie & "\" & s.banner), IO.FileMode.Open, IO.FileAccess.Read)
                        pb_banner.Image = Image.FromStream(fs)
                        fs.Close()
                    Else
                        fs = New System.IO.FileStream((Application.StartupPath & "\data\themes\error.jpg"), IO.FileMode.Open, IO.FileAccess.Read)
                        pb_banner.Image = Image.FromStream(fs)
                        fs.Close()
                    End If

                    If Not s.Airs_Time = "" Then lbl_AirTime.Text = s.Airs_Time Else lbl_AirTime.Text = "-"
                    Dim lastSeason As String = "0"

                    ' A season is added each time the number differs from the previous episode's,
                    ' so episodes must be grouped by season. lastSeason starts at "0", so leading
                    ' season "0" episodes add no entry.
                    For Each ep As Episode In s.Episodes
                        If Not ep.SeasonNumber = lastSeason Then
                            cb_season.Items.Add(ep.SeasonNumber)
                            lastSeason = ep.SeasonNumber
                        End If
                    Next
                End If
            Next
        Else
            ' ListView also raises SelectedIndexChanged when the old row is deselected before a
            ' new one is selected, so this branch runs on a change of selection and the branch
            ' above then fills the panes again.
            Dim fs As New System.IO.FileStream((Application.StartupPath & "\data\themes\error.jpg"), IO.FileMode.Open, IO.FileAccess.Read)
            pb_banner.Image = Image.FromStream(fs)
            fs.Close()
            rtb_serieOverview.Clear()
            cb_season.Items.Clear()
            lv_episodes.Items.Clear()
            rtb_episodeOverview.Clear()

        End If
    End Sub

    Private Sub lv_seriesName_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv_seriesName.MouseDoubleClick
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not (getLvIndex(lv_seriesName) = -1) Then
                If lv_seriesName.Items(selecionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            If Not s.userLink1 = "" Then
                                Try
                                    If s.userLink1.Contains("http://") Or s.userLink1.Contains("https://") Then
                                        Process.Start(s.userLink1)
                                    Else
                                        Process.Start("http://" & s.userLink1)
                                    End If
                                Catch ex As Exception
                                    loadManager.showError(ex.ToString, 1)
                                End Try
                            Else
                                loadManager.showError("Ups", 29)
                            End If
                        End If
                    Next
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub
#End Region

#Region " TV Show combo box "
    ''' <summary>
    ''' Lists the episodes of the season picked in cb_season and sets each row's check box from
    ''' ep.viewed. reloadingChecks is True for the whole refill, so lv_episodes_ItemCheck does not
    ''' treat these programmatic checks as user edits and does not save them.
    ''' </summary>
    Private Sub cb_season_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_season.SelectedIndexChanged
        loadManager.reloadingChecks = True

        lv_episodes.Items.Clear()
        rtb_episodeOverview.Clear()

        Dim seleccionado As Integer = getLvIndex(lv_seriesName)
        If Not (seleccionado = -1) Then

            For Each s As Serie In loadManager.seriesArray
                If s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                    ' i counts the rows added for this season; lv_episodes was cleared above and
                    ' only this loop adds to it, so Items(i) is the row just added.
                    Dim i As Integer = 0


                    For Each ep As Episode In s.Episodes
                        Dim lv_epItem As New ListViewItem
                        ' Season and episode numbers are compared as text, so "1" and "01" count
                        ' as different seasons.
                        If ep.SeasonNumber = cb_season.Text Then
                            lv_epItem.Text = ep.EpisodeNumber
                            lv_epItem.SubItems.Add(ep.FirstAired)
                            lv_epItem.SubItems.Add(ep.EpisodeName)
                            lv_episodes.Items.Add(lv_epItem)

                            If Not ep.EpisodeNumber = "" Then
                                If ep.viewed = True Then
                                    lv_episodes.Items(i).Checked = True
                                Else
                                    lv_episodes.Items(i).Checked = False
                                End If

                            Else
                                MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 66), vbInformation, "Ups")
                            End If
                            i = i + 1
                        End If
                    Next
                End If
            Next
        End If
        ' From here on check changes in lv_episodes count as user edits.
        loadManager.reloadingChecks = False ' exit from reloadingMode
    End Sub
#End Region

#Region " Episodes list view  FOR EPISODES PEOPLE CHECKED 'AS VIEWED' "

    ''' <summary>
    ''' Shows the overview of the episode on the selected row by matching the row text with
    ''' EpisodeNumber within the chosen season; an episode with no overview shows the fixed text
    ''' "Sem Informação", which does not come from the language file.
    ''' </summary>
    Private Sub lv_episodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_episodes.SelectedIndexChanged

        rtb_episodeOverview.Clear()
        Dim seleccionado As Integer = getLvIndex(lv_seriesName)
        If Not seleccionado = -1 Then
            For Each s As Serie In loadManager.seriesArray
                If s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                    For Each ep As Episode In s.Episodes
                        If ep.SeasonNumber = cb_season.Text Then
                            If Not ep.EpisodeNumber = "" Then
                                ' Same rule as ItemCheck: the selected row shows the overview of
                                ' the episode whose number it shows. With nothing selected no
                                ' episode matches.
                                If getLvIndex(lv_episodes) <> -1 AndAlso ep.EpisodeNumber = lv_episodes.Items(getLvIndex(lv_episodes)).Text Then
                                    If Not ep.Overview = "" Then
                                        rtb_episodeOverview.AppendText(ep.Overview)
                                    Else
                                        rtb_episodeOverview.AppendText("Sem Informação")
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Saves a user's check or uncheck: sets viewed on the episode of the chosen season whose
    ''' number is the row text, then writes the whole series through loadManager.writeSerieToXml.
    ''' </summary>
    Private Sub lv_episodes_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lv_episodes.ItemCheck
        ' Skipped while reloadingChecks is True, which cb_season_SelectedIndexChanged sets while
        ' it fills the rows.
        If loadManager.reloadingChecks = False Then ' If it is True then it must be reloading the checks
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            ' if reloadingChecks = true when the itemi got checked then it is reloading tvshows listview so the episodes checked as "Watched" will be unmarked
            If Not seleccionado = -1 Then
                ' selectedSerie starts as an empty Serie, so the loop below changes nothing if no
                ' name matches.
                Dim selectedSerie As New Serie
                For Each s As Serie In loadManager.seriesArray
                    ' SelectedItems.Item(0) is the same row whose index getLvIndex returned above.
                    If s.SeriesName = lv_seriesName.SelectedItems.Item(0).Text Then
                        selectedSerie = s
                    End If
                Next

                For Each ep As Episode In selectedSerie.Episodes

                    If ep.SeasonNumber = cb_season.Text Then
                        If Not ep.EpisodeNumber = "" Then
                            ' The row shows its episode's number, so a season may start anywhere
                            ' and have gaps.
                            If ep.EpisodeNumber = lv_episodes.Items(e.Index).Text Then
                                ' ItemCheck fires before the item's Checked value changes, so the
                                ' new state has to be read from e.NewValue rather than from the
                                ' row.
                                If e.NewValue = CheckState.Checked Then
                                    ep.viewed = True
                                Else
                                    ep.viewed = False
                                End If
                            End If
                        End If
                    End If
                Next
                loadManager.writeSerieToXml(selectedSerie)
            End If
        End If
    End Sub
#End Region

#End Region

#Region " Picture:Search Season  AND MARK FROM DB  "
    Private Sub pb_16_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_16.MouseDown
        sender.size = New Size(15, 15)
        Dim seleccionado As Integer = getLvIndex(lv_seriesName)
        If Not seleccionado = -1 Then
            If Not lv_seriesName.Items(seleccionado).Text = "" Then
                If Not cb_searchSub.SelectedIndex = -1 Then
                    Dim lines() As String = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 3).Split(";")
                    ' The name is inserted exactly as shown in the list, without URL encoding, and
                    ' the part before the first "*" is not used here.
                    Dim url As String = lines(cb_searchSub.SelectedIndex).Split("*")(1).Replace("$", lv_seriesName.Items(seleccionado).Text)
                    Try
                        ' Process.Start with a URL hands it to the shell, which opens the default
                        ' browser; a failure is reported with code 1.
                        Process.Start(url)
                    Catch ex As Exception
                        loadManager.showError(ex.ToString, 1)
                    End Try
                End If
            End If
        Else
            loadManager.showError("Ups", 25)
        End If
    End Sub
#End Region

#Region " Pictures: Select the last and the next episode seen "

#Region " Picture: Select Last Episode Watched "
    ''' <summary>
    ''' Marks every episode of the chosen season as watched in memory and checks its row.
    ''' </summary>
    Private Sub pb_17_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_17.MouseDown

        sender.size = New Size(10, 10)

        ' por o ultimo visto visto
        Dim seleccionado As Integer = getLvIndex(lv_seriesName)
        ' lv_episodes has rows only while a series is selected, because the deselect branch of
        ' lv_seriesName_SelectedIndexChanged clears it, so seleccionado is not tested for -1 here.
        If Not (lv_episodes.Items.Count = 0) Then
            If (Not lv_seriesName.Items(seleccionado).Text = "") And (Not cb_season.Text = "") Then
                For Each s As Serie In loadManager.seriesArray
                    If s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                        For Each ep As Episode In s.Episodes
                            If ep.SeasonNumber = cb_season.Text Then
                                If Not ep.EpisodeNumber = "" Then
                                    ep.viewed = True
                                    ' reloadingChecks is False by now, so setting Checked here
                                    ' also raises lv_episodes_ItemCheck, which writes the series
                                    ' as well. The row is the one showing this episode number.
                                    lv_episodes.FindItemWithText(ep.EpisodeNumber, False, 0, False).Checked = True
                                End If
                            End If
                            loadManager.writeSerieToXml(s)
                        Next
                    End If
                Next
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub
#End Region

#Region " Picture: Select Next Episode "
    ''' <summary>
    ''' The reverse of pb_17: unmarks every episode of the chosen season and unchecks its row, which
    ''' again raises lv_episodes_ItemCheck and saves the series.
    ''' </summary>
    Private Sub pb_18_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_18.MouseDown

        sender.size = New Size(10, 10)

        Dim seleccionado As Integer = getLvIndex(lv_seriesName)
        If Not (lv_episodes.Items.Count = 0) Then
            If (Not lv_seriesName.Items(seleccionado).Text = "") And (Not cb_season.Text = "") Then
                For Each s As Serie In loadManager.seriesArray
                    If s.SeriesName = lv_seriesName.Items(seleccionado).Text Then
                        For Each ep As Episode In s.Episodes
                            If ep.SeasonNumber = cb_season.Text Then
                                If Not ep.EpisodeNumber = "" Then
                                    ep.viewed = False
                                    ' FindItemWithText with isPrefixSearch False matches the whole
                                    ' row text, starting at the first row, so "1" does not match a
                                    ' row showing "10".
                                    lv_episodes.FindItemWithText(ep.EpisodeNumber, False, 0, False).Checked = False
                                End If
                            End If
                            loadManager.writeSerieToXml(s)
                        Next
                    End If
                Next
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub
#End Region

#Region " Picture: deselect all episodes "
    ''' <summary>
    ''' Advances the series by one: the first unwatched episode in list order, in any season,
    ''' becomes watched, the series is written and reloadArray refreshes the Last seen and Next
    ''' columns. ms_Inc_Click does the same from the right-click menu.
    ''' </summary>
    Private Sub pb_19_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_19.MouseDown
        If Not (loadManager.seriesArray.Count = 0) Then

            sender.size = New Size(10, 10)
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            If Not seleccionado = -1 Then
                If Not lv_seriesName.FocusedItem.Text = "" Then
                    If lv_seriesName.Items(seleccionado).Selected Then

                        For Each s As Serie In loadManager.seriesArray
                            If lv_seriesName.FocusedItem.Text = s.SeriesName Then
                                For Each ep As Episode In s.Episodes
                                    If ep.viewed = False Then
                                        ep.viewed = True
                                        Exit For
                                    End If
                                Next
                                ' Written once per matching series after the inner loop, so one
                                ' click changes at most one episode per series.
                                loadManager.writeSerieToXml(s)
                            End If
                        Next
                        loadManager.reloadArray()
                    End If
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the normal 25x25 back when the button is released, in addition to pb_17_SizeChanged
    ''' doing so after its pause.
    ''' </summary>
    Private Sub pb_19_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb_19.MouseUp
        sender.size = New Size(25, 25)
    End Sub

#End Region

#End Region

#Region " Open Website link if the link exists "
    ''' <summary>
    ''' Opens the IMDb title page for the selected series when it has an IMDB_ID; with no id nothing
    ''' happens. Any failure in the lookup or in starting the browser is reported with code 1.
    ''' </summary>
    Private Sub lab_imdbLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lab_IMDB.LinkClicked

        If Not (loadManager.seriesArray.Count = 0) Then

            Try
                Dim seleccionado As Integer = getLvIndex(lv_seriesName)
                If Not seleccionado = -1 Then
                    If lv_seriesName.Items(seleccionado).Selected Then
                        For Each s As Serie In loadManager.seriesArray
                            If (lv_seriesName.Items(seleccionado).Text = s.SeriesName) And (Not s.IMDB_ID = "") Then
                                Process.Start("http://www.imdb.com/title/" & s.IMDB_ID)
                            End If
                        Next
                    End If
                Else
                    loadManager.showError("Ups", 25)
                End If

            Catch ex As Exception
                loadManager.showError(ex.ToString, 1)
            End Try

        End If
    End Sub
#End Region

#Region " Textbox:[tb_filter] "
    ''' <summary>
    ''' Rebuilds lv_seriesName from seriesArray, keeping series whose name contains the filter text,
    ''' ignoring case, and whose arquived text matches the current view. Clearing the box hands the
    ''' list back to reloadArray. Example: "ar" keeps "Carpet" and "ARC" but not "Rac".
    ''' </summary>
    Private Sub tb_filter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_filter.TextChanged

        If Not (loadManager.seriesArray.Count = 0) Then
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            If Not tb_filter.Text = "" Then
                lv_seriesName.Items.Clear()

                For Each tvSerie As Serie In loadManager.seriesArray

                    If tvSerie.SeriesName.ToLower.Contains(tb_filter.Text.ToLower) Then
                        Dim nIt As New ListViewItem

                        nIt.Text = tvSerie.SeriesName
                        ' The row's columns are the name, lastSeen, getNextEpisode and the air
                        ' day, all computed afresh for each row.
                        nIt.SubItems.Add(lastSeen(tvSerie)) ' Last seen
                        nIt.SubItems.Add(getNextEpisode(tvSerie).ToString) ' Next episode  PODE N SER A ANTERIOR
                        nIt.SubItems.Add(tvSerie.Airs_DayOfWeek) ' Episode Day
                        ' "Ended" is shown red, any other non-empty status green, and an empty
                        ' status in SystemColors.Control.
                        If Not tvSerie.Status = "" Then
                            If tvSerie.Status = "Ended" Then
                                nIt.ForeColor = Color.Red
                            Else
                                nIt.ForeColor = Color.Green
                            End If
                        Else
                            nIt.ForeColor = SystemColors.Control
                        End If


                        ' At most one of these holds, so a row is added once; a series whose
                        ' arquived text is neither "True" nor "False" never appears in filter
                        ' results.
                        If tvSerie.arquived = "True" And varSeeArq = True Then lv_seriesName.Items.Add(nIt)
                        If tvSerie.arquived = "False" And varSeeArq = False Then lv_seriesName.Items.Add(nIt)

                    End If

                Next
            Else
                loadManager.reloadArray()
            End If
        End If
    End Sub
#End Region

#Region " Listview - Set minumum items sizes "
    ''' <summary>
    ''' Keeps the series columns in set ranges: column 0 at least 210, columns 1 and 2 within 140 to
    ''' 160 and column 3 within 90 to 110. A width out of range jumps to the lower bound, not the
    ''' nearest one: dragging column 1 to 170 gives 140. Setting Width raises this event again, but
    ''' the new width is in range, so it stops there.
    ''' </summary>
    Private Sub lv_seriesName_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lv_seriesName.ColumnWidthChanged

        Select Case e.ColumnIndex
            Case 0
                If lv_seriesName.Columns(0).Width < 210 Then lv_seriesName.Columns(0).Width = 210
            Case 1
                If (lv_seriesName.Columns(1).Width < 140) Or (lv_seriesName.Columns(1).Width > 160) Then lv_seriesName.Columns(1).Width = 140
            Case 2
                If (lv_seriesName.Columns(2).Width < 140) Or (lv_seriesName.Columns(2).Width > 160) Then lv_seriesName.Columns(2).Width = 140
            Case 3
                If (lv_seriesName.Columns(3).Width < 90) Or (lv_seriesName.Columns(3).Width > 110) Then lv_seriesName.Columns(3).Width = 90
        End Select

    End Sub

    ''' <summary>
    ''' The same rule for the episode columns: number 50 to 70, date 80 to 90, name at least 405,
    ''' with out-of-range widths set to the lower bound.
    ''' </summary>
    Private Sub lv_episodes_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lv_episodes.ColumnWidthChanged

        Select Case e.ColumnIndex
            Case 0
                If (lv_episodes.Columns(0).Width < 50) Or (lv_episodes.Columns(0).Width > 70) Then lv_episodes.Columns(0).Width = 50
            Case 1
                If (lv_episodes.Columns(1).Width < 80) Or (lv_episodes.Columns(1).Width > 90) Then lv_episodes.Columns(1).Width = 80
            Case 2
                If (lv_episodes.Columns(2).Width < 405) Then lv_episodes.Columns(2).Width = 405
        End Select

    End Sub
#End Region

#Region " Verify LisView is selected "
    ''' <summary>
    ''' lv has no declared type, so it is an Object and the calls below are late-bound; any object
    ''' with SelectedItems works. Returns the Index of the first selected row, or -1 when none is
    ''' selected, so with several rows selected only the first counts.
    ''' </summary>
    Public Function getLvIndex(ByVal lv) As Integer

        Dim indice As Integer = -1
        If lv.SelectedItems.Count > 0 Then
            Return lv.selecteditems(0).index
        Else
            Return indice
        End If

    End Function
#End Region

#Region " replaceDate function [replaceDate(date) ]"
    ''' <summary>
    ''' In a .NET custom format "/" stands for the current culture's date separator, so the
    ''' formatted text may hold "/", "-" or "."; removing all three leaves the eight digits
    ''' yyyyMMdd. As an Integer this fits easily and orders the same way as the dates, which callers
    ''' rely on when comparing with FirstAired.
    ''' </summary>
    Public Function replaceDate(ByVal data As Date) As Integer 'YYYYMMDD
        Dim noData As String = Format(data, "yyyy/MM/dd")
        If noData.Contains("-") Then noData = noData.Replace("-", "")
        If noData.Contains("/") Then noData = noData.Replace("/", "")
        If noData.Contains(".") Then noData = noData.Replace(".", "")
        Return CInt(noData)
    End Function
#End Region

#Region " Episodes Statistic function [getNextEpisode(serie),lastSeen(serie)] "
    ''' <summary>
    ''' Returns "&lt;FirstAired&gt;    s&lt;season&gt; e&lt;episode&gt;" for the first episode in
    ''' list order whose air date is today or later, or exactly yesterday; this is the earliest such
    ''' episode only if Episodes is in airing order. Undated episodes are passed over and "" comes
    ''' back when nothing qualifies. If the first qualifying episode has an empty number, the search
    ''' still stops and "" is returned.
    ''' </summary>
    Public Function getNextEpisode(ByVal serie As Serie) As String
        Dim _out As String = ""
        For Each Ep As Episode In serie.Episodes
            If Not Ep.FirstAired = "" Then
                If replaceDate(Now) <= CInt(Ep.FirstAired.Replace("-", "")) Or replaceDate(DateAdd(DateInterval.Day, -1, Now)) = CInt(Ep.FirstAired.Replace("-", "")) Then
                    If Not Ep.EpisodeNumber = "" Then _out = Ep.FirstAired & "    s" & Ep.SeasonNumber & " e" & Ep.EpisodeNumber
                    Exit For
                End If
            End If
        Next
        Return _out
    End Function

    ''' <summary>
    ''' Like getNextEpisode but with an exact match on today or yesterday, returning only the
    ''' FirstAired text of the first such episode, or "" if none.
    ''' </summary>
    Public Function getNextEpisodeDateOnly(ByVal serie As Serie) As String
        Dim _out As String = ""
        For Each Ep As Episode In serie.Episodes

            If Not Ep.FirstAired = "" Then
                If replaceDate(Now) = CInt(Ep.FirstAired.Replace("-", "")) Or replaceDate(DateAdd(DateInterval.Day, -1, Now)) = CInt(Ep.FirstAired.Replace("-", "")) Then
                    _out = Ep.FirstAired
                    Exit For
                End If
            End If

        Next
        Return _out
    End Function

    ''' <summary>
    ''' Walks the episodes keeping the previous one in _out and, at the first unwatched episode,
    ''' returns that previous one as "&lt;FirstAired&gt;&lt;tab&gt;    s&lt;season&gt;
    ''' e&lt;episode&gt;". Example: e1 and e2 watched and e3 not returns e2. A first episode without
    ''' a number gives "" at once, and an empty episode list shows a message and gives "".
    ''' </summary>
    Public Function lastSeen(ByVal serie As Serie) As String
        Dim _out As New Episode
        If Not serie.Episodes.Count = 0 Then
            _out = serie.Episodes.Item(0)
            If Not _out.EpisodeNumber = "" Then
                For Each ep As Episode In serie.Episodes
                    If ep.viewed = False Then
                        Return _out.FirstAired & vbTab & "    s" & _out.SeasonNumber & " e" & _out.EpisodeNumber
                    End If
                    _out = ep
                Next
            End If
        Else
            ' This message is fixed English text, not a line of the language file, and it appears
            ' on each call, so a series with no episodes can raise it every time its row is built.
            MsgBox("Corrupted series file. Please try to remove the serie: " & serie.SeriesName & vbNewLine & "If you can't remove it on the program navigate into the series directory in the application directory" & vbNewLine & "and remove manually the directoy named: " & serie.idSerie & vbNewLine & "Example: c:\Program Files\Series Organizer\series\" & serie.idSerie)
        End If
        Return ""
    End Function
#End Region

#Region " Picture Box size changed "
    ''' <summary>
    ''' Restores the normal 40x40 after a press: MouseDown handlers shrink their button to 20x20,
    ''' and only that exact size is undone here after a 100 ms pause on the UI thread. Setting the
    ''' size raises SizeChanged again, but 40x40 fails the test, so there is no loop.
    ''' </summary>
    Private Sub pb_3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_0.SizeChanged, pb_1.SizeChanged, pb_2.SizeChanged, pb_3.SizeChanged, pb_4.SizeChanged, pb_5.SizeChanged, pb_6.SizeChanged, pb_7.SizeChanged, pb_8.SizeChanged, pb_9.SizeChanged, pb_10.SizeChanged, pb_11.SizeChanged, pb_12.SizeChanged
        If sender.size = New Size(20, 20) Then
            Thread.Sleep(100)
            sender.size = New Size(40, 40)
        End If
    End Sub
    ''' <summary>
    ''' The same press effect for the smaller buttons pb_13 to pb_16: 15x15 goes back to 30x30.
    ''' </summary>
    Private Sub pb_13_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_13.SizeChanged, pb_14.SizeChanged, pb_15.SizeChanged, pb_16.SizeChanged
        If sender.size = New Size(15, 15) Then
            Thread.Sleep(100)
            sender.size = New Size(30, 30)
        End If
    End Sub

    ''' <summary>
    ''' And for pb_17 to pb_19: 10x10 goes back to 25x25.
    ''' </summary>
    Private Sub pb_17_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb_17.SizeChanged, pb_18.SizeChanged, pb_19.SizeChanged
        If sender.size = New Size(10, 10) Then
            Thread.Sleep(100)
            sender.size = New Size(25, 25)
        End If
    End Sub
#End Region

#Region " Notify tray "
    ''' <summary>
    ''' Minimizing hides the window and its taskbar button and shows the tray icon;
    ''' tray_so_MouseDoubleClick and trayMenu0_Click bring it back.
    ''' </summary>
    Private Sub frm_main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Visible = False
            Me.ShowInTaskbar = False
            tray_so.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the window from the tray with the same three steps as tray_so_MouseDoubleClick.
    ''' </summary>
    Sub trayMenu0_Click(ByVal sender As System.Windows.Forms.ToolStripMenuItem, ByVal e As System.EventArgs)
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
    End Sub

    ''' <summary>
    ''' Tray version of pb_4: the same first-unwatched-episode search fills frm_nextEpisodes,
    ''' clearing only its items first.
    ''' </summary>
    Sub trayMenu1_Click(ByVal sender As System.Windows.Forms.ToolStripMenuItem, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            frm_nextEpisodes.lv_nextEpisodes.Items.Clear()
            sender.Size = New Size(20, 20)
            Dim nextday As Date = DateAdd(DateInterval.Day, 1, Now)
            Dim lvi As ListViewItem
            For Each s As Serie In loadManager.seriesArray
                If s.arquived = "False" Then
                    For Each ep As Episode In s.Episodes
                        If ep.viewed = False Then
                            If Not ep.FirstAired = "" Then
                                If CInt(ep.FirstAired.Replace("-", "")) < replaceDate(nextday) Then ' menor q amanha
                                    lvi = frm_nextEpisodes.lv_nextEpisodes.Items.Add(s.SeriesName) ' Add the Serie Name
                                    lvi.SubItems.Add(ep.SeasonNumber) ' Add the Season
                                    lvi.SubItems.Add(ep.EpisodeNumber) ' and the episode
                                    lvi.SubItems.Add(ep.FirstAired) ' and when it was aired
                                    lvi.SubItems.Add(s.Airs_DayOfWeek) ' Add day of the week
                                End If
                            End If
                            Exit For
                        End If
                    Next
                End If
            Next

        End If
        frm_nextEpisodes.ShowDialog()
    End Sub

    Sub trayMenu2_Click(ByVal sender As System.Windows.Forms.ToolStripMenuItem, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub tray_so_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tray_so.MouseDoubleClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
    End Sub
#End Region

#Region " Timers [Notification, Update] "

#Region " Notification timer "
    ''' <summary>
    ''' Counts ticks of tmr_notify before the first hour check of a day; checking starts when it
    ''' reaches 58, and it is reset to 1 after a check in the configured hour.
    ''' </summary>
    Dim notifyCount As Integer = 1
    ''' <summary>
    ''' Date of the last notification as yyyyMMdd digits; "0" lets the first day pass the t &gt;
    ''' lastNotify test.
    ''' </summary>
    Dim lastNotify As String = "0"
    ''' <summary>
    ''' True while the airing-today message box is open, so neither timer starts work until the user
    ''' closes it.
    ''' </summary>
    Dim notifying As Boolean = False

    Private Sub tmr_notify_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_notify.Tick
        If loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")(0) = "True" And Not notifying And Not updating Then
            Dim t As Integer = replaceDate(Now)
            If t > CInt(lastNotify) Then
                If notifyCount = 58 Then
                    Dim midnightHour, airingToday As String
                    ' "%H" gives the hour 0 to 23 without a leading zero, so the configured hour
                    ' must be written the same way: "9" matches nine o'clock, "09" never does.
                    ' During hour 0 both "0" and "24" in the config match.
                    midnightHour = Format(Now, "%H")
                    If midnightHour = "0" Then
                        midnightHour = "24"
                    Else
                        midnightHour = ""
                    End If

                    If (Format(Now, "%H").ToString = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")(1).ToString) Or midnightHour = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 8).Split(";")(1).ToString Then
                        airingToday = ""
                        ' Each series is named at most once, through the Exit For after its first
                        ' episode dated today.
                        For Each s As Serie In loadManager.seriesArray
                            For Each ep As Episode In s.Episodes
                                If Not ep.FirstAired = "" Then
                                    If (CInt(ep.FirstAired.Replace("-", "")) = replaceDate(Now)) Then
                                        airingToday = airingToday & s.SeriesName & Environment.NewLine
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                        If Not airingToday = "" Then
                            ' MsgBox is modal but timers keep ticking in its message loop; the
                            ' flag stops a second message and holds off tmr_update until it is
                            ' closed.
                            notifying = True
                            MsgBox(airingToday, MsgBoxStyle.Information, loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 61))
                            notifying = False
                        End If

                        ' These run even when no series airs today, so the day counts as handled;
                        ' lastNotify becomes today's yyyyMMdd and t > CInt(lastNotify) stays false
                        ' until the date changes.
                        notifyCount = 1
                        lastNotify = replaceDate(Now)
                    End If
                Else
                    notifyCount = notifyCount + 1
                End If
            End If
        End If
    End Sub

#End Region

#Region " Update [update Timer] "
    ' minutos vao assim 00(notifyCount=1) 01(notifyCount=2) 02(notifyCount=3) 03(notifyCount=4) 04(notifyCount=5) ... 58(notifyCount=59) '  59(notyfyCount=60) '
    Dim updateCount As Integer = 1
    ''' <summary>
    ''' Date of the last automatic update as yyyyMMdd digits; "0" lets the first day pass.
    ''' </summary>
    Dim lastUpdate As String = "0"
    ''' <summary>
    ''' True while updateSeries runs from the timer; updateSeries can open a modal dialog during
    ''' which both timers still tick, and this flag keeps them from starting anything then.
    ''' </summary>
    Dim updating As Boolean = False

    Private Sub tmr_update_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr_update.Tick

        If Not (notifying) And Not (updating) Then
            If (loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7).Split(";")(0) = "True") Then
                Dim t As Integer = replaceDate(Now)
                If t > CInt(lastUpdate) Then
                    If updateCount = 1 Then
                        If (Format(Now, "%H").ToString = loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 7).Split(";")(1).ToString) Then
                            updating = True
                            updateSeries()
                            updateCount = 1
                            lastUpdate = replaceDate(Now)
                            updating = False
                        End If
                    Else
                        updateCount = updateCount + 1
                    End If
                End If
            End If
        End If

    End Sub
#End Region

#End Region

#Region " Picture: LINKS From TvShowsListView "
    Public Sub ms_Link1_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not (getLvIndex(lv_seriesName) = -1) Then
                If lv_seriesName.Items(selecionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            If Not s.userLink1 = "" Then
                                Try
                                    If s.userLink1.Contains("http://") Or s.userLink1.Contains("https://") Then
                                        Process.Start(s.userLink1)
                                    Else
                                        Process.Start("http://" & s.userLink1)
                                    End If
                                Catch ex As Exception
                                    loadManager.showError(ex.ToString, 1)
                                End Try
                            Else
                                loadManager.showError("Ups", 29)
                            End If
                        End If
                    Next
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    Public Sub ms_Link1_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim resp As String
            If Not lv_seriesName.FocusedItem.Text = "" Then
                Dim selecionado As Integer = getLvIndex(lv_seriesName)
                If Not selecionado = -1 Then
                    If lv_seriesName.Items(selecionado).Selected Then
                        For Each s As Serie In loadManager.seriesArray
                            If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                                resp = InputBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 30), "Link1", s.userLink1)
                                If (resp = "") And (s.userLink1 = "") Then
                                    loadManager.showError("Ups", 29)
                                Else
                                    If Not resp = "" Then
                                        ' IIf evaluates both of its branches before choosing,
                                        ' which is harmless here since both are plain strings.
                                        s.userLink1 = IIf(resp.Contains("http://") Or resp.Contains("https://"), resp, "http://" & resp)
                                        loadManager.writeSerieToXml(s)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as ms_Link1_Go_Click, for userLink2.
    ''' </summary>
    Public Sub ms_Link2_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not (getLvIndex(lv_seriesName) = -1) Then
                If lv_seriesName.Items(selecionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            If Not s.userLink2 = "" Then
                                Try
                                    If s.userLink2.Contains("http://") Or s.userLink2.Contains("https://") Then
                                        Process.Start(s.userLink2)
                                    Else
                                        Process.Start("http://" & s.userLink2)
                                    End If
                                Catch ex As Exception
                                    loadManager.showError(ex.ToString, 1)
                                End Try
                            Else
                                loadManager.showError("Ups", 29)
                            End If
                        End If
                    Next
                End If
            Else
                loadManager.showError("Ups", 25)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same as ms_Link1_Edit_Click for userLink2, with title "Link2"; this one does not look at
    ''' FocusedItem first.
    ''' </summary>
    Public Sub ms_Link2_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim resp As String
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not selecionado = -1 Then
                If lv_seriesName.Items(selecionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            resp = InputBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 30), "Link2", s.userLink2)
                            If (resp = "") And s.userLink2 = "" Then
                                loadManager.showError("Ups", 29)
                            Else
                                If Not resp = "" Then
                                    s.userLink2 = IIf(resp.Contains("http://") Or resp.Contains("https://"), resp, "http://" & resp)
                                    loadManager.writeSerieToXml(s)
                                End If
                            End If
                        End If
                    Next
                End If
            Else
                loadManager.showError("Ups", 25)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same as ms_Link1_Go_Click, for userLink3.
    ''' </summary>
    Public Sub ms_Link3_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not (getLvIndex(lv_seriesName) = -1) Then
                If lv_seriesName.Items(selecionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            If Not s.userLink3 = "" Then
                                Try
                                    If s.userLink3.Contains("http://") Or s.userLink3.Contains("https://") Then
                                        Process.Start(s.userLink3)
                                    Else
                                        Process.Start("http://" & s.userLink3)
                                    End If
                                Catch ex As Exception
                                    loadManager.showError(ex.ToString, 1)
                                End Try
                            Else
                                loadManager.showError("Ups", 29)
                            End If
                        End If
                    Next
                End If
            Else
                loadManager.showError("Ups", 25)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same as ms_Link1_Edit_Click for userLink3, with title "Link3".
    ''' </summary>
    Public Sub ms_Link3_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim resp As String
            Dim selecionado As Integer = getLvIndex(lv_seriesName)
            If Not selecionado = -1 Then
                If lv_seriesName.Items(selecionado).Selected Then
                    For Each s As Serie In loadManager.seriesArray
                        If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                            resp = InputBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 30), "Link3", s.userLink3)
                            If (resp = "") And (s.userLink3 = "") Then
                                loadManager.showError("Ups", 29)
                            Else
                                If Not resp = "" Then
                                    s.userLink3 = IIf(resp.Contains("http://") Or resp.Contains("https://"), resp, "http://" & resp)
                                    loadManager.writeSerieToXml(s)
                                End If
                            End If
                        End If
                    Next

                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub
#End Region

#Region " lv_SeriesName mouse click "
    Private Sub lv_seriesName_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv_seriesName.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim SerName As String = ""
            ' The menu is emptied on every right click, even when nothing is selected, so old
            ' entries never show for a different series.
            ms_Links.Items.Clear()
            If Not (loadManager.seriesArray.Count = 0) Then
                Dim selecionado As Integer = getLvIndex(lv_seriesName)
                If Not selecionado = -1 Then
                    If lv_seriesName.Items(selecionado).Selected Then
                        Dim link1 As String = ""
                        Dim link2 As String = ""
                        Dim link3 As String = ""
                        For Each s As Serie In loadManager.seriesArray
                            If s.SeriesName = lv_seriesName.Items(selecionado).Text Then
                                link1 = s.userLink1
                                link2 = s.userLink2
                                link3 = s.userLink3
                                SerName = s.SeriesName
                            End If
                        Next

                        Dim ms0 As New ToolStripMenuItem(SerName)
                        ms_Links.Items.Add(ms0)
                        Dim ms011 As New ToolStripMenuItem("=======")
                        ms_Links.Items.Add(ms011)

                        Dim ms01 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 54))
                        ms_Links.Items.Add(ms01)
                        AddHandler ms01.Click, AddressOf ms_Inc_Click
                        Dim ms08 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 75))
                        ms_Links.Items.Add(ms08)
                        AddHandler ms08.Click, AddressOf ms_mark_Click

                        Dim lk1 As New ToolStripMenuItem("Link 1")
                        Dim ms1 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 9) & " > " & link1)
                        Dim ms4 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 12))
                        ms_Links.Items.Add(lk1)
                        lk1.DropDownItems.Add(ms1)
                        lk1.DropDownItems.Add(ms4)

                        Dim lk2 As New ToolStripMenuItem("Link 2")
                        Dim ms2 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 10) & " > " & link2)
                        Dim ms5 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 13))
                        ms_Links.Items.Add(lk2)
                        lk2.DropDownItems.Add(ms2)
                        lk2.DropDownItems.Add(ms5)

                        Dim lk3 As New ToolStripMenuItem("Link 3")
                        Dim ms3 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 11) & " > " & link3)
                        Dim ms6 As New ToolStripMenuItem(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 14))
                        ms_Links.Items.Add(lk3)
                        lk3.DropDownItems.Add(ms3)
                        lk3.DropDownItems.Add(ms6)

                        ' This Show overload takes a position relative to lv_seriesName, so
                        ' e.Location can be passed as it is.
                        ms_Links.Show(lv_seriesName, e.Location)

                        AddHandler ms1.Click, AddressOf ms_Link1_Go_Click
                        AddHandler ms4.Click, AddressOf ms_Link1_Edit_Click

                        AddHandler ms2.Click, AddressOf ms_Link2_Go_Click
                        AddHandler ms5.Click, AddressOf ms_Link2_Edit_Click

                        AddHandler ms3.Click, AddressOf ms_Link3_Go_Click
                        AddHandler ms6.Click, AddressOf ms_Link3_Edit_Click
                    End If
                Else
                    loadManager.showError("Ups", 25)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as pb_19_MouseDown, reached from the right-click menu: marks the first unwatched
    ''' episode of the focused series watched, saves it and reloads the list.
    ''' </summary>
    Private Sub ms_Inc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' por o ultimo visto visto
        If Not (loadManager.seriesArray.Count = 0) Then
            Dim seleccionado As Integer = getLvIndex(lv_seriesName)
            If Not (seleccionado = -1) Then

                If (Not lv_seriesName.FocusedItem.Text = "") Then
                    If (lv_seriesName.Items(seleccionado).Selected) Then

                        For Each s As Serie In loadManager.seriesArray
                            If lv_seriesName.FocusedItem.Text = s.SeriesName Then
                                For Each ep As Episode In s.Episodes
                                    If ep.viewed = False Then
                                        ep.viewed = True
                                        Exit For
                                    End If
                                Next
                                loadManager.writeSerieToXml(s)
                            End If
                        Next
                        loadManager.reloadArray()
                    End If
                End If
            Else
                loadManager.showError("Ups", 25)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens frm_markSeries modally without the selection checks pb_13 makes; the menu item that
    ''' leads here is only built while a series row is selected.
    ''' </summary>
    Private Sub ms_mark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frm_markSeries.ShowDialog()
    End Sub
#End Region

End Class
