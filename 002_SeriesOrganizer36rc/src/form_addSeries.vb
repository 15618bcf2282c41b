' Lets the user look up a series by name on a remote TV database, preview one match and add it. A
' search downloads the result XML to data\searchTemp.xml and lists each result's SeriesName.
' Picking a name parses that same file again and fills the banner, overview and air date. Picking
' a name also stores the match's IMDb id in link and its series id in serieid. The add button
' passes serieid to loadManager.saveSerie, and the link label uses link. So a selection only works
' after a search has written the file.
Option Explicit On
Imports System.Xml
Imports System.Net
Imports System.IO

Public Class form_addSeries
    ''' <summary>
    ''' IMDb id of the selected result, read by lab_link_LinkClicked; empty when nothing has been
    ''' picked.
    ''' </summary>
    Dim link As String = ""
    ''' <summary>
    ''' Series id of the selected result as text; empty means no selection, which bt_addExit_Click
    ''' checks before saving.
    ''' </summary>
    Dim serieid As String = ""

    Private Sub bt_cancel_Click(sender As Object, e As EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_searchSerie_Click(sender As Object, e As EventArgs) Handles bt_searchSerie.Click
        ' An empty query shows an error and nothing is downloaded.
        If tb_searchSerie.Text = "" Then
            loadManager.showError("Ups", 3)
        Else
            Try
                ' The old result file and the names read from it are removed first so an earlier
                ' search is never read back if this download fails.
                If My.Computer.FileSystem.FileExists(Application.StartupPath + "\data\searchTemp.xml") Then
                    My.Computer.FileSystem.DeleteFile(Application.StartupPath + "\data\searchTemp.xml")
                    lb_seriesName.Items.Clear()
                End If
                Try
                    Dim client As New WebClient()

                    ' EscapeDataString keeps spaces and symbols intact in the query, e.g. "Doctor
                    ' Who" is sent as "Doctor%20Who".
                    client.DownloadFile("http://thetvdb.com/api/GetSeries.php?seriesname=" + Uri.EscapeDataString(tb_searchSerie.Text), Application.StartupPath + "\data\searchTemp.xml")

                    Dim reader As XmlReader 'Cria uma instância de um objeto XMLReader para manipular o docunto XML
                    reader = XmlReader.Create(Application.StartupPath + "\data\searchTemp.xml")

                    Dim results As XElement = XElement.Load(reader)

                    ' Cleared again because the earlier clear only runs when an old file existed.
                    lb_seriesName.Items.Clear()
                    ' Each child of the root is one result, so list items follow document order.
                    For Each x As XElement In results.Elements
                        lb_seriesName.Items.Add(x.Elements("SeriesName").Value)
                    Next
                    client.Dispose()
                    reader.Close()
                Catch ex As Exception
                    loadManager.showError(ex, 2)
                End Try
            Catch ex As Exception
                loadManager.showError(ex, 1)
            End Try
        End If
    End Sub

    Private Sub lb_seriesName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lb_seriesName.SelectedIndexChanged
        Dim reader As XmlReader 'Cria uma instância de um objeto XMLReader para manipular o docunto XML
        ' Results are not kept in memory; the file from the last search is parsed on every
        ' selection.
        reader = XmlReader.Create(Application.StartupPath + "\data\searchTemp.xml")

        Dim results As XElement = XElement.Load(reader)


        For Each x As XElement In results.Elements
            ' Matching is by displayed name and the loop never stops early, so if two results
            ' share a name, the later one's fields are the ones shown and stored.
            If x.Elements("SeriesName").Value = lb_seriesName.Text Then
                If x.Elements("banner").Value <> "" Then
                    Try
                        ' The banner value is a relative path appended to the banners base
                        ' address; the picture box loads it itself.
                        pb_banner.ImageLocation = "http://thetvdb.com/banners/" + x.Elements("banner").Value
                    Catch ex As Exception
                        Dim bimage As New FileStream(Application.StartupPath + "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)
                        pb_banner.Image = Image.FromStream(bimage)
                        bimage.Close()
                    End Try
                Else
                    Dim bimage As New FileStream(Application.StartupPath + "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)
                    pb_banner.Image = Image.FromStream(bimage)
                    bimage.Close()
                End If
                ' An empty IMDb id empties link, so no earlier series' page opens.
                If x.Elements("IMDB_ID").Value <> "" Then
                    link = x.Elements("IMDB_ID").Value
                Else
                    link = ""
                End If
                If x.Elements("Overview").Value <> "" Then
                    rtb_overview.Text = x.Elements("Overview").Value
                Else
                    rtb_overview.Text = ""
                End If
                If x.Elements("FirstAired").Value <> "" Then
                    ' The label joins entry 18 of the language file with the date. The language
                    ' file's name comes from entry 1 of soConfig.cfg.
                    lab_firstAired.Text = loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) + ".txt", 18) + " " + x.Elements("FirstAired").Value
                Else
                    lab_firstAired.Text = loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) + ".txt", 21) + " " + x.Elements("FirstAired").Value
                End If
                serieid = x.Elements("seriesid").Value

            End If
        Next
        reader.Close()
    End Sub

    Private Sub bt_addExit_Click(sender As Object, e As EventArgs) Handles bt_addExit.Click
        ' CInt turns the stored id text into the number saveSerie takes.
        If serieid <> "" Then
            Dim serieadd As New Serie
            loadManager.saveSerie(CInt(serieid), True, serieadd)
        Else
            MsgBox(loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + _
                         loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) _
                         + ".txt", 25), MsgBoxStyle.Information, "Error")
        End If
        ' Runs whether or not a series was saved.
        loadManager.reloadArray()
    End Sub

    Private Sub tb_searchSerie_KeyDown(sender As Object, e As KeyEventArgs) Handles tb_searchSerie.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key keeps the Enter press from reaching the text box, and
            ' PerformClick reuses the search handler.
            e.SuppressKeyPress = True
            bt_searchSerie.PerformClick()
        End If
    End Sub

    Private Sub lab_link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lab_link.LinkClicked
        Try
            ' An empty link still opens the bare title address.
            Process.Start("http://www.imdb.com/title/" + link)
        Catch ex As Exception
            loadManager.showError(ex.ToString, 1)
        End Try
    End Sub

    Private Sub form_addSeries_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Clears the selection and text left from any earlier use before the form shows.
        serieid = ""
        link = ""
        tb_searchSerie.Clear()
        lb_seriesName.Items.Clear()
        rtb_overview.Text = ""
        lab_firstAired.Text = ""

        ' error.jpg serves as the placeholder banner until a result with a banner is picked.
        Dim fs As New FileStream(Application.StartupPath + "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)
        pb_banner.Image = Image.FromStream(fs)
        fs.Close()
    End Sub
End Class
