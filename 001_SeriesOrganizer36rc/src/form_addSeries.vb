Imports System.Net
Imports System.Xml
Imports System.IO
Public Class form_addSeries
    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub
    Private Sub bt_searchSerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_searchSerie.Click
        ' An empty box never reaches the web call and goes to showError with code 3.
        If Me.tb_searchSerie.Text <> "" Then                                                                                                                                                                                                     ' CASO O UTILIZADOR TENHA INSERIDO UMA SÉRIE (LETRAS, NÚMEROS, ...).
            Try
                ' The old result file and the names read from it are removed first, so a failed
                ' download cannot leave earlier results for the selection handler to read.
                If My.Computer.FileSystem.FileExists(Application.StartupPath & "\data\searchTemp.xml") = True Then                                                                                'SE EXISTIR UMA PESQUISA ANTERIOR É ELIMINADA.  
                    My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\data\searchTemp.xml")                                                                                                          ' iNICIALIZINANDO VARIAVEIS DE DESCARREGAMENTO, NAVEGAÇÃO E LEITURA.
                    Me.lb_seriesName.Items.Clear()
                End If
                ' Download and parse errors go to showError with code 2; errors deleting the old
                ' file reach the outer catch with code 1.
                Try
                    Dim ds As New WebClient
                    ' EscapeDataString keeps spaces and symbols from breaking the query, e.g. "Law
                    ' & Order" becomes "Law%20%26%20Order".
                    ds.DownloadFile("http://thetvdb.com/api/GetSeries.php?seriesname=" & Uri.EscapeDataString(Me.tb_searchSerie.Text), Application.StartupPath & "\data\searchTemp.xml")               ' DESCARREGA XML COM INFORMAÇÃO DAS SÉRIES COM NOMES SEMELHANTES
                    Dim reader As XmlReader = XmlReader.Create(Application.StartupPath & "\data\searchTemp.xml")                                                                                                  ' LÊ ACIMA MENCIONADO XML.
                    Dim xmlDoc As XElement = XElement.Load(reader)
                    ' The list is filled only after the download and parse succeed, so a failed
                    ' search lists nothing.
                    Me.lb_seriesName.Items.Clear()                                                                                                                                ' LIMPA A TEMPLATE PARA INCLUSÃO NA M.E.
                    ' Each child of the root is one series record, added in file order.
                    For Each result As XElement In xmlDoc.Elements()                                                                                                      ' PARA TODO O ELEMENTO XML, INSERE COMO ITEM O NOME DA SÉRIE.
                        Me.lb_seriesName.Items.Add(result.<SeriesName>.Value)
                    Next
                    ds.Dispose()                                                                                                                                                                                                                    ' LIMPA ESPAÇO OCUPADO POR WEBCLIENT NA MEMÓRIA.
                    reader.Close()                                                                                                                                                                                               ' FECHA DOCUMENTO XML.
                Catch ex As Exception
                    loadManager.showError(ex.ToString, 2)
                End Try
            Catch ex As Exception
                loadManager.showError(ex.ToString, 1)
            End Try
        Else
            loadManager.showError("Ups", 3)
        End If
    End Sub

    ''' <summary>
    ''' Reads searchTemp.xml again on every selection, so it depends on the file left by the last
    ''' search.
    ''' </summary>
    Private Sub lb_seriesName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb_seriesName.SelectedIndexChanged
        Dim reader As XmlReader = XmlReader.Create(Application.StartupPath & "\data\searchTemp.xml")                                                                          ' DEFINE READER: INSTÂNCIA XML.
        Dim xmlDoc As XElement = XElement.Load(reader)                                                                                                                                      ' DEFINE XML: FICHEIRO XML A SER LIDO.
        For Each result As XElement In xmlDoc.Elements()
            ' Matching is by name alone; if two results share a name, the last one's details win.
            If result.<SeriesName>.Value = lb_seriesName.Text Then                                                                                        ' SE O NOME DA SÉRIE SELECIONADO É IGUAL AO SELECIONADO NA LISTBOX.
                If result.<banner>.Value <> "" Then                                                                                                                                          ' SE A SÉRIE TIVER UMA BANNER NA BASE DE DADOS.
                    ' The banner value is a relative path joined to the banners base address.
                    Me.pb_banner.ImageLocation = "http://thetvdb.com/banners/" & result.<banner>.Value                                        ' MEDIANTE UM DESCARREGAMENTO, DEFINE PBACKGROUND A BACKGROUND.
                Else                                                                                                                                                                                                                                            ' CASO NÃO TENHA BACKGROUND.
                    Dim fs As New FileStream(Application.StartupPath & "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)                      ' ERROR IMAGE.
                    Me.pb_banner.Image = Image.FromStream(fs)
                    fs.Close()
                End If
                ' An empty IMDB_ID empties link, so no earlier series' page opens.
                If result.<IMDB_ID>.Value <> "" Then
                    Me.link = result.<IMDB_ID>.Value
                Else
                    Me.link = ""
                End If
                If result.<Overview>.Value <> "" Then                                                                                                                                          ' SE TIVER INFORMAÇÃO NO OVERVIEW.
                    Me.rtb_overview.Text = result.<Overview>.Value                                                                                                                        ' DEFINE RICHTEXTBOX OVERVIEW
                Else                                                                                                                                                                                                                                            ' CASO CONTRÁRIO.
                    Me.rtb_overview.Text = ""                                                                                                                                                                                 ' ESPAÇO EM BRANCO
                End If
                If result.<FirstAired>.Value <> "" Then                                                                                                                              ' CASO TENHA Data de Primeira Emissão.
                    Me.lab_firstAired.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 18) & result.<FirstAired>.Value
                Else                                                                                                                                                                                                                                               ' CASO CONTRÁRIO
                    ' Entry 21 is used instead, with the empty date appended.
                    Me.lab_firstAired.Text = loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 21) & result.<FirstAired>.Value
                End If
                ' The id is kept as text and only converted when the series is added.
                Me.serieid = result.<seriesid>.Value
            End If
        Next
        reader.Close()                                                                                                                                                                                                  ' CLOSE READER
    End Sub
    Private Sub bt_addExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_addExit.Click
        ' An empty id means no result has been selected since the form loaded.
        If Me.serieid <> "" Then                                                                                                                                                                                                    ' SE EXISTIR UMA SÉRIE PROCURA.
            Dim serie1 As New Serie
            ' CInt throws if the stored id is not numeric.
            loadManager.saveSerie(CInt(Me.serieid), True, serie1)
        Else
            MsgBox(loadManager.readLineTextFile(Application.StartupPath & "\data\lang\" & loadManager.readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 25), MsgBoxStyle.Information, "Error")
        End If
        ' Runs whether or not a series was saved.
        loadManager.reloadArray()
    End Sub
    Private link As String = ""
    Private serieid As String = ""
    Private Sub tb_searchSerie_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tb_searchSerie.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops Enter from also reaching the text box, and the click
            ' reuses the empty-box check.
            e.SuppressKeyPress = True
            Me.bt_searchSerie.PerformClick()
        End If
    End Sub

    Private Sub lab_link_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lab_link.LinkClicked

        Try
            ' With no IMDB_ID seen, link is empty and the bare title address opens.
            System.Diagnostics.Process.Start("http://www.imdb.com/title/" & link)
        Catch ex As Exception
            loadManager.showError(ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the state left by the designer's sample text so that no id or link exists before a
    ''' result is chosen.
    ''' </summary>
    Private Sub form_addSeries_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        serieid = ""
        link = ""
        tb_searchSerie.Clear()
        lb_seriesName.Items.Clear()
        rtb_overview.Text = ""
        lab_firstAired.Text = ""

        ' The error image stays as a placeholder until a selection sets a banner.
        Dim fs As New FileStream(Application.StartupPath & "\data\themes\error.jpg", FileMode.Open, FileAccess.Read)
        pb_banner.Image = Image.FromStream(fs)
        fs.Close()
    End Sub
End Class
