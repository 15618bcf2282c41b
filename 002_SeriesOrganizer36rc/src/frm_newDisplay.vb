''' <summary>
''' Window that frm_main.Button1_Click shows; it holds no controls yet.
''' </summary>
Public Class frm_newDisplay
    Inherits System.Windows.Forms.Form
End Class
