<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Others
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pb_series = New System.Windows.Forms.PictureBox()
        Me.bt_prev_series = New System.Windows.Forms.Button()
        Me.bt_next_series = New System.Windows.Forms.Button()
        Me.rtb_abouts = New System.Windows.Forms.RichTextBox()
        Me.rtb_epOverview = New System.Windows.Forms.RichTextBox()
        Me.lv_specials = New System.Windows.Forms.ListView()
        Me.pb_season = New System.Windows.Forms.PictureBox()
        Me.pb_poster = New System.Windows.Forms.PictureBox()
        Me.pb_prev_season = New System.Windows.Forms.Button()
        Me.pb_next_season = New System.Windows.Forms.Button()
        Me.pb_prev_poster = New System.Windows.Forms.Button()
        Me.pb_next_poster = New System.Windows.Forms.Button()
        CType(Me.pb_series, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_season, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_poster, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb_series
        '
        Me.pb_series.Location = New System.Drawing.Point(19, 1)
        Me.pb_series.Name = "pb_series"
        Me.pb_series.Size = New System.Drawing.Size(446, 86)
        Me.pb_series.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_series.TabIndex = 0
        Me.pb_series.TabStop = False
        '
        'bt_prev_series
        '
        Me.bt_prev_series.Location = New System.Drawing.Point(0, 1)
        Me.bt_prev_series.Name = "bt_prev_series"
        Me.bt_prev_series.Size = New System.Drawing.Size(18, 86)
        Me.bt_prev_series.TabIndex = 1
        Me.bt_prev_series.Text = "<"
        Me.bt_prev_series.UseVisualStyleBackColor = True
        '
        'bt_next_series
        '
        Me.bt_next_series.Location = New System.Drawing.Point(466, 1)
        Me.bt_next_series.Name = "bt_next_series"
        Me.bt_next_series.Size = New System.Drawing.Size(18, 86)
        Me.bt_next_series.TabIndex = 2
        Me.bt_next_series.Text = ">"
        Me.bt_next_series.UseVisualStyleBackColor = True
        '
        'rtb_abouts
        '
        Me.rtb_abouts.Location = New System.Drawing.Point(1, 93)
        Me.rtb_abouts.Name = "rtb_abouts"
        Me.rtb_abouts.ReadOnly = True
        Me.rtb_abouts.Size = New System.Drawing.Size(484, 78)
        Me.rtb_abouts.TabIndex = 3
        Me.rtb_abouts.Text = ""
        '
        'rtb_epOverview
        '
        Me.rtb_epOverview.Location = New System.Drawing.Point(1, 384)
        Me.rtb_epOverview.Name = "rtb_epOverview"
        Me.rtb_epOverview.Size = New System.Drawing.Size(484, 83)
        Me.rtb_epOverview.TabIndex = 5
        Me.rtb_epOverview.Text = ""
        '
        'lv_specials
        '
        Me.lv_specials.FullRowSelect = True
        Me.lv_specials.GridLines = True
        Me.lv_specials.Location = New System.Drawing.Point(2, 175)
        Me.lv_specials.MultiSelect = False
        Me.lv_specials.Name = "lv_specials"
        Me.lv_specials.Size = New System.Drawing.Size(483, 203)
        Me.lv_specials.TabIndex = 6
        Me.lv_specials.UseCompatibleStateImageBehavior = False
        Me.lv_specials.View = System.Windows.Forms.View.Details
        '
        'pb_season
        '
        Me.pb_season.Location = New System.Drawing.Point(490, 1)
        Me.pb_season.Name = "pb_season"
        Me.pb_season.Size = New System.Drawing.Size(341, 442)
        Me.pb_season.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_season.TabIndex = 7
        Me.pb_season.TabStop = False
        '
        'pb_poster
        '
        Me.pb_poster.Location = New System.Drawing.Point(834, 1)
        Me.pb_poster.Name = "pb_poster"
        Me.pb_poster.Size = New System.Drawing.Size(341, 442)
        Me.pb_poster.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_poster.TabIndex = 8
        Me.pb_poster.TabStop = False
        '
        'pb_prev_season
        '
        Me.pb_prev_season.Location = New System.Drawing.Point(490, 445)
        Me.pb_prev_season.Name = "pb_prev_season"
        Me.pb_prev_season.Size = New System.Drawing.Size(170, 22)
        Me.pb_prev_season.TabIndex = 9
        Me.pb_prev_season.Text = "<"
        Me.pb_prev_season.UseVisualStyleBackColor = True
        '
        'pb_next_season
        '
        Me.pb_next_season.Location = New System.Drawing.Point(661, 445)
        Me.pb_next_season.Name = "pb_next_season"
        Me.pb_next_season.Size = New System.Drawing.Size(170, 22)
        Me.pb_next_season.TabIndex = 10
        Me.pb_next_season.Text = ">"
        Me.pb_next_season.UseVisualStyleBackColor = True
        '
        'pb_prev_poster
        '
        Me.pb_prev_poster.Location = New System.Drawing.Point(834, 445)
        Me.pb_prev_poster.Name = "pb_prev_poster"
        Me.pb_prev_poster.Size = New System.Drawing.Size(170, 22)
        Me.pb_prev_poster.TabIndex = 11
        Me.pb_prev_poster.Text = "<"
        Me.pb_prev_poster.UseVisualStyleBackColor = True
        '
        'pb_next_poster
        '
        Me.pb_next_poster.Location = New System.Drawing.Point(1005, 445)
        Me.pb_next_poster.Name = "pb_next_poster"
        Me.pb_next_poster.Size = New System.Drawing.Size(170, 22)
        Me.pb_next_poster.TabIndex = 12
        Me.pb_next_poster.Text = ">"
        Me.pb_next_poster.UseVisualStyleBackColor = True
        '
        'frm_Others
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1177, 471)
        Me.Controls.Add(Me.pb_next_poster)
        Me.Controls.Add(Me.pb_prev_poster)
        Me.Controls.Add(Me.pb_next_season)
        Me.Controls.Add(Me.pb_prev_season)
        Me.Controls.Add(Me.pb_poster)
        Me.Controls.Add(Me.pb_season)
        Me.Controls.Add(Me.lv_specials)
        Me.Controls.Add(Me.rtb_epOverview)
        Me.Controls.Add(Me.rtb_abouts)
        Me.Controls.Add(Me.bt_next_series)
        Me.Controls.Add(Me.bt_prev_series)
        Me.Controls.Add(Me.pb_series)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Others"
        Me.ShowIcon = False
        Me.Text = "Extras"
        CType(Me.pb_series, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_season, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_poster, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pb_series As System.Windows.Forms.PictureBox
    Friend WithEvents bt_prev_series As System.Windows.Forms.Button
    Friend WithEvents bt_next_series As System.Windows.Forms.Button
    Friend WithEvents rtb_abouts As System.Windows.Forms.RichTextBox
    Friend WithEvents rtb_epOverview As System.Windows.Forms.RichTextBox
    Friend WithEvents lv_specials As System.Windows.Forms.ListView
    Friend WithEvents pb_season As System.Windows.Forms.PictureBox
    Friend WithEvents pb_poster As System.Windows.Forms.PictureBox
    Friend WithEvents pb_prev_season As System.Windows.Forms.Button
    Friend WithEvents pb_next_season As System.Windows.Forms.Button
    Friend WithEvents pb_prev_poster As System.Windows.Forms.Button
    Friend WithEvents pb_next_poster As System.Windows.Forms.Button
End Class
