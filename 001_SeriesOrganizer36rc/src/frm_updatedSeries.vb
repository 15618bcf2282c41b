''' <summary>
''' Form that closes on its button and, when loaded, sets its title from the configured language
''' file.
''' </summary>
Public Class frm_updatedSeries

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The text read at index 1 of soConfig.cfg names the language file, and that file's index 45
    ''' becomes the title.
    ''' </summary>
    Private Sub frm_updatedSeries_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Caricamento lingua del testo  della form
        Me.Text = readLineTextFile(Application.StartupPath & "\data\lang\" & readLineTextFile(Application.StartupPath & "\data\soConfig.cfg", 1) & ".txt", 45)

    End Sub

End Class
