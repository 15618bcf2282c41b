<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_nextEpisodes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lv_nextEpisodes = New System.Windows.Forms.ListView()
        Me.SuspendLayout()
        '
        'lv_nextEpisodes
        '
        Me.lv_nextEpisodes.FullRowSelect = True
        Me.lv_nextEpisodes.GridLines = True
        Me.lv_nextEpisodes.Location = New System.Drawing.Point(0, 1)
        Me.lv_nextEpisodes.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lv_nextEpisodes.Name = "lv_nextEpisodes"
        Me.lv_nextEpisodes.Size = New System.Drawing.Size(378, 283)
        Me.lv_nextEpisodes.TabIndex = 0
        Me.lv_nextEpisodes.UseCompatibleStateImageBehavior = False
        Me.lv_nextEpisodes.View = System.Windows.Forms.View.Details
        '
        'frm_nextEpisodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 286)
        Me.Controls.Add(Me.lv_nextEpisodes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_nextEpisodes"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv_nextEpisodes As System.Windows.Forms.ListView
End Class
