' Loads the picture shown on the about form from the themes folder under the application's startup
' path when the form loads.
Imports System.IO
Public Class About
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fs As New FileStream(Application.StartupPath & "\data\themes\About.jpg", FileMode.Open, FileAccess.Read)
        PictureBox1.Image = Image.FromStream(fs)
        fs.Close()
    End Sub
End Class
