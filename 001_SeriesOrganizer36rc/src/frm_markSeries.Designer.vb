<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_markSeries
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
        Me.bt_ok = New System.Windows.Forms.Button()
        Me.bt_cancel = New System.Windows.Forms.Button()
        Me.cmb_ep = New System.Windows.Forms.ComboBox()
        Me.cmb_season = New System.Windows.Forms.ComboBox()
        Me.lbl_season = New System.Windows.Forms.Label()
        Me.lbl_ep = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'bt_ok
        '
        Me.bt_ok.Location = New System.Drawing.Point(11, 88)
        Me.bt_ok.Name = "bt_ok"
        Me.bt_ok.Size = New System.Drawing.Size(55, 23)
        Me.bt_ok.TabIndex = 0
        Me.bt_ok.Text = "OK"
        Me.bt_ok.UseVisualStyleBackColor = True
        '
        'bt_cancel
        '
        Me.bt_cancel.Location = New System.Drawing.Point(76, 88)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(55, 23)
        Me.bt_cancel.TabIndex = 1
        Me.bt_cancel.Text = "Cancel"
        Me.bt_cancel.UseVisualStyleBackColor = True
        '
        'cmb_ep
        '
        Me.cmb_ep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ep.FormattingEnabled = True
        Me.cmb_ep.Location = New System.Drawing.Point(81, 41)
        Me.cmb_ep.Name = "cmb_ep"
        Me.cmb_ep.Size = New System.Drawing.Size(50, 21)
        Me.cmb_ep.TabIndex = 2
        '
        'cmb_season
        '
        Me.cmb_season.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_season.FormattingEnabled = True
        Me.cmb_season.Location = New System.Drawing.Point(81, 4)
        Me.cmb_season.Name = "cmb_season"
        Me.cmb_season.Size = New System.Drawing.Size(50, 21)
        Me.cmb_season.TabIndex = 3
        '
        'lbl_season
        '
        Me.lbl_season.AutoSize = True
        Me.lbl_season.Location = New System.Drawing.Point(9, 7)
        Me.lbl_season.Name = "lbl_season"
        Me.lbl_season.Size = New System.Drawing.Size(64, 13)
        Me.lbl_season.TabIndex = 4
        Me.lbl_season.Text = "Temporada:"
        '
        'lbl_ep
        '
        Me.lbl_ep.AutoSize = True
        Me.lbl_ep.Location = New System.Drawing.Point(9, 44)
        Me.lbl_ep.Name = "lbl_ep"
        Me.lbl_ep.Size = New System.Drawing.Size(50, 13)
        Me.lbl_ep.TabIndex = 5
        Me.lbl_ep.Text = "Episódio:"
        '
        'frm_markSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(141, 118)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl_ep)
        Me.Controls.Add(Me.lbl_season)
        Me.Controls.Add(Me.cmb_season)
        Me.Controls.Add(Me.cmb_ep)
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.bt_ok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_markSeries"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bt_ok As System.Windows.Forms.Button
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents cmb_ep As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_season As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_season As System.Windows.Forms.Label
    Friend WithEvents lbl_ep As System.Windows.Forms.Label
End Class
