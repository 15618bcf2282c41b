<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class loadManager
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
        Me.pBar_loading = New System.Windows.Forms.ProgressBar()
        Me.lab_loadText = New System.Windows.Forms.Label()
        Me.lab_progress = New System.Windows.Forms.Label()
        Me.bWorkwer_savingSerie = New System.ComponentModel.BackgroundWorker()
        Me.bWorker_updatingArray = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'pBar_loading
        '
        Me.pBar_loading.Location = New System.Drawing.Point(6, 85)
        Me.pBar_loading.Name = "pBar_loading"
        Me.pBar_loading.Size = New System.Drawing.Size(175, 23)
        Me.pBar_loading.TabIndex = 0
        '
        'lab_loadText
        '
        Me.lab_loadText.AutoSize = True
        Me.lab_loadText.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_loadText.Location = New System.Drawing.Point(7, 7)
        Me.lab_loadText.MaximumSize = New System.Drawing.Size(150, 0)
        Me.lab_loadText.Name = "lab_loadText"
        Me.lab_loadText.Size = New System.Drawing.Size(0, 17)
        Me.lab_loadText.TabIndex = 1
        '
        'lab_progress
        '
        Me.lab_progress.AutoSize = True
        Me.lab_progress.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_progress.Location = New System.Drawing.Point(88, 56)
        Me.lab_progress.Name = "lab_progress"
        Me.lab_progress.Size = New System.Drawing.Size(0, 20)
        Me.lab_progress.TabIndex = 2
        '
        'bWorkwer_savingSerie
        '
        Me.bWorkwer_savingSerie.WorkerReportsProgress = True
        Me.bWorkwer_savingSerie.WorkerSupportsCancellation = True
        '
        'bWorker_updatingArray
        '
        Me.bWorker_updatingArray.WorkerReportsProgress = True
        Me.bWorker_updatingArray.WorkerSupportsCancellation = True
        '
        'loadManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(187, 113)
        Me.ControlBox = False
        Me.Controls.Add(Me.lab_progress)
        Me.Controls.Add(Me.lab_loadText)
        Me.Controls.Add(Me.pBar_loading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "loadManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pBar_loading As System.Windows.Forms.ProgressBar
    Friend WithEvents lab_loadText As System.Windows.Forms.Label
    Friend WithEvents lab_progress As System.Windows.Forms.Label
    Friend WithEvents bWorkwer_savingSerie As System.ComponentModel.BackgroundWorker
    Friend WithEvents bWorker_updatingArray As System.ComponentModel.BackgroundWorker
End Class
