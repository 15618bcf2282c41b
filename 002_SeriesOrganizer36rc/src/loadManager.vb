' Loads the user's tracked series from per-series XML files under data\series on a background
' worker, checks them against TheTVDB on a second worker, and fills the main window's series list
' from the loaded array. Both workers report progress to this form's label and bar, and their
' completion handlers set DialogResult so the modal ShowDialog in reloadArray returns only after
' seriesArray is filled. saveSerie downloads a series' full XML and banner, carries over the
' user's archive flag, links and viewed marks, and hands the result to writeSerieToXml, whose
' element names are the ones the load worker reads back. Shared helpers read and replace single
' lines of the config and language files, log and show numbered errors, and apply a theme to the
' other windows.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Net

''' <summary>
''' A modal window holding the loading caption, percentage label and progress bar that both
''' background workers report to.
''' </summary>
Public Class loadManager
    ''' <summary>
    ''' Holds one Serie per stored series file; the load worker fills it, reloadArray turns it into
    ''' list rows, and the update worker walks it to check each series online.
    ''' </summary>
    Public seriesArray As New ArrayList
    ''' <summary>
    ''' These three keep the arguments of the most recent saveSerie call; saveSerie itself works
    ''' from its parameters, which share their names.
    ''' </summary>
    Dim serieid As Integer
    Dim serieToUpdate As New Serie
    Dim save As Boolean
    Public reloadingChecks As Boolean = True

    Private Sub loadManager_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub


    Public Sub reloadArray()

        ' Clearing the filter leaves its Text empty, so the block below runs and the list is
        ' rebuilt from every loaded series with no filter applied.
        frm_main.tb_filter.Clear()

        If frm_main.tb_filter.Text = "" Then

            lab_loadText.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 31)
            ' Emptying the array before the worker starts keeps a reload from adding each series a
            ' second time.
            seriesArray.Clear()
            bWorker_updatingArray.RunWorkerAsync()

            If Me.Visible Then
                Me.Visible = False
            Else
                ' ShowDialog blocks until the load worker's completed handler sets DialogResult,
                ' so the loop below sees the fully loaded and sorted array.
                Me.ShowDialog()
            End If

            ' Every view that shows data of a selected series is cleared, since the rows are
            ' rebuilt and no series stays selected.
            frm_main.lv_seriesName.Items.Clear()
            frm_main.cb_season.Items.Clear()
            frm_main.tb_filter.Clear()
            frm_main.rtb_serieOverview.Clear()
            frm_main.rtb_episodeOverview.Clear()
            frm_main.lv_episodes.Items.Clear()

            For Each serie As Serie In seriesArray


                Dim lvItem As New ListViewItem

                lvItem.Text = serie.SeriesName

                ' Color comes from Status: Ended shows red, any other non-empty status green, and
                ' an empty status the system control color.
                If serie.Status <> "" Then
                    If serie.Status = "Ended" Then
                        lvItem.ForeColor = Color.Red
                    Else
                        lvItem.ForeColor = Color.Green
                    End If
                Else
                    lvItem.ForeColor = SystemColors.Control
                End If

                Dim lastseen As String = frm_main.lastSeen(serie)

                If lastseen <> "" Then

                    lvItem.SubItems.Add(lastseen)

                Else
                    lvItem.SubItems.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 83))
                End If

                Dim nextEpisode As String = frm_main.getNextEpisode(serie)

                If nextEpisode <> "" Then
                    lvItem.SubItems.Add(nextEpisode)
                Else
                    lvItem.SubItems.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 72))
                End If

                ' Orange overrides the status color when the next episode's date, with its dashes
                ' removed, equals today's or yesterday's date as formatted by replaceDate; any
                ' other date keeps the color chosen above.
                If frm_main.replaceDate(Now).ToString = frm_main.getNextEpisodeDateOnly(serie).Replace("-", "") Or frm_main.replaceDate(DateAdd(DateInterval.Day, -1, Now)).ToString = frm_main.getNextEpisodeDateOnly(serie).Replace("-", "") Then

                    lvItem.ForeColor = Color.Orange

                End If

                lvItem.SubItems.Add(serie.Airs_DayOfWeek)

                ' Only series whose arquived text matches the current view are listed: "True" when
                ' archived series are shown, "False" otherwise; any other value, including an
                ' empty one, appears in neither view.
                If frm_main.varSeeArq = True And serie.arquived = "True" Then

                    frm_main.lv_seriesName.Items.Add(lvItem)

                End If

                If frm_main.varSeeArq = False And serie.arquived = "False" Then

                    frm_main.lv_seriesName.Items.Add(lvItem)

                End If

            Next


        End If

    End Sub
    ''' <summary>
    ''' Runs on the worker thread and fills seriesArray from disk; it touches no controls, and
    ''' progress reaches the form only through ReportProgress.
    ''' </summary>
    Private Sub bWorker_updatingArray_DoWork(sender As Object, e As DoWorkEventArgs) Handles bWorker_updatingArray.DoWork

        ' The length of the series folder path lets Substring cut each directory down to its own
        ' name, which is also the name of the XML file expected inside it.
        Dim pathSeries As Byte = (Application.StartupPath & "\data\series\").Length
        Dim i As Integer = 0
        Dim directories As String() = Directory.GetDirectories(Application.StartupPath & "\data\series\")

        For Each dir As String In directories

            i += 1
            ' Progress counts every directory, including ones skipped for lacking the XML file;
            ' with 3 directories the values are 33, 67 and 100 once the Double is rounded to
            ' Integer.
            bWorker_updatingArray.ReportProgress((i / directories.Count * 100))

            ' Directories without a <name>\<name>.xml file are skipped and add nothing to the
            ' array.
            If System.IO.File.Exists(dir & "\" & dir.Substring(pathSeries) & ".xml") Then

                Dim UserSerie As New Serie

                Dim reader As XmlReader = XmlReader.Create(dir & "\" & dir.Substring(pathSeries) & ".xml")

                Dim xmlDoc As XElement = XElement.Load(reader)
                With xmlDoc
                    ' Each child of the root is read by name; the names are the ones
                    ' writeSerieToXml writes, so a saved file loads back field for field.
                    For Each Dados In xmlDoc.Elements

                        If Dados.Name.ToString = "Series" Then

                            UserSerie.idSerie = Dados.Elements("id").Value

                            ' Value on a missing element gives Nothing, which VB compares equal to
                            ' "", so the Else branch stores an empty string instead of Nothing;
                            ' the same pattern guards every field below.
                            If Dados.Elements("Airs_DayOfWeek").Value <> "" Then
                                UserSerie.Airs_DayOfWeek = Dados.Elements("Airs_DayOfWeek").Value
                            Else
                                UserSerie.Airs_DayOfWeek = ""
                            End If

                            If Dados.Elements("Airs_Time").Value <> "" Then
                                UserSerie.Airs_Time = Dados.Elements("Airs_Time").Value
                            Else
                                UserSerie.Airs_Time = ""
                            End If

                            If Dados.Elements("Overview").Value <> "" Then
                                UserSerie.Overview = Dados.Elements("Overview").Value
                            Else
                                UserSerie.Overview = ""
                            End If

                            If Dados.Elements("SeriesName").Value <> "" Then
                                UserSerie.SeriesName = Dados.Elements("SeriesName").Value
                            Else
                                UserSerie.SeriesName = ""
                            End If

                            If Dados.Elements("Status").Value <> "" Then
                                UserSerie.Status = Dados.Elements("Status").Value
                            Else
                                UserSerie.Status = ""
                            End If

                            If Dados.Elements("banner").Value <> "" Then
                                UserSerie.banner = Dados.Elements("banner").Value
                            Else
                                UserSerie.banner = ""
                            End If

                            If Dados.Elements("lastupdated").Value <> "" Then
                                UserSerie.lastupdated = Dados.Elements("lastupdated").Value
                            Else
                                UserSerie.lastupdated = ""
                            End If

                            If Dados.Elements("IMDB_ID").Value <> "" Then
                                UserSerie.IMDB_ID = Dados.Elements("IMDB_ID").Value
                            Else
                                UserSerie.IMDB_ID = ""
                            End If

                            If Dados.Elements("arquived").Value <> "" Then
                                UserSerie.arquived = Dados.Elements("arquived").Value
                            Else
                                UserSerie.arquived = ""
                            End If

                            If Dados.Elements("userLink1").Value <> "" Then
                                UserSerie.userLink1 = Dados.Elements("userLink1").Value
                            Else
                                UserSerie.userLink1 = ""
                            End If

                            If Dados.Elements("userLink2").Value <> "" Then
                                UserSerie.userLink2 = Dados.Elements("userLink2").Value
                            Else
                                UserSerie.userLink2 = ""
                            End If

                            If Dados.Elements("userLink3").Value <> "" Then
                                UserSerie.userLink3 = Dados.Elements("userLink3").Value
                            Else
                                UserSerie.userLink3 = ""
                            End If

                        End If

                        ' Season 0 episodes are left out here as in saveSerie, so episode
                        ' positions agree between the two, which saveSerie relies on when it
                        ' copies viewed marks.
                        If Dados.Name.ToString = "Episode" And Dados.Elements("SeasonNumber").Value <> "0" Then
                            Dim UserEpisode As New Episode

                            If Dados.Elements("EpisodeName").Value <> "" Then
                                UserEpisode.EpisodeName = Dados.Elements("EpisodeName").Value
                            Else
                                UserEpisode.EpisodeName = ""
                            End If

                            If Dados.Elements("EpisodeNumber").Value <> "" Then
                                UserEpisode.EpisodeNumber = Dados.Elements("EpisodeNumber").Value
                            Else
                                UserEpisode.EpisodeNumber = ""
                            End If

                            If Dados.Elements("FirstAired").Value <> "" Then
                                UserEpisode.FirstAired = Dados.Elements("FirstAired").Value
                            Else
                                UserEpisode.FirstAired = ""
                            End If

                            If Dados.Elements("Overview").Value <> "" Then
                                UserEpisode.Overview = Dados.Elements("Overview").Value
                            Else
                                UserEpisode.Overview = ""
                            End If

                            If Dados.Elements("SeasonNumber").Value <> "" Then
                                UserEpisode.SeasonNumber = Dados.Elements("SeasonNumber").Value
                            Else
                                UserEpisode.SeasonNumber = ""
                            End If

                            If Dados.Elements("lastupdated").Value <> "" Then
                                UserEpisode.lastupdated = Dados.Elements("lastupdated").Value
                            Else
                                UserEpisode.lastupdated = ""
                            End If


                            If Dados.Elements("viewed").Value <> "" Then
                                UserEpisode.viewed = Dados.Elements("viewed").Value
                            Else
                                UserEpisode.viewed = ""
                            End If

                            UserSerie.Episodes.Add(UserEpisode)

                        End If

                    Next
                End With

                ' The reader is closed only after XElement.Load has consumed the whole file.
                reader.Close()

                seriesArray.Add(UserSerie)

            End If

        Next

        ' The order comes from Serie's own comparison, which ArrayList.Sort uses since no comparer
        ' is passed.
        seriesArray.Sort()

    End Sub
    ''' <summary>
    ''' Runs on the thread that owns the form, so the label and bar can be set directly; Refresh
    ''' repaints the label at once.
    ''' </summary>
    Private Sub bWorker_updatingArray_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bWorker_updatingArray.ProgressChanged

        lab_progress.Text = e.ProgressPercentage
        lab_progress.Refresh()
        pBar_loading.Value = e.ProgressPercentage

    End Sub
    Private Sub bWorker_updatingArray_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bWorker_updatingArray.RunWorkerCompleted

        If e.Cancelled Then

            MsgBox(e.Error.Message)

        ElseIf e.Error IsNot Nothing Then

            MsgBox(e.Error.Message)

        Else

            ' Closing the form on success is what lets the ShowDialog call in reloadArray return.
            ' Setting DialogResult closes it even while another modal window is still the active
            ' one, where Mono ignores a plain Close.
            Me.DialogResult = DialogResult.OK

        End If

    End Sub
    ''' <summary>
    ''' Checks each stored series against TheTVDB and rewrites the ones that changed; cancellation
    ''' is looked at only once, before any request is made.
    ''' </summary>
    Private Sub bWorkwer_savingSerie_DoWork(sender As Object, e As DoWorkEventArgs) Handles bWorkwer_savingSerie.DoWork

        If bWorkwer_savingSerie.CancellationPending Then

            e.Cancel = True

        Else

            Dim anyUpdated As Boolean = False

            ' seri tracks the series being processed, so the Catch below knows which one the
            ' failed request was for.
            Dim seri As New Serie

            Try
                ' The updated-series window is reached on the window's thread, where it is the
                ' instance the theme was applied to.
                Me.Invoke(New MethodInvoker(Sub() frm_updatedSeries.lb_updatedSeries.Items.Clear()))

                ' The Try encloses the whole loop, so the first exception stops checking the
                ' remaining series.
                For Each avali As Serie In seriesArray

                    ' A local declared inside a loop without an initializer keeps its value across
                    ' iterations in VB, so i counts the series checked so far.
                    Dim i As Byte

                    i += 1

                    bWorkwer_savingSerie.ReportProgress(i / seriesArray.Count * 100)

                    seri = avali

                    ' The full series XML is requested with a 10-second timeout; only the Series
                    ' element's lastupdated is compared here, and nothing else from the response
                    ' is stored.
                    Dim refreshURL As HttpWebRequest = WebRequest.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" & avali.idSerie & "/all/en.xml")
                    refreshURL.KeepAlive = True
                    refreshURL.Timeout = 10000
                    Dim responseURL As HttpWebResponse = refreshURL.GetResponse
                    Dim reader As XmlReader = XmlReader.Create(responseURL.GetResponseStream)
                    Dim xmlDoc As XElement = XElement.Load(reader)

                    With xmlDoc

                        For Each Dados In xmlDoc.Elements

                            If Dados.Name.ToString = "Series" Then

                                ' A remote lastupdated greater than the stored one, or a stored
                                ' series without Airs_Time, triggers a full re-download through
                                ' saveSerie with save False, which keeps the user's archive flag,
                                ' links and viewed marks. Or evaluates both sides, so both values
                                ' go through CInt in every case.
                                If CInt(Dados.Elements("lastupdated").Value) > CInt(avali.lastupdated) Or avali.Airs_Time = "" Then
                                    saveSerie(avali.idSerie, False, avali)
                                    ' The listbox belongs to the window's thread, so the name is
                                    ' added through Invoke.
                                    Me.Invoke(New MethodInvoker(Sub() frm_updatedSeries.lb_updatedSeries.Items.Add(avali.SeriesName)))
                                    anyUpdated = True

                                End If

                            End If

                        Next

                    End With

                    reader.Close()
                    responseURL.Close()

                Next
            Catch ex As Exception
                ' A 404 is recognized by the English message text inside the exception string;
                ' that case treats the series as gone and removes its local folder, while any
                ' other error only shows message 2.
                If ex.ToString.Contains("System.Net.WebException: The remote server returned an error: (404) Not Found") Then
                    showError(seri.SeriesName & seri.idSerie & ex.Message, 82)
                    Try

                        ' The main window's banner falls back to the error image before the
                        ' series' banner file is deleted.
                        Dim tryImage As New FileStream(Application.StartupPath & "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)
                        ' Run on the window's thread too, where frm_main is the window shown.
                        Me.Invoke(New MethodInvoker(Sub() frm_main.pb_banner.Image = Image.FromStream(tryImage)))
                        tryImage.Close()

                        ' The banner and XML are deleted one by one before the folder itself is
                        ' removed with whatever it still contains.
                        If System.IO.File.Exists(Application.StartupPath & "\data\series\" & seri.idSerie & "\" & seri.idSerie & ".jpg") Then
                            System.IO.File.Delete(Application.StartupPath & "\data\series\" & seri.idSerie & "\" & seri.idSerie & ".jpg")
                        End If


                        If System.IO.File.Exists(Application.StartupPath & "\data\series\" & seri.idSerie & "\" & seri.idSerie & ".xml") Then
                            System.IO.File.Delete(Application.StartupPath & "\data\series\" & seri.idSerie & "\" & seri.idSerie & ".xml")
                        End If

                        If My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\data\series\" & seri.idSerie & "\") Then
                            My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\data\series\" & seri.idSerie & "\", FileIO.DeleteDirectoryOption.DeleteAllContents)
                        End If


                    Catch excep As Exception

                        showError(excep, 1)


                    End Try

                Else
                    showError(ex, 2)
                End If

            End Try

            If readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 5) = "True" And anyUpdated Then

                ' ShowDialog runs on the form's thread through Invoke, which makes the worker wait
                ' until that dialog is closed.
                Me.Invoke(New MethodInvoker(Sub() My.Forms.frm_updatedSeries.ShowDialog()))


            End If
        End If

    End Sub
    ''' <summary>
    ''' Same handling as the load worker's progress, since both workers share this form's label and
    ''' bar.
    ''' </summary>
    Private Sub bWorkwer_savingSerie_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bWorkwer_savingSerie.ProgressChanged

        lab_progress.Text = e.ProgressPercentage
        lab_progress.Refresh()
        pBar_loading.Value = e.ProgressPercentage

    End Sub
    Private Sub bWorkwer_savingSerie_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bWorkwer_savingSerie.RunWorkerCompleted


        If e.Cancelled Then

            MsgBox(e.Error.Message)

        ElseIf e.Error IsNot Nothing Then

            MsgBox(e.Error.Message)

        Else

            ' As with the load worker, setting DialogResult closes this form while it is shown
            ' modally.
            Me.DialogResult = DialogResult.OK

        End If


    End Sub

    ''' <summary>
    ''' Downloads a series' full XML and banner and writes them to data\series\&lt;id&gt;\. save
    ''' True adds a new series and starts it clean; save False refreshes one already stored, taking
    ''' the user's own data from serieToUpdate.
    ''' </summary>
    Public Sub saveSerie(ByVal serieid As Integer, ByVal save As Boolean, ByVal serieToUpdate As Serie)

        ' Adding a series whose file already exists only shows message 22 and leaves the stored
        ' file untouched; a refresh with save False goes ahead either way.
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\data\series\" & serieid & "\" & serieid & ".xml") And save = True Then

            showError("Ups", 22)

        Else

            Try

                ' The folder has to exist before the banner download and writeSerieToXml write
                ' into it; creating one that already exists leaves it as it is.
                My.Computer.FileSystem.CreateDirectory(Application.StartupPath & "\data\series\" & serieid & "\")

                Try

                    Me.serieid = serieid
                    Me.save = save
                    Me.serieToUpdate = serieToUpdate


                    Dim UserSerie As New Serie

                    ' XmlReader.Create with a URL fetches the document itself, so a network
                    ' failure lands in the inner Catch with message 2.
                    Dim reader As XmlReader = XmlReader.Create("http://www.thetvdb.com/api/YOUR_API_KEY/series/" & serieid & "/all/en.xml")

                    Dim xmlDoc As XElement = XElement.Load(reader)
                    With xmlDoc
                        For Each Dados In xmlDoc.Elements

                            If Dados.Name.ToString = "Series" Then

                                ' The id comes from the parameter, not the response, so the
                                ' folder, the file names and the stored id stay the same.
                                UserSerie.idSerie = serieid

                                If Dados.Elements("Airs_DayOfWeek").Value <> "" Then
                                    UserSerie.Airs_DayOfWeek = Dados.Elements("Airs_DayOfWeek").Value
                                Else
                                    UserSerie.Airs_DayOfWeek = ""
                                End If

                                If Dados.Elements("Airs_Time").Value <> "" Then
                                    UserSerie.Airs_Time = Dados.Elements("Airs_Time").Value
                                Else
                                    UserSerie.Airs_Time = ""
                                End If

                                If Dados.Elements("Overview").Value <> "" Then
                                    UserSerie.Overview = Dados.Elements("Overview").Value
                                Else
                                    UserSerie.Overview = ""
                                End If

                                If Dados.Elements("SeriesName").Value <> "" Then
                                    UserSerie.SeriesName = Dados.Elements("SeriesName").Value
                                Else
                                    UserSerie.SeriesName = ""
                                End If

                                If Dados.Elements("Status").Value <> "" Then
                                    UserSerie.Status = Dados.Elements("Status").Value
                                Else
                                    UserSerie.Status = ""
                                End If

                                If Dados.Elements("banner").Value <> "" Then

                                    ' A failed banner download does not stop the save: the series
                                    ' is still written, with an empty banner name.
                                    Try
                                        Dim oc As New WebClient
                                        oc.DownloadFile("http://thetvdb.com/banners/" & Dados.Elements("banner").Value, Application.StartupPath & "\data\series\" & serieid.ToString & "\" & serieid.ToString & ".jpg")
                                        oc.Dispose()
                                        ' The banner name stored is <id>.jpg, the file just
                                        ' downloaded into the series folder.
                                        UserSerie.banner = UserSerie.idSerie & ".jpg"
                                    Catch
                                        UserSerie.banner = ""
                                    End Try

                                Else
                                    UserSerie.banner = ""
                                End If

                                If Dados.Elements("lastupdated").Value <> "" Then
                                    UserSerie.lastupdated = Dados.Elements("lastupdated").Value
                                Else
                                    UserSerie.lastupdated = ""
                                End If

                                If Dados.Elements("IMDB_ID").Value <> "" Then
                                    UserSerie.IMDB_ID = Dados.Elements("IMDB_ID").Value
                                Else
                                    UserSerie.IMDB_ID = ""
                                End If

                                ' A new series starts unarchived with empty links; a refresh
                                ' copies the archive flag and links from the stored series so the
                                ' download does not reset them.
                                If save = True Then
                                    UserSerie.arquived = "False"
                                    UserSerie.userLink1 = ""
                                    UserSerie.userLink2 = ""
                                    UserSerie.userLink3 = ""
                                Else
                                    UserSerie.arquived = serieToUpdate.arquived
                                    UserSerie.userLink1 = serieToUpdate.userLink1
                                    UserSerie.userLink2 = serieToUpdate.userLink2
                                    UserSerie.userLink3 = serieToUpdate.userLink3
                                End If

                            End If

                            If Dados.Name.ToString = "Episode" And Dados.Elements("SeasonNumber").Value <> "0" Then
                                Dim UserEpisode As New Episode

                                If Dados.Elements("EpisodeName").Value <> "" Then
                                    UserEpisode.EpisodeName = Dados.Elements("EpisodeName").Value
                                Else
                                    UserEpisode.EpisodeName = ""
                                End If

                                If Dados.Elements("EpisodeNumber").Value <> "" Then
                                    UserEpisode.EpisodeNumber = Dados.Elements("EpisodeNumber").Value
                                Else
                                    UserEpisode.EpisodeNumber = ""
                                End If

                                If Dados.Elements("FirstAired").Value <> "" Then
                                    UserEpisode.FirstAired = Dados.Elements("FirstAired").Value
                                Else
                                    UserEpisode.FirstAired = ""
                                End If

                                If Dados.Elements("Overview").Value <> "" Then
                                    UserEpisode.Overview = Dados.Elements("Overview").Value
                                Else
                                    UserEpisode.Overview = ""
                                End If

                                If Dados.Elements("SeasonNumber").Value <> "" Then
                                    UserEpisode.SeasonNumber = Dados.Elements("SeasonNumber").Value
                                Else
                                    UserEpisode.SeasonNumber = ""
                                End If

                                If Dados.Elements("lastupdated").Value <> "" Then
                                    UserEpisode.lastupdated = Dados.Elements("lastupdated").Value
                                Else
                                    UserEpisode.lastupdated = ""
                                End If

                                ' A new series starts with every episode marked unseen.
                                If save = True Then

                                    UserEpisode.viewed = False

                                Else

                                    ' Viewed marks are copied by position: the episode about to be
                                    ' added at index n takes the mark of stored episode n. With 10
                                    ' stored and 12 downloaded episodes, the first 10 keep their
                                    ' marks and the last 2 keep the value a new Episode starts
                                    ' with.
                                    If UserSerie.Episodes.Count < serieToUpdate.Episodes.Count Then

                                        UserEpisode.viewed = serieToUpdate.Episodes.Item(UserSerie.Episodes.Count).viewed

                                    End If

                                End If

                                UserSerie.Episodes.Add(UserEpisode)

                            End If

                        Next
                    End With

                    ' The file is written only after every element has been read, so a failure
                    ' part way through the download leaves the previous XML file in place.
                    writeSerieToXml(UserSerie)
                    reader.Close()

                    If save = True Then

                        ' When adding, the add-series window closes once the series is saved.
                        form_addSeries.Close()

                    End If

                Catch ex As Exception

                    ' Errors from the download or parsing show message 2; the outer Catch shows
                    ' message 1 when the folder cannot be created.
                    showError(ex.ToString, 2)


                End Try

            Catch ex As Exception

                showError(ex.ToString, 1)


            End Try

        End If


    End Sub

    Public Shared Function readLineTextFile(ByVal path As String, ByVal line As Byte) As String

        Try

            Dim str As String = ""
            Dim i As Byte = 1

            Using reader As New StreamReader(path)

                Do Until reader.EndOfStream

                    str = reader.ReadLine

                    If i = line Then

                        Return str

                    End If

                    i += 1

                Loop

            End Using


        Catch ex As Exception

            MsgBox(ex.ToString, MsgBoxStyle.Critical)

        End Try

        Return ""

    End Function
    ''' <summary>
    ''' Replaces one 1-based line and rewrites the whole file; a line number of 0 or past the last
    ''' line leaves the file unchanged and shows message 1.
    ''' </summary>
    Public Shared Sub writeLineTextFile(ByVal path As String, ByVal line As Byte, ByVal str As String)

        Try

            Dim arr() As String = System.IO.File.ReadAllLines(path)
            arr(line - 1) = str
            System.IO.File.WriteAllLines(path, arr)

        Catch ex As Exception

            showError(ex.ToString, 1)

        End Try

    End Sub
    ''' <summary>
    ''' Appends one timestamped line to data\errorLog.txt, creating the file when missing. A failure
    ''' shows a plain message box, since showError would call back into this method.
    ''' </summary>
    Public Shared Sub writeErrorLog(ByVal errorStr As String)

        Try

            errorStr = Now() & " : " & errorStr

            Dim write As New StreamWriter(Application.StartupPath & "\data\errorLog.txt", True)

            write.WriteLine(errorStr)

            write.Close()

        Catch ex As Exception

            MsgBox(ex.ToString, MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Rewrites a series' XML file from scratch: a Data root with one Series element followed by
    ''' one Episode element per entry in serie.Episodes. The series folder must already exist;
    ''' saveSerie creates it.
    ''' </summary>
    Public Shared Sub writeSerieToXml(ByVal serie As Serie)

        Try

            ' The old file is deleted first so the new document replaces it entirely.
            If System.IO.File.Exists(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".xml") Then
                My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".xml")
            End If

            Dim settings As New XmlWriterSettings
            settings.Indent = True

            Using writer As XmlWriter = XmlWriter.Create(Application.StartupPath & "\data\series\" & serie.idSerie & "\" & serie.idSerie & ".xml", settings)

                writer.WriteStartDocument()
                writer.WriteStartElement("Data")
                writer.WriteStartElement("Series")

                writer.WriteElementString("id", serie.idSerie)

                writer.WriteElementString("Airs_DayOfWeek", serie.Airs_DayOfWeek)

                writer.WriteElementString("Airs_Time", serie.Airs_Time)

                writer.WriteElementString("Overview", serie.Overview)

                writer.WriteElementString("SeriesName", serie.SeriesName)

                writer.WriteElementString("Status", serie.Status)

                writer.WriteElementString("banner", serie.banner)

                writer.WriteElementString("lastupdated", serie.lastupdated)

                writer.WriteElementString("arquived", serie.arquived)

                writer.WriteElementString("IMDB_ID", serie.IMDB_ID)

                writer.WriteElementString("userLink1", serie.userLink1)
                writer.WriteElementString("userLink2", serie.userLink2)
                writer.WriteElementString("userLink3", serie.userLink3)

                writer.WriteEndElement()

                ' Episodes are written in list order, which saveSerie relies on when it matches
                ' viewed marks by position.
                For Each visto As Episode In serie.Episodes

                    writer.WriteStartElement("Episode")

                    writer.WriteElementString("EpisodeName", visto.EpisodeName)

                    writer.WriteElementString("EpisodeNumber", visto.EpisodeNumber)

                    writer.WriteElementString("FirstAired", visto.FirstAired)

                    writer.WriteElementString("Overview", visto.Overview)

                    writer.WriteElementString("SeasonNumber", visto.SeasonNumber)

                    writer.WriteElementString("lastupdated", visto.lastupdated)

                    writer.WriteElementString("viewed", visto.viewed)

                    writer.WriteEndElement()

                Next

                writer.WriteEndElement()

                writer.WriteEndDocument()

                writer.Close()

            End Using

        Catch ex As Exception

            showError(ex.ToString, 1)

        End Try

    End Sub

    ''' <summary>
    ''' Applies a theme to the application's windows: border style, the main window's images and
    ''' width, column headers, search choices, tray menu, colors and translated texts. Every image
    ''' it names must exist in the theme folder, or the FileStream throws to the caller.
    ''' </summary>
    Public Shared Sub loadTheme(ByVal theme As String)

        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 11) = "False" Then

            frm_main.FormBorderStyle = FormBorderStyle.Fixed3D
            frm_options.FormBorderStyle = FormBorderStyle.FixedSingle
            form_addSeries.FormBorderStyle = FormBorderStyle.FixedDialog
            frm_updatedSeries.FormBorderStyle = FormBorderStyle.FixedDialog
            frm_Others.FormBorderStyle = FormBorderStyle.FixedDialog
            frm_markSeries.FormBorderStyle = FormBorderStyle.FixedDialog

        Else

            frm_main.FormBorderStyle = FormBorderStyle.Sizable
            frm_options.FormBorderStyle = FormBorderStyle.Sizable
            form_addSeries.FormBorderStyle = FormBorderStyle.Sizable
            frm_updatedSeries.FormBorderStyle = FormBorderStyle.Sizable
            frm_Others.FormBorderStyle = FormBorderStyle.Sizable
            frm_markSeries.FormBorderStyle = FormBorderStyle.Sizable
        End If

        ' Each picture box gets the PNG of the same number from the theme folder, except pb_11,
        ' which takes 11b.png, and pb_13, which takes 20.png.
        Dim imageFile0 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\0.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_0.Image = Image.FromStream(imageFile0)
        imageFile0.Close()

        Dim imageFile1 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\1.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_1.Image = Image.FromStream(imageFile1)
        imageFile1.Close()

        Dim imageFile2 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\2.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_2.Image = Image.FromStream(imageFile2)
        imageFile2.Close()

        Dim imageFile3 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\3.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_3.Image = Image.FromStream(imageFile3)
        imageFile3.Close()

        Dim imageFile4 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\4.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_4.Image = Image.FromStream(imageFile4)
        imageFile4.Close()

        Dim imageFile5 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\5.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_5.Image = Image.FromStream(imageFile5)
        imageFile5.Close()

        Dim imageFile6 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\6.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_6.Image = Image.FromStream(imageFile6)
        imageFile6.Close()

        Dim imageFile7 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\7.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_7.Image = Image.FromStream(imageFile7)
        imageFile7.Close()

        Dim imageFile8 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\8.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_8.Image = Image.FromStream(imageFile8)
        imageFile8.Close()

        Dim imageFile9 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\9.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_9.Image = Image.FromStream(imageFile9)
        imageFile9.Close()

        Dim imageFile10 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\10.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_10.Image = Image.FromStream(imageFile10)
        imageFile10.Close()

        Dim imageFile11 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\11b.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_11.Image = Image.FromStream(imageFile11)
        imageFile11.Close()

        Dim imageFile12 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\12.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_12.Image = Image.FromStream(imageFile12)
        imageFile12.Close()

        Dim imageFile13 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\20.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_13.Image = Image.FromStream(imageFile13)
        imageFile13.Close()

        Dim imageFile16 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\16.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_16.Image = Image.FromStream(imageFile16)
        imageFile16.Close()

        Dim imageFile17 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\17.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_17.Image = Image.FromStream(imageFile17)
        imageFile17.Close()

        Dim imageFile18 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\18.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_18.Image = Image.FromStream(imageFile18)
        imageFile18.Close()

        Dim imageFile19 As New FileStream(Application.StartupPath & "\data\themes\" & theme & "\19.png", FileMode.Open, FileAccess.Read)
        frm_main.pb_19.Image = Image.FromStream(imageFile19)
        imageFile19.Close()

        ' The widths are in the designer's units (6-pixel characters); the controls were scaled to
        ' the display's font, so the window is scaled the same way.
        If loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 4) = "True" Then

            ' With an autoscale width of 7, the expanded width is 1320 * 7 / 6 = 1540 and the
            ' compact one 610 * 7 / 6, rounded to 712.
            frm_main.Width = 1320 * frm_main.CurrentAutoScaleDimensions.Width / 6
            frm_main.seeExpanded = True
        Else

            frm_main.Width = 610 * frm_main.CurrentAutoScaleDimensions.Width / 6
            frm_main.seeExpanded = False
        End If

        ' Columns are removed and added again so their headers follow the current language; the
        ' widths are in pixels.
        frm_main.lv_seriesName.Columns.Clear()
        frm_main.lv_seriesName.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 38), 210, HorizontalAlignment.Left)
        frm_main.lv_seriesName.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 39), 140, HorizontalAlignment.Left)
        frm_main.lv_seriesName.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 44), 140, HorizontalAlignment.Left)
        frm_main.lv_seriesName.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 40), 90, HorizontalAlignment.Left)

        frm_main.lv_episodes.Columns.Clear()
        frm_main.lv_episodes.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 41), 50, HorizontalAlignment.Left)
        frm_main.lv_episodes.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 42), 80, HorizontalAlignment.Left)
        frm_main.lv_episodes.Columns.Add(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 43), 405, HorizontalAlignment.Left)

        Dim functionInSearch As String() = readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 3).Split(";"c)
        frm_main.cb_searchSub.Items.Clear()

        For Each all In functionInSearch

            frm_main.cb_searchSub.Items.Add(all.Split("*"c)(0))

        Next

        frm_main.cb_searchSub.SelectedIndex = 0

        ' error.jpg sits in the themes folder itself, not in the chosen theme's subfolder, so it
        ' is the same for every theme.
        Dim imageFileError As New FileStream(Application.StartupPath & "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)
        frm_main.pb_banner.Image = Image.FromStream(imageFileError)
        imageFileError.Close()

        ' The tray menu is rebuilt with new items on each call, so the handlers attached below are
        ' never added twice to the same item.
        frm_main.ms_tray.Items.Clear()

        Dim trayMenu0 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 49))
        trayMenu0.Name = "trayMenu0"
        Dim trayMenu1 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 33))
        trayMenu1.Name = "trayMenu1"
        Dim trayMenu2 As New ToolStripMenuItem(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 50))
        trayMenu2.Name = "trayMenu2"

        frm_main.ms_tray.Items.Add(trayMenu0)
        frm_main.ms_tray.Items.Add(trayMenu1)
        frm_main.ms_tray.Items.Add(trayMenu2)



        ' Handlers are found through the names set above and bound to the default frm_main
        ' instance.
        AddHandler frm_main.ms_tray.Items("trayMenu0").Click, AddressOf My.Forms.frm_main.trayMenu0_Click
        AddHandler frm_main.ms_tray.Items("trayMenu1").Click, AddressOf My.Forms.frm_main.trayMenu1_Click
        AddHandler frm_main.ms_tray.Items("trayMenu2").Click, AddressOf My.Forms.frm_main.trayMenu2_Click

        frm_main.BackColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9))
        frm_main.ForeColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10))

        form_addSeries.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 15)
        form_addSeries.bt_cancel.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 16)
        form_addSeries.bt_addExit.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 17)
        form_addSeries.lab_firstAired.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 18)
        form_addSeries.bt_searchSerie.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 19)
        form_addSeries.BackColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9))
        form_addSeries.ForeColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10))

        frm_options.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 36)
        frm_options.lab_theme.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 35)
        frm_options.bt_ckUpdates.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 76)
        frm_options.lab_language.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 55)
        frm_options.ckB_updateOnStart.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 56)
        frm_options.ckB_showUp.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 15)
        frm_options.ckB_updateHours.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 58)
        frm_options.ckB_showUp.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 57)
        frm_options.ckB_notify.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 59)
        frm_options.bt_backColor.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 62)
        frm_options.bt_fontColor.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 63)
        frm_options.lab_unlockWindow.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) & ".txt", 65)
        frm_options.BackColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9))
        frm_options.ForeColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10))


        frm_nextEpisodes.BackColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9))
        frm_nextEpisodes.ForeColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10))

        frm_updatedSeries.BackColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 9))
        frm_updatedSeries.ForeColor = Drawing.Color.FromArgb(loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 10))

    End Sub

    ''' <summary>
    ''' Shows a translated message whose language-file line number equals the error code, with the
    ''' error's text as the box title, then logs it. Codes 1 and 2 use the exclamation icon, and 20,
    ''' 22, 25, 29 and 82 the information icon.
    ''' </summary>
    Public Shared Sub showError(ByVal excep As Object, ByVal erro As Byte)

        Select Case erro
            Case 1
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Exclamation, excep.ToString)
            Case 2
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Exclamation, excep.ToString)
            Case 20
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Information, excep.ToString)
            Case 22
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Information, excep.ToString)
            Case 25
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Information, excep.ToString)
            Case 29
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Information, excep.ToString)
            Case 82
                MsgBox(readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", erro), MsgBoxStyle.Information, excep.ToString)
            Case Else
                MsgBox(excep)
        End Select

        ' Exception objects also log their Source and Message; for a plain string only its text is
        ' logged.
        If TypeOf (excep) Is Exception Then

            loadManager.writeErrorLog(" #ErrorID:" & erro.ToString & " #Excep:" & excep.ToString & " - " & excep.Source & " - " & excep.Message)

        Else

            loadManager.writeErrorLog(" #ErrorID:" & erro.ToString & " #Excep:" & excep.ToString & " - ")

        End If

    End Sub

End Class
