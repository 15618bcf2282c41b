<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_main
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
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"111", "2012-12-12", "EPISODE NAME"}, -1)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.lv_seriesName = New System.Windows.Forms.ListView()
        Me.tb_filter = New System.Windows.Forms.TextBox()
        Me.rtb_serieOverview = New System.Windows.Forms.RichTextBox()
        Me.cb_season = New System.Windows.Forms.ComboBox()
        Me.cb_searchSub = New System.Windows.Forms.ComboBox()
        Me.lv_episodes = New System.Windows.Forms.ListView()
        Me.viewed = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.airDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.episodeName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rtb_episodeOverview = New System.Windows.Forms.RichTextBox()
        Me.lab_IMDB = New System.Windows.Forms.LinkLabel()
        Me.tray_so = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ms_tray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmr_notify = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_update = New System.Windows.Forms.Timer(Me.components)
        Me.pb_19 = New System.Windows.Forms.PictureBox()
        Me.pb_11 = New System.Windows.Forms.PictureBox()
        Me.pb_17 = New System.Windows.Forms.PictureBox()
        Me.pb_18 = New System.Windows.Forms.PictureBox()
        Me.pb_14 = New System.Windows.Forms.PictureBox()
        Me.pb_15 = New System.Windows.Forms.PictureBox()
        Me.pb_6 = New System.Windows.Forms.PictureBox()
        Me.pb_7 = New System.Windows.Forms.PictureBox()
        Me.pb_8 = New System.Windows.Forms.PictureBox()
        Me.pb_13 = New System.Windows.Forms.PictureBox()
        Me.pb_9 = New System.Windows.Forms.PictureBox()
        Me.pb_5 = New System.Windows.Forms.PictureBox()
        Me.pb_12 = New System.Windows.Forms.PictureBox()
        Me.pb_10 = New System.Windows.Forms.PictureBox()
        Me.pb_1 = New System.Windows.Forms.PictureBox()
        Me.pb_2 = New System.Windows.Forms.PictureBox()
        Me.pb_3 = New System.Windows.Forms.PictureBox()
        Me.pb_16 = New System.Windows.Forms.PictureBox()
        Me.pb_4 = New System.Windows.Forms.PictureBox()
        Me.pb_0 = New System.Windows.Forms.PictureBox()
        Me.pb_banner = New System.Windows.Forms.PictureBox()
        Me.lbl_AirTime = New System.Windows.Forms.Label()
        Me.ms_Links = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ms_rightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.pb_19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_banner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lv_seriesName
        '
        Me.lv_seriesName.FullRowSelect = True
        Me.lv_seriesName.GridLines = True
        Me.lv_seriesName.HideSelection = False
        Me.lv_seriesName.Location = New System.Drawing.Point(5, 84)
        Me.lv_seriesName.MultiSelect = False
        Me.lv_seriesName.Name = "lv_seriesName"
        Me.lv_seriesName.Size = New System.Drawing.Size(585, 555)
        Me.lv_seriesName.TabIndex = 0
        Me.lv_seriesName.TileSize = New System.Drawing.Size(168, 80)
        Me.lv_seriesName.UseCompatibleStateImageBehavior = False
        Me.lv_seriesName.View = System.Windows.Forms.View.Details
        '
        'tb_filter
        '
        Me.tb_filter.Location = New System.Drawing.Point(5, 54)
        Me.tb_filter.Name = "tb_filter"
        Me.tb_filter.Size = New System.Drawing.Size(233, 19)
        Me.tb_filter.TabIndex = 1
        '
        'rtb_serieOverview
        '
        Me.rtb_serieOverview.Location = New System.Drawing.Point(668, 149)
        Me.rtb_serieOverview.Name = "rtb_serieOverview"
        Me.rtb_serieOverview.ReadOnly = True
        Me.rtb_serieOverview.Size = New System.Drawing.Size(630, 85)
        Me.rtb_serieOverview.TabIndex = 3
        Me.rtb_serieOverview.Text = ""
        '
        'cb_season
        '
        Me.cb_season.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_season.FormattingEnabled = True
        Me.cb_season.Items.AddRange(New Object() {"100"})
        Me.cb_season.Location = New System.Drawing.Point(608, 181)
        Me.cb_season.Name = "cb_season"
        Me.cb_season.Size = New System.Drawing.Size(55, 21)
        Me.cb_season.TabIndex = 4
        '
        'cb_searchSub
        '
        Me.cb_searchSub.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_searchSub.FormattingEnabled = True
        Me.cb_searchSub.Location = New System.Drawing.Point(410, 55)
        Me.cb_searchSub.Name = "cb_searchSub"
        Me.cb_searchSub.Size = New System.Drawing.Size(134, 21)
        Me.cb_searchSub.TabIndex = 27
        '
        'lv_episodes
        '
        Me.lv_episodes.CheckBoxes = True
        Me.lv_episodes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.viewed, Me.airDate, Me.episodeName})
        Me.lv_episodes.FullRowSelect = True
        Me.lv_episodes.GridLines = True
        Me.lv_episodes.HideSelection = False
        ListViewItem1.StateImageIndex = 0
        Me.lv_episodes.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lv_episodes.Location = New System.Drawing.Point(608, 236)
        Me.lv_episodes.MultiSelect = False
        Me.lv_episodes.Name = "lv_episodes"
        Me.lv_episodes.Size = New System.Drawing.Size(556, 403)
        Me.lv_episodes.TabIndex = 30
        Me.lv_episodes.UseCompatibleStateImageBehavior = False
        Me.lv_episodes.View = System.Windows.Forms.View.Details
        '
        'viewed
        '
        Me.viewed.Text = "Visto"
        '
        'airDate
        '
        Me.airDate.Text = "Dia Emitido"
        Me.airDate.Width = 80
        '
        'episodeName
        '
        Me.episodeName.Text = "Episode Name"
        Me.episodeName.Width = 405
        '
        'rtb_episodeOverview
        '
        Me.rtb_episodeOverview.Location = New System.Drawing.Point(1165, 235)
        Me.rtb_episodeOverview.Name = "rtb_episodeOverview"
        Me.rtb_episodeOverview.ReadOnly = True
        Me.rtb_episodeOverview.Size = New System.Drawing.Size(133, 404)
        Me.rtb_episodeOverview.TabIndex = 33
        Me.rtb_episodeOverview.Text = ""
        '
        'lab_IMDB
        '
        Me.lab_IMDB.AutoSize = True
        Me.lab_IMDB.Location = New System.Drawing.Point(617, 148)
        Me.lab_IMDB.Name = "lab_IMDB"
        Me.lab_IMDB.Size = New System.Drawing.Size(34, 13)
        Me.lab_IMDB.TabIndex = 63
        Me.lab_IMDB.TabStop = True
        Me.lab_IMDB.Text = "IMDB"
        '
        'tray_so
        '
        Me.tray_so.ContextMenuStrip = Me.ms_tray
        Me.tray_so.Icon = CType(resources.GetObject("tray_so.Icon"), System.Drawing.Icon)
        Me.tray_so.Text = "Series Organizer"
        '
        'ms_tray
        '
        Me.ms_tray.Name = "ms_tray"
        Me.ms_tray.Size = New System.Drawing.Size(61, 4)
        '
        'tmr_notify
        '
        Me.tmr_notify.Enabled = True
        Me.tmr_notify.Interval = 60000
        '
        'tmr_update
        '
        Me.tmr_update.Enabled = True
        Me.tmr_update.Interval = 60000
        '
        'pb_19
        '
        Me.pb_19.Location = New System.Drawing.Point(267, 59)
        Me.pb_19.Name = "pb_19"
        Me.pb_19.Size = New System.Drawing.Size(25, 25)
        Me.pb_19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_19.TabIndex = 65
        Me.pb_19.TabStop = False
        '
        'pb_11
        '
        Me.pb_11.InitialImage = Nothing
        Me.pb_11.Location = New System.Drawing.Point(500, 4)
        Me.pb_11.Name = "pb_11"
        Me.pb_11.Size = New System.Drawing.Size(40, 40)
        Me.pb_11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_11.TabIndex = 64
        Me.pb_11.TabStop = False
        '
        'pb_17
        '
        Me.pb_17.Location = New System.Drawing.Point(608, 206)
        Me.pb_17.Name = "pb_17"
        Me.pb_17.Size = New System.Drawing.Size(25, 25)
        Me.pb_17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_17.TabIndex = 62
        Me.pb_17.TabStop = False
        '
        'pb_18
        '
        Me.pb_18.Location = New System.Drawing.Point(638, 206)
        Me.pb_18.Name = "pb_18"
        Me.pb_18.Size = New System.Drawing.Size(25, 25)
        Me.pb_18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_18.TabIndex = 61
        Me.pb_18.TabStop = False
        '
        'pb_14
        '
        Me.pb_14.Location = New System.Drawing.Point(365, 48)
        Me.pb_14.Name = "pb_14"
        Me.pb_14.Size = New System.Drawing.Size(30, 30)
        Me.pb_14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_14.TabIndex = 58
        Me.pb_14.TabStop = False
        '
        'pb_15
        '
        Me.pb_15.Location = New System.Drawing.Point(375, 48)
        Me.pb_15.Name = "pb_15"
        Me.pb_15.Size = New System.Drawing.Size(30, 30)
        Me.pb_15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_15.TabIndex = 57
        Me.pb_15.TabStop = False
        '
        'pb_6
        '
        Me.pb_6.Location = New System.Drawing.Point(275, 4)
        Me.pb_6.Name = "pb_6"
        Me.pb_6.Size = New System.Drawing.Size(40, 40)
        Me.pb_6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_6.TabIndex = 56
        Me.pb_6.TabStop = False
        '
        'pb_7
        '
        Me.pb_7.Location = New System.Drawing.Point(320, 4)
        Me.pb_7.Name = "pb_7"
        Me.pb_7.Size = New System.Drawing.Size(40, 40)
        Me.pb_7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_7.TabIndex = 55
        Me.pb_7.TabStop = False
        '
        'pb_8
        '
        Me.pb_8.Location = New System.Drawing.Point(365, 4)
        Me.pb_8.Name = "pb_8"
        Me.pb_8.Size = New System.Drawing.Size(40, 40)
        Me.pb_8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_8.TabIndex = 54
        Me.pb_8.TabStop = False
        '
        'pb_13
        '
        Me.pb_13.Location = New System.Drawing.Point(330, 49)
        Me.pb_13.Name = "pb_13"
        Me.pb_13.Size = New System.Drawing.Size(30, 30)
        Me.pb_13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_13.TabIndex = 53
        Me.pb_13.TabStop = False
        '
        'pb_9
        '
        Me.pb_9.Location = New System.Drawing.Point(410, 4)
        Me.pb_9.Name = "pb_9"
        Me.pb_9.Size = New System.Drawing.Size(40, 40)
        Me.pb_9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_9.TabIndex = 51
        Me.pb_9.TabStop = False
        '
        'pb_5
        '
        Me.pb_5.Location = New System.Drawing.Point(230, 4)
        Me.pb_5.Name = "pb_5"
        Me.pb_5.Size = New System.Drawing.Size(40, 40)
        Me.pb_5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_5.TabIndex = 50
        Me.pb_5.TabStop = False
        '
        'pb_12
        '
        Me.pb_12.Location = New System.Drawing.Point(545, 4)
        Me.pb_12.Name = "pb_12"
        Me.pb_12.Size = New System.Drawing.Size(40, 40)
        Me.pb_12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_12.TabIndex = 49
        Me.pb_12.TabStop = False
        '
        'pb_10
        '
        Me.pb_10.InitialImage = Nothing
        Me.pb_10.Location = New System.Drawing.Point(455, 4)
        Me.pb_10.Name = "pb_10"
        Me.pb_10.Size = New System.Drawing.Size(40, 40)
        Me.pb_10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_10.TabIndex = 48
        Me.pb_10.TabStop = False
        '
        'pb_1
        '
        Me.pb_1.Location = New System.Drawing.Point(50, 4)
        Me.pb_1.Name = "pb_1"
        Me.pb_1.Size = New System.Drawing.Size(40, 40)
        Me.pb_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_1.TabIndex = 47
        Me.pb_1.TabStop = False
        '
        'pb_2
        '
        Me.pb_2.Location = New System.Drawing.Point(95, 4)
        Me.pb_2.Name = "pb_2"
        Me.pb_2.Size = New System.Drawing.Size(40, 40)
        Me.pb_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_2.TabIndex = 46
        Me.pb_2.TabStop = False
        '
        'pb_3
        '
        Me.pb_3.Location = New System.Drawing.Point(140, 4)
        Me.pb_3.Name = "pb_3"
        Me.pb_3.Size = New System.Drawing.Size(40, 40)
        Me.pb_3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_3.TabIndex = 45
        Me.pb_3.TabStop = False
        '
        'pb_16
        '
        Me.pb_16.Location = New System.Drawing.Point(550, 49)
        Me.pb_16.Name = "pb_16"
        Me.pb_16.Size = New System.Drawing.Size(30, 30)
        Me.pb_16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_16.TabIndex = 44
        Me.pb_16.TabStop = False
        '
        'pb_4
        '
        Me.pb_4.Location = New System.Drawing.Point(185, 4)
        Me.pb_4.Name = "pb_4"
        Me.pb_4.Size = New System.Drawing.Size(40, 40)
        Me.pb_4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_4.TabIndex = 43
        Me.pb_4.TabStop = False
        '
        'pb_0
        '
        Me.pb_0.Location = New System.Drawing.Point(5, 4)
        Me.pb_0.Name = "pb_0"
        Me.pb_0.Size = New System.Drawing.Size(40, 40)
        Me.pb_0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_0.TabIndex = 42
        Me.pb_0.TabStop = False
        '
        'pb_banner
        '
        Me.pb_banner.Location = New System.Drawing.Point(608, 4)
        Me.pb_banner.Name = "pb_banner"
        Me.pb_banner.Size = New System.Drawing.Size(690, 140)
        Me.pb_banner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_banner.TabIndex = 2
        Me.pb_banner.TabStop = False
        '
        'lbl_AirTime
        '
        Me.lbl_AirTime.AutoSize = True
        Me.lbl_AirTime.Location = New System.Drawing.Point(608, 165)
        Me.lbl_AirTime.Name = "lbl_AirTime"
        Me.lbl_AirTime.Size = New System.Drawing.Size(0, 13)
        Me.lbl_AirTime.TabIndex = 66
        '
        'ms_Links
        '
        Me.ms_Links.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ms_Links.Name = "ms_Links"
        Me.ms_Links.Size = New System.Drawing.Size(61, 4)
        '
        'ms_rightClick
        '
        Me.ms_rightClick.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ms_rightClick.Name = "ms_Links"
        Me.ms_rightClick.Size = New System.Drawing.Size(61, 4)
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1304, 648)
        Me.Controls.Add(Me.lbl_AirTime)
        Me.Controls.Add(Me.pb_19)
        Me.Controls.Add(Me.pb_11)
        Me.Controls.Add(Me.lab_IMDB)
        Me.Controls.Add(Me.pb_17)
        Me.Controls.Add(Me.pb_18)
        Me.Controls.Add(Me.pb_14)
        Me.Controls.Add(Me.pb_15)
        Me.Controls.Add(Me.pb_6)
        Me.Controls.Add(Me.pb_7)
        Me.Controls.Add(Me.pb_8)
        Me.Controls.Add(Me.pb_13)
        Me.Controls.Add(Me.pb_9)
        Me.Controls.Add(Me.pb_5)
        Me.Controls.Add(Me.pb_12)
        Me.Controls.Add(Me.pb_10)
        Me.Controls.Add(Me.pb_1)
        Me.Controls.Add(Me.pb_2)
        Me.Controls.Add(Me.pb_3)
        Me.Controls.Add(Me.pb_16)
        Me.Controls.Add(Me.pb_4)
        Me.Controls.Add(Me.pb_0)
        Me.Controls.Add(Me.rtb_episodeOverview)
        Me.Controls.Add(Me.lv_episodes)
        Me.Controls.Add(Me.cb_searchSub)
        Me.Controls.Add(Me.cb_season)
        Me.Controls.Add(Me.rtb_serieOverview)
        Me.Controls.Add(Me.pb_banner)
        Me.Controls.Add(Me.tb_filter)
        Me.Controls.Add(Me.lv_seriesName)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frm_main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Series Organizer 3.6.3"
        CType(Me.pb_19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_banner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lv_seriesName As System.Windows.Forms.ListView
    Friend WithEvents tb_filter As System.Windows.Forms.TextBox
    Friend WithEvents pb_banner As System.Windows.Forms.PictureBox
    Friend WithEvents rtb_serieOverview As System.Windows.Forms.RichTextBox
    Friend WithEvents cb_season As System.Windows.Forms.ComboBox
    Friend WithEvents cb_searchSub As System.Windows.Forms.ComboBox
    Friend WithEvents lv_episodes As System.Windows.Forms.ListView
    Friend WithEvents viewed As System.Windows.Forms.ColumnHeader
    Friend WithEvents airDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents rtb_episodeOverview As System.Windows.Forms.RichTextBox
    Friend WithEvents episodeName As System.Windows.Forms.ColumnHeader
    Friend WithEvents pb_0 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_4 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_16 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_3 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_2 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_1 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_10 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_12 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_5 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_9 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_13 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_8 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_7 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_6 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_15 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_14 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_18 As System.Windows.Forms.PictureBox
    Friend WithEvents pb_17 As System.Windows.Forms.PictureBox
    Friend WithEvents lab_IMDB As System.Windows.Forms.LinkLabel
    Friend WithEvents pb_11 As System.Windows.Forms.PictureBox
    Friend WithEvents tray_so As System.Windows.Forms.NotifyIcon
    Friend WithEvents ms_tray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pb_19 As System.Windows.Forms.PictureBox
    Friend WithEvents tmr_notify As System.Windows.Forms.Timer
    Friend WithEvents tmr_update As System.Windows.Forms.Timer
    Friend WithEvents lbl_AirTime As System.Windows.Forms.Label
    Friend WithEvents ms_Links As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ms_rightClick As System.Windows.Forms.ContextMenuStrip
End Class
