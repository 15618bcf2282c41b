<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_options
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_options))
        Me.cb_theme = New System.Windows.Forms.ComboBox()
        Me.lab_theme = New System.Windows.Forms.Label()
        Me.cb_language = New System.Windows.Forms.ComboBox()
        Me.lab_language = New System.Windows.Forms.Label()
        Me.ckB_updateOnStart = New System.Windows.Forms.CheckBox()
        Me.ckB_notify = New System.Windows.Forms.CheckBox()
        Me.cb_notifyHours = New System.Windows.Forms.ComboBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ckB_showUp = New System.Windows.Forms.CheckBox()
        Me.bt_ok = New System.Windows.Forms.Button()
        Me.ckB_updateHours = New System.Windows.Forms.CheckBox()
        Me.cb_updateHours = New System.Windows.Forms.ComboBox()
        Me.cd_themeForms = New System.Windows.Forms.ColorDialog()
        Me.bt_backColor = New System.Windows.Forms.Button()
        Me.bt_fontColor = New System.Windows.Forms.Button()
        Me.bt_default = New System.Windows.Forms.Button()
        Me.cd_themeFont = New System.Windows.Forms.ColorDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ckB_unlockWindow = New System.Windows.Forms.CheckBox()
        Me.lab_unlockWindow = New System.Windows.Forms.Label()
        Me.bt_ckUpdates = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cb_theme
        '
        Me.cb_theme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_theme.FormattingEnabled = True
        Me.cb_theme.Location = New System.Drawing.Point(132, 3)
        Me.cb_theme.Margin = New System.Windows.Forms.Padding(2)
        Me.cb_theme.Name = "cb_theme"
        Me.cb_theme.Size = New System.Drawing.Size(150, 21)
        Me.cb_theme.TabIndex = 0
        '
        'lab_theme
        '
        Me.lab_theme.AutoSize = True
        Me.lab_theme.Location = New System.Drawing.Point(4, 6)
        Me.lab_theme.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lab_theme.Name = "lab_theme"
        Me.lab_theme.Size = New System.Drawing.Size(0, 13)
        Me.lab_theme.TabIndex = 1
        '
        'cb_language
        '
        Me.cb_language.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_language.FormattingEnabled = True
        Me.cb_language.Location = New System.Drawing.Point(132, 64)
        Me.cb_language.Margin = New System.Windows.Forms.Padding(2)
        Me.cb_language.Name = "cb_language"
        Me.cb_language.Size = New System.Drawing.Size(150, 21)
        Me.cb_language.TabIndex = 2
        '
        'lab_language
        '
        Me.lab_language.AutoSize = True
        Me.lab_language.Location = New System.Drawing.Point(4, 72)
        Me.lab_language.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lab_language.Name = "lab_language"
        Me.lab_language.Size = New System.Drawing.Size(0, 13)
        Me.lab_language.TabIndex = 3
        '
        'ckB_updateOnStart
        '
        Me.ckB_updateOnStart.AutoSize = True
        Me.ckB_updateOnStart.Location = New System.Drawing.Point(4, 100)
        Me.ckB_updateOnStart.Margin = New System.Windows.Forms.Padding(2)
        Me.ckB_updateOnStart.Name = "ckB_updateOnStart"
        Me.ckB_updateOnStart.Size = New System.Drawing.Size(15, 14)
        Me.ckB_updateOnStart.TabIndex = 5
        Me.ckB_updateOnStart.UseVisualStyleBackColor = True
        '
        'ckB_notify
        '
        Me.ckB_notify.AutoSize = True
        Me.ckB_notify.Location = New System.Drawing.Point(4, 186)
        Me.ckB_notify.Margin = New System.Windows.Forms.Padding(2)
        Me.ckB_notify.Name = "ckB_notify"
        Me.ckB_notify.Size = New System.Drawing.Size(15, 14)
        Me.ckB_notify.TabIndex = 6
        Me.ckB_notify.UseVisualStyleBackColor = True
        '
        'cb_notifyHours
        '
        Me.cb_notifyHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_notifyHours.FormattingEnabled = True
        Me.cb_notifyHours.Location = New System.Drawing.Point(220, 183)
        Me.cb_notifyHours.Margin = New System.Windows.Forms.Padding(2)
        Me.cb_notifyHours.Name = "cb_notifyHours"
        Me.cb_notifyHours.Size = New System.Drawing.Size(40, 21)
        Me.cb_notifyHours.TabIndex = 7
        '
        'ckB_showUp
        '
        Me.ckB_showUp.AutoSize = True
        Me.ckB_showUp.Location = New System.Drawing.Point(4, 155)
        Me.ckB_showUp.Margin = New System.Windows.Forms.Padding(2)
        Me.ckB_showUp.Name = "ckB_showUp"
        Me.ckB_showUp.Size = New System.Drawing.Size(15, 14)
        Me.ckB_showUp.TabIndex = 8
        Me.ckB_showUp.UseVisualStyleBackColor = True
        '
        'bt_ok
        '
        Me.bt_ok.Location = New System.Drawing.Point(217, 253)
        Me.bt_ok.Margin = New System.Windows.Forms.Padding(2)
        Me.bt_ok.Name = "bt_ok"
        Me.bt_ok.Size = New System.Drawing.Size(57, 21)
        Me.bt_ok.TabIndex = 9
        Me.bt_ok.Text = "OK"
        Me.bt_ok.UseVisualStyleBackColor = True
        '
        'ckB_updateHours
        '
        Me.ckB_updateHours.AutoSize = True
        Me.ckB_updateHours.Location = New System.Drawing.Point(4, 125)
        Me.ckB_updateHours.Margin = New System.Windows.Forms.Padding(2)
        Me.ckB_updateHours.Name = "ckB_updateHours"
        Me.ckB_updateHours.Size = New System.Drawing.Size(15, 14)
        Me.ckB_updateHours.TabIndex = 10
        Me.ckB_updateHours.UseVisualStyleBackColor = True
        '
        'cb_updateHours
        '
        Me.cb_updateHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_updateHours.FormattingEnabled = True
        Me.cb_updateHours.Location = New System.Drawing.Point(220, 125)
        Me.cb_updateHours.Margin = New System.Windows.Forms.Padding(2)
        Me.cb_updateHours.Name = "cb_updateHours"
        Me.cb_updateHours.Size = New System.Drawing.Size(40, 21)
        Me.cb_updateHours.TabIndex = 11
        '
        'bt_backColor
        '
        Me.bt_backColor.Location = New System.Drawing.Point(9, 28)
        Me.bt_backColor.Margin = New System.Windows.Forms.Padding(2)
        Me.bt_backColor.Name = "bt_backColor"
        Me.bt_backColor.Size = New System.Drawing.Size(98, 19)
        Me.bt_backColor.TabIndex = 12
        Me.bt_backColor.UseVisualStyleBackColor = True
        '
        'bt_fontColor
        '
        Me.bt_fontColor.Location = New System.Drawing.Point(120, 28)
        Me.bt_fontColor.Margin = New System.Windows.Forms.Padding(2)
        Me.bt_fontColor.Name = "bt_fontColor"
        Me.bt_fontColor.Size = New System.Drawing.Size(98, 19)
        Me.bt_fontColor.TabIndex = 13
        Me.bt_fontColor.UseVisualStyleBackColor = True
        '
        'bt_default
        '
        Me.bt_default.Location = New System.Drawing.Point(227, 28)
        Me.bt_default.Margin = New System.Windows.Forms.Padding(2)
        Me.bt_default.Name = "bt_default"
        Me.bt_default.Size = New System.Drawing.Size(55, 19)
        Me.bt_default.TabIndex = 15
        Me.bt_default.Text = "Default"
        Me.bt_default.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(265, 187)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "HH"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(265, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "HH"
        '
        'ckB_unlockWindow
        '
        Me.ckB_unlockWindow.AutoSize = True
        Me.ckB_unlockWindow.Location = New System.Drawing.Point(4, 219)
        Me.ckB_unlockWindow.MaximumSize = New System.Drawing.Size(270, 100)
        Me.ckB_unlockWindow.Name = "ckB_unlockWindow"
        Me.ckB_unlockWindow.Size = New System.Drawing.Size(15, 14)
        Me.ckB_unlockWindow.TabIndex = 19
        Me.ckB_unlockWindow.UseVisualStyleBackColor = True
        '
        'lab_unlockWindow
        '
        Me.lab_unlockWindow.AutoSize = True
        Me.lab_unlockWindow.Location = New System.Drawing.Point(25, 219)
        Me.lab_unlockWindow.MaximumSize = New System.Drawing.Size(260, 30)
        Me.lab_unlockWindow.Name = "lab_unlockWindow"
        Me.lab_unlockWindow.Size = New System.Drawing.Size(0, 13)
        Me.lab_unlockWindow.TabIndex = 20
        '
        'bt_ckUpdates
        '
        Me.bt_ckUpdates.Location = New System.Drawing.Point(4, 253)
        Me.bt_ckUpdates.Margin = New System.Windows.Forms.Padding(2)
        Me.bt_ckUpdates.Name = "bt_ckUpdates"
        Me.bt_ckUpdates.Size = New System.Drawing.Size(165, 21)
        Me.bt_ckUpdates.TabIndex = 21
        Me.bt_ckUpdates.Text = "ckUpdates"
        Me.bt_ckUpdates.UseVisualStyleBackColor = True
        '
        'frm_options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 282)
        Me.ControlBox = False
        Me.Controls.Add(Me.bt_ckUpdates)
        Me.Controls.Add(Me.lab_unlockWindow)
        Me.Controls.Add(Me.ckB_unlockWindow)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.bt_default)
        Me.Controls.Add(Me.bt_fontColor)
        Me.Controls.Add(Me.bt_backColor)
        Me.Controls.Add(Me.cb_updateHours)
        Me.Controls.Add(Me.ckB_updateHours)
        Me.Controls.Add(Me.bt_ok)
        Me.Controls.Add(Me.ckB_showUp)
        Me.Controls.Add(Me.cb_notifyHours)
        Me.Controls.Add(Me.ckB_notify)
        Me.Controls.Add(Me.ckB_updateOnStart)
        Me.Controls.Add(Me.lab_language)
        Me.Controls.Add(Me.cb_language)
        Me.Controls.Add(Me.lab_theme)
        Me.Controls.Add(Me.cb_theme)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_options"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cb_theme As ComboBox
    Friend WithEvents lab_theme As Label
    Friend WithEvents cb_language As ComboBox
    Friend WithEvents lab_language As Label
    Friend WithEvents ckB_updateOnStart As CheckBox
    Friend WithEvents ckB_notify As CheckBox
    Friend WithEvents cb_notifyHours As ComboBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ckB_showUp As CheckBox
    Friend WithEvents bt_ok As Button
    Friend WithEvents ckB_updateHours As CheckBox
    Friend WithEvents cb_updateHours As ComboBox
    Friend WithEvents cd_themeForms As ColorDialog
    Friend WithEvents bt_backColor As Button
    Friend WithEvents bt_fontColor As Button
    Friend WithEvents bt_default As Button
    Friend WithEvents cd_themeFont As ColorDialog
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ckB_unlockWindow As CheckBox
    Friend WithEvents lab_unlockWindow As Label
    Friend WithEvents bt_ckUpdates As Button
End Class
