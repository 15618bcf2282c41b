''' <summary>
''' Dialog that takes its title from the configured language file and closes itself and loadManager
''' when the button is clicked.
''' </summary>
Public Class frm_updatedSeries

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
        ' Also closes loadManager, not just this dialog.
        loadManager.Close()
    End Sub

    Private Sub frm_updatedSeries_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = loadManager.readLineTextFile(Application.StartupPath + "\data\lang\" + loadManager.readLineTextFile(Application.StartupPath + "\data\soConfig.cfg", 1) + ".txt", 45)
    End Sub
End Class
