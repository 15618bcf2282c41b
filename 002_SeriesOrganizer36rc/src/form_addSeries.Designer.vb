<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_addSeries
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
        Me.tb_searchSerie = New System.Windows.Forms.TextBox()
        Me.bt_searchSerie = New System.Windows.Forms.Button()
        Me.lb_seriesName = New System.Windows.Forms.ListBox()
        Me.pb_banner = New System.Windows.Forms.PictureBox()
        Me.rtb_overview = New System.Windows.Forms.RichTextBox()
        Me.lab_link = New System.Windows.Forms.LinkLabel()
        Me.lab_firstAired = New System.Windows.Forms.Label()
        Me.bt_addExit = New System.Windows.Forms.Button()
        Me.bt_cancel = New System.Windows.Forms.Button()
        CType(Me.pb_banner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tb_searchSerie
        '
        Me.tb_searchSerie.Location = New System.Drawing.Point(4, 8)
        Me.tb_searchSerie.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tb_searchSerie.Name = "tb_searchSerie"
        Me.tb_searchSerie.Size = New System.Drawing.Size(203, 20)
        Me.tb_searchSerie.TabIndex = 0
        '
        'bt_searchSerie
        '
        Me.bt_searchSerie.Location = New System.Drawing.Point(210, 6)
        Me.bt_searchSerie.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.bt_searchSerie.Name = "bt_searchSerie"
        Me.bt_searchSerie.Size = New System.Drawing.Size(75, 20)
        Me.bt_searchSerie.TabIndex = 2
        Me.bt_searchSerie.Text = "Procurar"
        Me.bt_searchSerie.UseVisualStyleBackColor = True
        '
        'lb_seriesName
        '
        Me.lb_seriesName.FormattingEnabled = True
        Me.lb_seriesName.Location = New System.Drawing.Point(4, 31)
        Me.lb_seriesName.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lb_seriesName.Name = "lb_seriesName"
        Me.lb_seriesName.Size = New System.Drawing.Size(282, 134)
        Me.lb_seriesName.TabIndex = 1
        '
        'pb_banner
        '
        Me.pb_banner.Location = New System.Drawing.Point(4, 169)
        Me.pb_banner.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pb_banner.Name = "pb_banner"
        Me.pb_banner.Size = New System.Drawing.Size(570, 114)
        Me.pb_banner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_banner.TabIndex = 3
        Me.pb_banner.TabStop = False
        '
        'rtb_overview
        '
        Me.rtb_overview.Location = New System.Drawing.Point(292, 31)
        Me.rtb_overview.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.rtb_overview.Name = "rtb_overview"
        Me.rtb_overview.ReadOnly = True
        Me.rtb_overview.Size = New System.Drawing.Size(282, 134)
        Me.rtb_overview.TabIndex = 5
        Me.rtb_overview.Text = ""
        '
        'lab_link
        '
        Me.lab_link.AutoSize = True
        Me.lab_link.Location = New System.Drawing.Point(520, 8)
        Me.lab_link.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lab_link.Name = "lab_link"
        Me.lab_link.Size = New System.Drawing.Size(57, 13)
        Me.lab_link.TabIndex = 7
        Me.lab_link.TabStop = True
        Me.lab_link.Text = "IMDB Link"
        '
        'lab_firstAired
        '
        Me.lab_firstAired.AutoSize = True
        Me.lab_firstAired.Location = New System.Drawing.Point(293, 8)
        Me.lab_firstAired.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lab_firstAired.Name = "lab_firstAired"
        Me.lab_firstAired.Size = New System.Drawing.Size(145, 13)
        Me.lab_firstAired.TabIndex = 6
        Me.lab_firstAired.Text = "Primeira emissão: 2012-27-02"
        '
        'bt_addExit
        '
        Me.bt_addExit.Location = New System.Drawing.Point(189, 288)
        Me.bt_addExit.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.bt_addExit.Name = "bt_addExit"
        Me.bt_addExit.Size = New System.Drawing.Size(96, 41)
        Me.bt_addExit.TabIndex = 3
        Me.bt_addExit.Text = "Adicionar e Sair"
        Me.bt_addExit.UseVisualStyleBackColor = True
        '
        'bt_cancel
        '
        Me.bt_cancel.Location = New System.Drawing.Point(292, 288)
        Me.bt_cancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(96, 41)
        Me.bt_cancel.TabIndex = 4
        Me.bt_cancel.Text = "Cancelar"
        Me.bt_cancel.UseVisualStyleBackColor = True
        '
        'form_addSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 332)
        Me.ControlBox = False
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.bt_addExit)
        Me.Controls.Add(Me.lab_firstAired)
        Me.Controls.Add(Me.lab_link)
        Me.Controls.Add(Me.rtb_overview)
        Me.Controls.Add(Me.pb_banner)
        Me.Controls.Add(Me.lb_seriesName)
        Me.Controls.Add(Me.bt_searchSerie)
        Me.Controls.Add(Me.tb_searchSerie)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "form_addSeries"
        Me.ShowInTaskbar = False
        Me.Text = "Adicionar Série"
        CType(Me.pb_banner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb_searchSerie As System.Windows.Forms.TextBox
    Friend WithEvents bt_searchSerie As System.Windows.Forms.Button
    Friend WithEvents lb_seriesName As System.Windows.Forms.ListBox
    Friend WithEvents pb_banner As System.Windows.Forms.PictureBox
    Friend WithEvents rtb_overview As System.Windows.Forms.RichTextBox
    Friend WithEvents lab_link As System.Windows.Forms.LinkLabel
    Friend WithEvents lab_firstAired As System.Windows.Forms.Label
    Friend WithEvents bt_addExit As System.Windows.Forms.Button
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
End Class
