' Loads About.jpg from the program's data\themes folder and shows it in the dialog's picture box.
Imports System.IO

Public Class About

    Private Sub About_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim fs As New FileStream(Application.StartupPath + "\data\themes\About.jpg", FileMode.Open, FileAccess.Read)
        PictureBox1.Image = Image.FromStream(fs)
        fs.Close()
    End Sub
End Class
