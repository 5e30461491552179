Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.tab = New System.Windows.Forms.TabControl()
        Me.tabpage1 = New System.Windows.Forms.TabPage()
        Me.tabpage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.stat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.processstep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pb = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ActionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadRosterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshRosterViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshTrainingViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportActualRostercsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportWeightSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImortWeightSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TrainingMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseStudioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRosterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.colordlg = New System.Windows.Forms.ColorDialog()
        Me.grp_roster = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cmb_comparedate = New System.Windows.Forms.ComboBox()
        Me.btn_storedateremark = New System.Windows.Forms.Button()
        Me.txt_storedateremark = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_storedate = New System.Windows.Forms.ComboBox()
        Me.roster = New System.Windows.Forms.DataGridView()
        Me.grp_wpos = New System.Windows.Forms.GroupBox()
        Me.wpos = New System.Windows.Forms.DataGridView()
        Me.radio_asstars = New System.Windows.Forms.RadioButton()
        Me.radio_percentage_absolute = New System.Windows.Forms.RadioButton()
        Me.radio_percentage_roster = New System.Windows.Forms.RadioButton()
        Me.radio_absolute = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grp_weights = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.weight = New System.Windows.Forms.DataGridView()
        Me.grp_settings = New System.Windows.Forms.GroupBox()
        Me.grp_colorsettings = New System.Windows.Forms.GroupBox()
        Me.chk_intelligentdisplay = New System.Windows.Forms.CheckBox()
        Me.chk_nodecimals = New System.Windows.Forms.CheckBox()
        Me.chk_coloronpopup = New System.Windows.Forms.CheckBox()
        Me.lbl_font_canpopup = New System.Windows.Forms.Label()
        Me.btn_font_canpopup = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lbl_bg_canpopup = New System.Windows.Forms.Label()
        Me.btn_bg_canpopup = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.lbl_tabletraining = New System.Windows.Forms.Label()
        Me.btn_tabletraining = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lbl_fontretire = New System.Windows.Forms.Label()
        Me.btn_fg_retire = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lbl_bgretire = New System.Windows.Forms.Label()
        Me.btn_bg_retire = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lbl_bgskillcap = New System.Windows.Forms.Label()
        Me.btn_bg_skillcap = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lbl_tableweights = New System.Windows.Forms.Label()
        Me.btn_tableweights = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lbl_tablewpos = New System.Windows.Forms.Label()
        Me.btn_tablewpos = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lbl_tableroster = New System.Windows.Forms.Label()
        Me.btn_tableroster = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lbl_fonttopvalue = New System.Windows.Forms.Label()
        Me.btn_fonttopvalue = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbl_fontinjured = New System.Windows.Forms.Label()
        Me.btn_fontinjured = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lbl_font_changedskill = New System.Windows.Forms.Label()
        Me.btn_fontchangedskill = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbl_topvalue = New System.Windows.Forms.Label()
        Me.btn_topvalue = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lbl_skillcap = New System.Windows.Forms.Label()
        Me.btn_skillcap = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lbl_injury = New System.Windows.Forms.Label()
        Me.btn_injured = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lbl_changedskill = New System.Windows.Forms.Label()
        Me.btn_changedskill = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grp_login = New System.Windows.Forms.GroupBox()
        Me.btn_savelogin = New System.Windows.Forms.Button()
        Me.txt_password = New System.Windows.Forms.TextBox()
        Me.txt_username = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grp_log = New System.Windows.Forms.GroupBox()
        Me.logbox = New System.Windows.Forms.TextBox()
        Me.grp_training = New System.Windows.Forms.GroupBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cmb_comparedate_tr = New System.Windows.Forms.ComboBox()
        Me.btn_storedateremark_tr = New System.Windows.Forms.Button()
        Me.txt_storedateremark_tr = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmb_storedate_tr = New System.Windows.Forms.ComboBox()
        Me.roster_tr = New System.Windows.Forms.DataGridView()
        Me.grp_staff_stadium = New System.Windows.Forms.GroupBox()
        Me.grp_stadium = New System.Windows.Forms.GroupBox()
        Me.g_stadium = New System.Windows.Forms.DataGridView()
        Me.grp_averages = New System.Windows.Forms.GroupBox()
        Me.chk_average_includeretiring = New System.Windows.Forms.CheckBox()
        Me.chk_avg_specialteam = New System.Windows.Forms.CheckBox()
        Me.chk_avg_defense = New System.Windows.Forms.CheckBox()
        Me.chk_avg_offense = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.grid_average_ya = New System.Windows.Forms.DataGridView()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.grid_average = New System.Windows.Forms.DataGridView()
        Me.forceinsecure = New System.Windows.Forms.CheckBox()
        Me.LabelInterfaceaddress = New System.Windows.Forms.Label()
        Me.tab.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.grp_roster.SuspendLayout()
        CType(Me.roster, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_wpos.SuspendLayout()
        CType(Me.wpos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_weights.SuspendLayout()
        CType(Me.weight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_settings.SuspendLayout()
        Me.grp_colorsettings.SuspendLayout()
        Me.grp_login.SuspendLayout()
        Me.grp_log.SuspendLayout()
        Me.grp_training.SuspendLayout()
        CType(Me.roster_tr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_staff_stadium.SuspendLayout()
        Me.grp_stadium.SuspendLayout()
        CType(Me.g_stadium, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_averages.SuspendLayout()
        CType(Me.grid_average_ya, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid_average, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tab
        '
        Me.tab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab.Controls.Add(Me.tabpage1)
        Me.tab.Controls.Add(Me.tabpage2)
        Me.tab.Controls.Add(Me.TabPage3)
        Me.tab.Controls.Add(Me.TabPage4)
        Me.tab.Controls.Add(Me.TabPage5)
        Me.tab.Controls.Add(Me.TabPage6)
        Me.tab.Controls.Add(Me.TabPage7)
        Me.tab.Controls.Add(Me.TabPage8)
        Me.tab.Location = New System.Drawing.Point(0, 27)
        Me.tab.Name = "tab"
        Me.tab.SelectedIndex = 0
        Me.tab.Size = New System.Drawing.Size(819, 25)
        Me.tab.TabIndex = 0
        '
        'tabpage1
        '
        Me.tabpage1.Location = New System.Drawing.Point(4, 22)
        Me.tabpage1.Name = "tabpage1"
        Me.tabpage1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpage1.Size = New System.Drawing.Size(811, 0)
        Me.tabpage1.TabIndex = 0
        Me.tabpage1.Text = "your roster"
        Me.tabpage1.UseVisualStyleBackColor = True
        '
        'tabpage2
        '
        Me.tabpage2.Location = New System.Drawing.Point(4, 22)
        Me.tabpage2.Name = "tabpage2"
        Me.tabpage2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpage2.Size = New System.Drawing.Size(811, 0)
        Me.tabpage2.TabIndex = 1
        Me.tabpage2.Text = "training (supporters only)"
        Me.tabpage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(811, 0)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "weighted positions"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(811, 0)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "skill weights"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(811, 0)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "settings"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(811, 0)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "log"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(811, 0)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "stadium"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(811, 0)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "averages / summaries"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stat, Me.processstep, Me.pb})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 650)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(825, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'stat
        '
        Me.stat.AutoSize = False
        Me.stat.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.stat.Name = "stat"
        Me.stat.Size = New System.Drawing.Size(300, 17)
        Me.stat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'processstep
        '
        Me.processstep.AutoSize = False
        Me.processstep.Name = "processstep"
        Me.processstep.Size = New System.Drawing.Size(150, 17)
        Me.processstep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pb
        '
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(150, 16)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActionsToolStripMenuItem, Me.MaintenanceToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(825, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ActionsToolStripMenuItem
        '
        Me.ActionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DownloadRosterToolStripMenuItem, Me.RefreshRosterViewToolStripMenuItem, Me.RefreshTrainingViewToolStripMenuItem, Me.ToolStripSeparator1, Me.ExportActualRostercsvToolStripMenuItem, Me.ExportWeightSettingsToolStripMenuItem, Me.ImortWeightSettingsToolStripMenuItem, Me.ToolStripSeparator2, Me.TrainingMonitorToolStripMenuItem, Me.ToolStripSeparator3, Me.CloseStudioToolStripMenuItem})
        Me.ActionsToolStripMenuItem.Name = "ActionsToolStripMenuItem"
        Me.ActionsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ActionsToolStripMenuItem.Text = "Actions"
        '
        'DownloadRosterToolStripMenuItem
        '
        Me.DownloadRosterToolStripMenuItem.Name = "DownloadRosterToolStripMenuItem"
        Me.DownloadRosterToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.DownloadRosterToolStripMenuItem.Text = "download data from MIVETIA"
        '
        'RefreshRosterViewToolStripMenuItem
        '
        Me.RefreshRosterViewToolStripMenuItem.Name = "RefreshRosterViewToolStripMenuItem"
        Me.RefreshRosterViewToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.RefreshRosterViewToolStripMenuItem.Text = "refresh roster view"
        '
        'RefreshTrainingViewToolStripMenuItem
        '
        Me.RefreshTrainingViewToolStripMenuItem.Enabled = False
        Me.RefreshTrainingViewToolStripMenuItem.Name = "RefreshTrainingViewToolStripMenuItem"
        Me.RefreshTrainingViewToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.RefreshTrainingViewToolStripMenuItem.Text = "refresh training view"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'ExportActualRostercsvToolStripMenuItem
        '
        Me.ExportActualRostercsvToolStripMenuItem.Name = "ExportActualRostercsvToolStripMenuItem"
        Me.ExportActualRostercsvToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ExportActualRostercsvToolStripMenuItem.Text = "export actual roster (csv)"
        '
        'ExportWeightSettingsToolStripMenuItem
        '
        Me.ExportWeightSettingsToolStripMenuItem.Name = "ExportWeightSettingsToolStripMenuItem"
        Me.ExportWeightSettingsToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ExportWeightSettingsToolStripMenuItem.Text = "export weight settings"
        '
        'ImortWeightSettingsToolStripMenuItem
        '
        Me.ImortWeightSettingsToolStripMenuItem.Name = "ImortWeightSettingsToolStripMenuItem"
        Me.ImortWeightSettingsToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ImortWeightSettingsToolStripMenuItem.Text = "import weight settings"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        'TrainingMonitorToolStripMenuItem
        '
        Me.TrainingMonitorToolStripMenuItem.Name = "TrainingMonitorToolStripMenuItem"
        Me.TrainingMonitorToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.TrainingMonitorToolStripMenuItem.Text = "training monitor"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(204, 6)
        '
        'CloseStudioToolStripMenuItem
        '
        Me.CloseStudioToolStripMenuItem.Name = "CloseStudioToolStripMenuItem"
        Me.CloseStudioToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.CloseStudioToolStripMenuItem.Text = "close studio"
        '
        'MaintenanceToolStripMenuItem
        '
        Me.MaintenanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteRosterToolStripMenuItem})
        Me.MaintenanceToolStripMenuItem.Name = "MaintenanceToolStripMenuItem"
        Me.MaintenanceToolStripMenuItem.Size = New System.Drawing.Size(88, 20)
        Me.MaintenanceToolStripMenuItem.Text = "Maintenance"
        '
        'DeleteRosterToolStripMenuItem
        '
        Me.DeleteRosterToolStripMenuItem.Name = "DeleteRosterToolStripMenuItem"
        Me.DeleteRosterToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.DeleteRosterToolStripMenuItem.Text = "delete roster data"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItem1.Text = "?"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AboutToolStripMenuItem.Text = "about"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "check for updates"
        '
        'grp_roster
        '
        Me.grp_roster.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_roster.Controls.Add(Me.Label35)
        Me.grp_roster.Controls.Add(Me.cmb_comparedate)
        Me.grp_roster.Controls.Add(Me.btn_storedateremark)
        Me.grp_roster.Controls.Add(Me.txt_storedateremark)
        Me.grp_roster.Controls.Add(Me.Label6)
        Me.grp_roster.Controls.Add(Me.Label3)
        Me.grp_roster.Controls.Add(Me.cmb_storedate)
        Me.grp_roster.Controls.Add(Me.roster)
        Me.grp_roster.Location = New System.Drawing.Point(731, 442)
        Me.grp_roster.Name = "grp_roster"
        Me.grp_roster.Size = New System.Drawing.Size(536, 274)
        Me.grp_roster.TabIndex = 3
        Me.grp_roster.TabStop = False
        Me.grp_roster.Text = "Roster"
        Me.grp_roster.Visible = False
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(344, 16)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(48, 13)
        Me.Label35.TabIndex = 14
        Me.Label35.Text = "compare"
        '
        'cmb_comparedate
        '
        Me.cmb_comparedate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_comparedate.FormattingEnabled = True
        Me.cmb_comparedate.Location = New System.Drawing.Point(398, 13)
        Me.cmb_comparedate.Name = "cmb_comparedate"
        Me.cmb_comparedate.Size = New System.Drawing.Size(131, 21)
        Me.cmb_comparedate.TabIndex = 13
        '
        'btn_storedateremark
        '
        Me.btn_storedateremark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_storedateremark.Location = New System.Drawing.Point(275, 11)
        Me.btn_storedateremark.Name = "btn_storedateremark"
        Me.btn_storedateremark.Size = New System.Drawing.Size(46, 22)
        Me.btn_storedateremark.TabIndex = 12
        Me.btn_storedateremark.Text = "save"
        Me.btn_storedateremark.UseVisualStyleBackColor = True
        '
        'txt_storedateremark
        '
        Me.txt_storedateremark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_storedateremark.Location = New System.Drawing.Point(96, 13)
        Me.txt_storedateremark.MaxLength = 50
        Me.txt_storedateremark.Name = "txt_storedateremark"
        Me.txt_storedateremark.Size = New System.Drawing.Size(173, 20)
        Me.txt_storedateremark.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(-42, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(132, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "remark for this refresh date"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(-239, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "parsed on"
        '
        'cmb_storedate
        '
        Me.cmb_storedate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_storedate.FormattingEnabled = True
        Me.cmb_storedate.Location = New System.Drawing.Point(-179, 13)
        Me.cmb_storedate.Name = "cmb_storedate"
        Me.cmb_storedate.Size = New System.Drawing.Size(131, 21)
        Me.cmb_storedate.TabIndex = 8
        '
        'roster
        '
        Me.roster.AllowUserToAddRows = False
        Me.roster.AllowUserToDeleteRows = False
        Me.roster.AllowUserToOrderColumns = True
        Me.roster.AllowUserToResizeRows = False
        Me.roster.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.roster.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.roster.Location = New System.Drawing.Point(7, 37)
        Me.roster.MultiSelect = False
        Me.roster.Name = "roster"
        Me.roster.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.roster.Size = New System.Drawing.Size(522, 231)
        Me.roster.TabIndex = 7
        '
        'grp_wpos
        '
        Me.grp_wpos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_wpos.Controls.Add(Me.wpos)
        Me.grp_wpos.Controls.Add(Me.radio_asstars)
        Me.grp_wpos.Controls.Add(Me.radio_percentage_absolute)
        Me.grp_wpos.Controls.Add(Me.radio_percentage_roster)
        Me.grp_wpos.Controls.Add(Me.radio_absolute)
        Me.grp_wpos.Controls.Add(Me.Label4)
        Me.grp_wpos.Location = New System.Drawing.Point(712, 107)
        Me.grp_wpos.Name = "grp_wpos"
        Me.grp_wpos.Size = New System.Drawing.Size(189, 149)
        Me.grp_wpos.TabIndex = 4
        Me.grp_wpos.TabStop = False
        Me.grp_wpos.Text = "Weighted positions"
        Me.grp_wpos.Visible = False
        '
        'wpos
        '
        Me.wpos.AllowUserToAddRows = False
        Me.wpos.AllowUserToDeleteRows = False
        Me.wpos.AllowUserToOrderColumns = True
        Me.wpos.AllowUserToResizeRows = False
        Me.wpos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wpos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.wpos.Location = New System.Drawing.Point(6, 31)
        Me.wpos.Name = "wpos"
        Me.wpos.Size = New System.Drawing.Size(174, 112)
        Me.wpos.TabIndex = 12
        '
        'radio_asstars
        '
        Me.radio_asstars.AutoSize = True
        Me.radio_asstars.Location = New System.Drawing.Point(628, 13)
        Me.radio_asstars.Name = "radio_asstars"
        Me.radio_asstars.Size = New System.Drawing.Size(61, 17)
        Me.radio_asstars.TabIndex = 11
        Me.radio_asstars.TabStop = True
        Me.radio_asstars.Text = "as stars"
        Me.radio_asstars.UseVisualStyleBackColor = True
        '
        'radio_percentage_absolute
        '
        Me.radio_percentage_absolute.AutoSize = True
        Me.radio_percentage_absolute.Location = New System.Drawing.Point(444, 13)
        Me.radio_percentage_absolute.Name = "radio_percentage_absolute"
        Me.radio_percentage_absolute.Size = New System.Drawing.Size(178, 17)
        Me.radio_percentage_absolute.TabIndex = 10
        Me.radio_percentage_absolute.Text = "percentage to possible maximum"
        Me.radio_percentage_absolute.UseVisualStyleBackColor = True
        '
        'radio_percentage_roster
        '
        Me.radio_percentage_roster.AutoSize = True
        Me.radio_percentage_roster.Location = New System.Drawing.Point(198, 13)
        Me.radio_percentage_roster.Name = "radio_percentage_roster"
        Me.radio_percentage_roster.Size = New System.Drawing.Size(234, 17)
        Me.radio_percentage_roster.TabIndex = 9
        Me.radio_percentage_roster.Text = "percentage to maximum values in your roster"
        Me.radio_percentage_roster.UseVisualStyleBackColor = True
        '
        'radio_absolute
        '
        Me.radio_absolute.AutoSize = True
        Me.radio_absolute.Checked = True
        Me.radio_absolute.Location = New System.Drawing.Point(93, 13)
        Me.radio_absolute.Name = "radio_absolute"
        Me.radio_absolute.Size = New System.Drawing.Size(94, 17)
        Me.radio_absolute.TabIndex = 8
        Me.radio_absolute.TabStop = True
        Me.radio_absolute.Text = "absolute value"
        Me.radio_absolute.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "show values as"
        '
        'grp_weights
        '
        Me.grp_weights.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_weights.Controls.Add(Me.Label5)
        Me.grp_weights.Controls.Add(Me.weight)
        Me.grp_weights.Location = New System.Drawing.Point(735, 64)
        Me.grp_weights.Name = "grp_weights"
        Me.grp_weights.Size = New System.Drawing.Size(801, 145)
        Me.grp_weights.TabIndex = 6
        Me.grp_weights.TabStop = False
        Me.grp_weights.Text = "Skill weights"
        Me.grp_weights.Visible = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(603, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "0=don't use     100=highest importance"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'weight
        '
        Me.weight.AllowUserToAddRows = False
        Me.weight.AllowUserToDeleteRows = False
        Me.weight.AllowUserToOrderColumns = True
        Me.weight.AllowUserToResizeRows = False
        Me.weight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.weight.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.weight.Location = New System.Drawing.Point(8, 32)
        Me.weight.MultiSelect = False
        Me.weight.Name = "weight"
        Me.weight.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.weight.Size = New System.Drawing.Size(786, 108)
        Me.weight.TabIndex = 5
        '
        'grp_settings
        '
        Me.grp_settings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_settings.Controls.Add(Me.grp_colorsettings)
        Me.grp_settings.Controls.Add(Me.grp_login)
        Me.grp_settings.Location = New System.Drawing.Point(62, 107)
        Me.grp_settings.Name = "grp_settings"
        Me.grp_settings.Size = New System.Drawing.Size(607, 460)
        Me.grp_settings.TabIndex = 7
        Me.grp_settings.TabStop = False
        Me.grp_settings.Text = "Settings"
        Me.grp_settings.Visible = False
        '
        'grp_colorsettings
        '
        Me.grp_colorsettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_colorsettings.Controls.Add(Me.chk_intelligentdisplay)
        Me.grp_colorsettings.Controls.Add(Me.chk_nodecimals)
        Me.grp_colorsettings.Controls.Add(Me.chk_coloronpopup)
        Me.grp_colorsettings.Controls.Add(Me.lbl_font_canpopup)
        Me.grp_colorsettings.Controls.Add(Me.btn_font_canpopup)
        Me.grp_colorsettings.Controls.Add(Me.Label36)
        Me.grp_colorsettings.Controls.Add(Me.lbl_bg_canpopup)
        Me.grp_colorsettings.Controls.Add(Me.btn_bg_canpopup)
        Me.grp_colorsettings.Controls.Add(Me.Label43)
        Me.grp_colorsettings.Controls.Add(Me.lbl_tabletraining)
        Me.grp_colorsettings.Controls.Add(Me.btn_tabletraining)
        Me.grp_colorsettings.Controls.Add(Me.Label26)
        Me.grp_colorsettings.Controls.Add(Me.lbl_fontretire)
        Me.grp_colorsettings.Controls.Add(Me.btn_fg_retire)
        Me.grp_colorsettings.Controls.Add(Me.Label24)
        Me.grp_colorsettings.Controls.Add(Me.lbl_bgretire)
        Me.grp_colorsettings.Controls.Add(Me.btn_bg_retire)
        Me.grp_colorsettings.Controls.Add(Me.Label20)
        Me.grp_colorsettings.Controls.Add(Me.lbl_bgskillcap)
        Me.grp_colorsettings.Controls.Add(Me.btn_bg_skillcap)
        Me.grp_colorsettings.Controls.Add(Me.Label15)
        Me.grp_colorsettings.Controls.Add(Me.lbl_tableweights)
        Me.grp_colorsettings.Controls.Add(Me.btn_tableweights)
        Me.grp_colorsettings.Controls.Add(Me.Label21)
        Me.grp_colorsettings.Controls.Add(Me.lbl_tablewpos)
        Me.grp_colorsettings.Controls.Add(Me.btn_tablewpos)
        Me.grp_colorsettings.Controls.Add(Me.Label23)
        Me.grp_colorsettings.Controls.Add(Me.lbl_tableroster)
        Me.grp_colorsettings.Controls.Add(Me.btn_tableroster)
        Me.grp_colorsettings.Controls.Add(Me.Label25)
        Me.grp_colorsettings.Controls.Add(Me.Label19)
        Me.grp_colorsettings.Controls.Add(Me.lbl_fonttopvalue)
        Me.grp_colorsettings.Controls.Add(Me.btn_fonttopvalue)
        Me.grp_colorsettings.Controls.Add(Me.Label13)
        Me.grp_colorsettings.Controls.Add(Me.lbl_fontinjured)
        Me.grp_colorsettings.Controls.Add(Me.btn_fontinjured)
        Me.grp_colorsettings.Controls.Add(Me.Label16)
        Me.grp_colorsettings.Controls.Add(Me.lbl_font_changedskill)
        Me.grp_colorsettings.Controls.Add(Me.btn_fontchangedskill)
        Me.grp_colorsettings.Controls.Add(Me.Label18)
        Me.grp_colorsettings.Controls.Add(Me.Label9)
        Me.grp_colorsettings.Controls.Add(Me.Label8)
        Me.grp_colorsettings.Controls.Add(Me.lbl_topvalue)
        Me.grp_colorsettings.Controls.Add(Me.btn_topvalue)
        Me.grp_colorsettings.Controls.Add(Me.Label14)
        Me.grp_colorsettings.Controls.Add(Me.lbl_skillcap)
        Me.grp_colorsettings.Controls.Add(Me.btn_skillcap)
        Me.grp_colorsettings.Controls.Add(Me.Label12)
        Me.grp_colorsettings.Controls.Add(Me.lbl_injury)
        Me.grp_colorsettings.Controls.Add(Me.btn_injured)
        Me.grp_colorsettings.Controls.Add(Me.Label10)
        Me.grp_colorsettings.Controls.Add(Me.lbl_changedskill)
        Me.grp_colorsettings.Controls.Add(Me.btn_changedskill)
        Me.grp_colorsettings.Controls.Add(Me.Label7)
        Me.grp_colorsettings.Location = New System.Drawing.Point(10, 145)
        Me.grp_colorsettings.Name = "grp_colorsettings"
        Me.grp_colorsettings.Size = New System.Drawing.Size(591, 384)
        Me.grp_colorsettings.TabIndex = 3
        Me.grp_colorsettings.TabStop = False
        Me.grp_colorsettings.Text = "Color / Display settings"
        '
        'chk_intelligentdisplay
        '
        Me.chk_intelligentdisplay.AutoSize = True
        Me.chk_intelligentdisplay.Location = New System.Drawing.Point(15, 356)
        Me.chk_intelligentdisplay.Name = "chk_intelligentdisplay"
        Me.chk_intelligentdisplay.Size = New System.Drawing.Size(312, 17)
        Me.chk_intelligentdisplay.TabIndex = 53
        Me.chk_intelligentdisplay.Text = "Use intelligent display based on skills weights (roster/training)"
        Me.chk_intelligentdisplay.UseVisualStyleBackColor = True
        '
        'chk_nodecimals
        '
        Me.chk_nodecimals.AutoSize = True
        Me.chk_nodecimals.Location = New System.Drawing.Point(15, 333)
        Me.chk_nodecimals.Name = "chk_nodecimals"
        Me.chk_nodecimals.Size = New System.Drawing.Size(212, 17)
        Me.chk_nodecimals.TabIndex = 52
        Me.chk_nodecimals.Text = "Don't use decimals on roster and export"
        Me.chk_nodecimals.UseVisualStyleBackColor = True
        '
        'chk_coloronpopup
        '
        Me.chk_coloronpopup.AutoSize = True
        Me.chk_coloronpopup.Location = New System.Drawing.Point(565, 35)
        Me.chk_coloronpopup.Name = "chk_coloronpopup"
        Me.chk_coloronpopup.Size = New System.Drawing.Size(83, 17)
        Me.chk_coloronpopup.TabIndex = 51
        Me.chk_coloronpopup.Text = "only popups"
        Me.chk_coloronpopup.UseVisualStyleBackColor = True
        '
        'lbl_font_canpopup
        '
        Me.lbl_font_canpopup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_font_canpopup.Location = New System.Drawing.Point(419, 168)
        Me.lbl_font_canpopup.Name = "lbl_font_canpopup"
        Me.lbl_font_canpopup.Size = New System.Drawing.Size(60, 16)
        Me.lbl_font_canpopup.TabIndex = 50
        '
        'btn_font_canpopup
        '
        Me.btn_font_canpopup.Location = New System.Drawing.Point(495, 164)
        Me.btn_font_canpopup.Name = "btn_font_canpopup"
        Me.btn_font_canpopup.Size = New System.Drawing.Size(62, 20)
        Me.btn_font_canpopup.TabIndex = 49
        Me.btn_font_canpopup.Text = "set"
        Me.btn_font_canpopup.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(324, 168)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(81, 13)
        Me.Label36.TabIndex = 48
        Me.Label36.Text = "trainingprogress"
        '
        'lbl_bg_canpopup
        '
        Me.lbl_bg_canpopup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_bg_canpopup.Location = New System.Drawing.Point(119, 167)
        Me.lbl_bg_canpopup.Name = "lbl_bg_canpopup"
        Me.lbl_bg_canpopup.Size = New System.Drawing.Size(60, 16)
        Me.lbl_bg_canpopup.TabIndex = 47
        '
        'btn_bg_canpopup
        '
        Me.btn_bg_canpopup.Location = New System.Drawing.Point(195, 163)
        Me.btn_bg_canpopup.Name = "btn_bg_canpopup"
        Me.btn_bg_canpopup.Size = New System.Drawing.Size(62, 20)
        Me.btn_bg_canpopup.TabIndex = 46
        Me.btn_bg_canpopup.Text = "set"
        Me.btn_bg_canpopup.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(24, 167)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(81, 13)
        Me.Label43.TabIndex = 45
        Me.Label43.Text = "trainingprogress"
        '
        'lbl_tabletraining
        '
        Me.lbl_tabletraining.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_tabletraining.Location = New System.Drawing.Point(119, 308)
        Me.lbl_tabletraining.Name = "lbl_tabletraining"
        Me.lbl_tabletraining.Size = New System.Drawing.Size(60, 16)
        Me.lbl_tabletraining.TabIndex = 44
        '
        'btn_tabletraining
        '
        Me.btn_tabletraining.Location = New System.Drawing.Point(195, 304)
        Me.btn_tabletraining.Name = "btn_tabletraining"
        Me.btn_tabletraining.Size = New System.Drawing.Size(62, 20)
        Me.btn_tabletraining.TabIndex = 43
        Me.btn_tabletraining.Text = "set"
        Me.btn_tabletraining.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(24, 308)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(41, 13)
        Me.Label26.TabIndex = 42
        Me.Label26.Text = "training"
        '
        'lbl_fontretire
        '
        Me.lbl_fontretire.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_fontretire.Location = New System.Drawing.Point(419, 142)
        Me.lbl_fontretire.Name = "lbl_fontretire"
        Me.lbl_fontretire.Size = New System.Drawing.Size(60, 16)
        Me.lbl_fontretire.TabIndex = 41
        '
        'btn_fg_retire
        '
        Me.btn_fg_retire.Location = New System.Drawing.Point(495, 138)
        Me.btn_fg_retire.Name = "btn_fg_retire"
        Me.btn_fg_retire.Size = New System.Drawing.Size(62, 20)
        Me.btn_fg_retire.TabIndex = 40
        Me.btn_fg_retire.Text = "set"
        Me.btn_fg_retire.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(324, 142)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(30, 13)
        Me.Label24.TabIndex = 39
        Me.Label24.Text = "retire"
        '
        'lbl_bgretire
        '
        Me.lbl_bgretire.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_bgretire.Location = New System.Drawing.Point(119, 141)
        Me.lbl_bgretire.Name = "lbl_bgretire"
        Me.lbl_bgretire.Size = New System.Drawing.Size(60, 16)
        Me.lbl_bgretire.TabIndex = 38
        '
        'btn_bg_retire
        '
        Me.btn_bg_retire.Location = New System.Drawing.Point(195, 137)
        Me.btn_bg_retire.Name = "btn_bg_retire"
        Me.btn_bg_retire.Size = New System.Drawing.Size(62, 20)
        Me.btn_bg_retire.TabIndex = 37
        Me.btn_bg_retire.Text = "set"
        Me.btn_bg_retire.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(24, 141)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 13)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "retire"
        '
        'lbl_bgskillcap
        '
        Me.lbl_bgskillcap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_bgskillcap.Location = New System.Drawing.Point(119, 115)
        Me.lbl_bgskillcap.Name = "lbl_bgskillcap"
        Me.lbl_bgskillcap.Size = New System.Drawing.Size(60, 16)
        Me.lbl_bgskillcap.TabIndex = 35
        '
        'btn_bg_skillcap
        '
        Me.btn_bg_skillcap.Location = New System.Drawing.Point(195, 111)
        Me.btn_bg_skillcap.Name = "btn_bg_skillcap"
        Me.btn_bg_skillcap.Size = New System.Drawing.Size(62, 20)
        Me.btn_bg_skillcap.TabIndex = 34
        Me.btn_bg_skillcap.Text = "set"
        Me.btn_bg_skillcap.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 115)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(87, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "skill cap reached"
        '
        'lbl_tableweights
        '
        Me.lbl_tableweights.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_tableweights.Location = New System.Drawing.Point(119, 279)
        Me.lbl_tableweights.Name = "lbl_tableweights"
        Me.lbl_tableweights.Size = New System.Drawing.Size(60, 16)
        Me.lbl_tableweights.TabIndex = 32
        '
        'btn_tableweights
        '
        Me.btn_tableweights.Location = New System.Drawing.Point(195, 275)
        Me.btn_tableweights.Name = "btn_tableweights"
        Me.btn_tableweights.Size = New System.Drawing.Size(62, 20)
        Me.btn_tableweights.TabIndex = 31
        Me.btn_tableweights.Text = "set"
        Me.btn_tableweights.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(24, 279)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(43, 13)
        Me.Label21.TabIndex = 30
        Me.Label21.Text = "weights"
        '
        'lbl_tablewpos
        '
        Me.lbl_tablewpos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_tablewpos.Location = New System.Drawing.Point(119, 253)
        Me.lbl_tablewpos.Name = "lbl_tablewpos"
        Me.lbl_tablewpos.Size = New System.Drawing.Size(60, 16)
        Me.lbl_tablewpos.TabIndex = 29
        '
        'btn_tablewpos
        '
        Me.btn_tablewpos.Location = New System.Drawing.Point(195, 249)
        Me.btn_tablewpos.Name = "btn_tablewpos"
        Me.btn_tablewpos.Size = New System.Drawing.Size(62, 20)
        Me.btn_tablewpos.TabIndex = 28
        Me.btn_tablewpos.Text = "set"
        Me.btn_tablewpos.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(24, 253)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(94, 13)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "weighted positions"
        '
        'lbl_tableroster
        '
        Me.lbl_tableroster.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_tableroster.Location = New System.Drawing.Point(119, 227)
        Me.lbl_tableroster.Name = "lbl_tableroster"
        Me.lbl_tableroster.Size = New System.Drawing.Size(60, 16)
        Me.lbl_tableroster.TabIndex = 26
        '
        'btn_tableroster
        '
        Me.btn_tableroster.Location = New System.Drawing.Point(195, 223)
        Me.btn_tableroster.Name = "btn_tableroster"
        Me.btn_tableroster.Size = New System.Drawing.Size(62, 20)
        Me.btn_tableroster.TabIndex = 25
        Me.btn_tableroster.Text = "set"
        Me.btn_tableroster.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(24, 227)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(33, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "roster"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 206)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(60, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Tablestyles"
        '
        'lbl_fonttopvalue
        '
        Me.lbl_fonttopvalue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_fonttopvalue.Location = New System.Drawing.Point(419, 88)
        Me.lbl_fonttopvalue.Name = "lbl_fonttopvalue"
        Me.lbl_fonttopvalue.Size = New System.Drawing.Size(60, 16)
        Me.lbl_fonttopvalue.TabIndex = 22
        '
        'btn_fonttopvalue
        '
        Me.btn_fonttopvalue.Location = New System.Drawing.Point(495, 84)
        Me.btn_fonttopvalue.Name = "btn_fonttopvalue"
        Me.btn_fonttopvalue.Size = New System.Drawing.Size(62, 20)
        Me.btn_fonttopvalue.TabIndex = 21
        Me.btn_fonttopvalue.Text = "set"
        Me.btn_fonttopvalue.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(324, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(51, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "top value"
        '
        'lbl_fontinjured
        '
        Me.lbl_fontinjured.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_fontinjured.Location = New System.Drawing.Point(419, 62)
        Me.lbl_fontinjured.Name = "lbl_fontinjured"
        Me.lbl_fontinjured.Size = New System.Drawing.Size(60, 16)
        Me.lbl_fontinjured.TabIndex = 19
        '
        'btn_fontinjured
        '
        Me.btn_fontinjured.Location = New System.Drawing.Point(495, 58)
        Me.btn_fontinjured.Name = "btn_fontinjured"
        Me.btn_fontinjured.Size = New System.Drawing.Size(62, 20)
        Me.btn_fontinjured.TabIndex = 18
        Me.btn_fontinjured.Text = "set"
        Me.btn_fontinjured.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(324, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "injured"
        '
        'lbl_font_changedskill
        '
        Me.lbl_font_changedskill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_font_changedskill.Location = New System.Drawing.Point(419, 36)
        Me.lbl_font_changedskill.Name = "lbl_font_changedskill"
        Me.lbl_font_changedskill.Size = New System.Drawing.Size(60, 16)
        Me.lbl_font_changedskill.TabIndex = 16
        '
        'btn_fontchangedskill
        '
        Me.btn_fontchangedskill.Location = New System.Drawing.Point(495, 32)
        Me.btn_fontchangedskill.Name = "btn_fontchangedskill"
        Me.btn_fontchangedskill.Size = New System.Drawing.Size(62, 20)
        Me.btn_fontchangedskill.TabIndex = 15
        Me.btn_fontchangedskill.Text = "set"
        Me.btn_fontchangedskill.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(324, 36)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 13)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "changed skill"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(312, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Fontcolors"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(93, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Backgroundcolors"
        '
        'lbl_topvalue
        '
        Me.lbl_topvalue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_topvalue.Location = New System.Drawing.Point(119, 88)
        Me.lbl_topvalue.Name = "lbl_topvalue"
        Me.lbl_topvalue.Size = New System.Drawing.Size(60, 16)
        Me.lbl_topvalue.TabIndex = 11
        '
        'btn_topvalue
        '
        Me.btn_topvalue.Location = New System.Drawing.Point(195, 84)
        Me.btn_topvalue.Name = "btn_topvalue"
        Me.btn_topvalue.Size = New System.Drawing.Size(62, 20)
        Me.btn_topvalue.TabIndex = 10
        Me.btn_topvalue.Text = "set"
        Me.btn_topvalue.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(51, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "top value"
        '
        'lbl_skillcap
        '
        Me.lbl_skillcap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_skillcap.Location = New System.Drawing.Point(419, 114)
        Me.lbl_skillcap.Name = "lbl_skillcap"
        Me.lbl_skillcap.Size = New System.Drawing.Size(60, 16)
        Me.lbl_skillcap.TabIndex = 8
        '
        'btn_skillcap
        '
        Me.btn_skillcap.Location = New System.Drawing.Point(495, 110)
        Me.btn_skillcap.Name = "btn_skillcap"
        Me.btn_skillcap.Size = New System.Drawing.Size(62, 20)
        Me.btn_skillcap.TabIndex = 7
        Me.btn_skillcap.Text = "set"
        Me.btn_skillcap.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(324, 114)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "skill cap reached"
        '
        'lbl_injury
        '
        Me.lbl_injury.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_injury.Location = New System.Drawing.Point(119, 62)
        Me.lbl_injury.Name = "lbl_injury"
        Me.lbl_injury.Size = New System.Drawing.Size(60, 16)
        Me.lbl_injury.TabIndex = 5
        '
        'btn_injured
        '
        Me.btn_injured.Location = New System.Drawing.Point(195, 58)
        Me.btn_injured.Name = "btn_injured"
        Me.btn_injured.Size = New System.Drawing.Size(62, 20)
        Me.btn_injured.TabIndex = 4
        Me.btn_injured.Text = "set"
        Me.btn_injured.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "injured"
        '
        'lbl_changedskill
        '
        Me.lbl_changedskill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_changedskill.Location = New System.Drawing.Point(119, 36)
        Me.lbl_changedskill.Name = "lbl_changedskill"
        Me.lbl_changedskill.Size = New System.Drawing.Size(60, 16)
        Me.lbl_changedskill.TabIndex = 2
        '
        'btn_changedskill
        '
        Me.btn_changedskill.Location = New System.Drawing.Point(195, 32)
        Me.btn_changedskill.Name = "btn_changedskill"
        Me.btn_changedskill.Size = New System.Drawing.Size(62, 20)
        Me.btn_changedskill.TabIndex = 1
        Me.btn_changedskill.Text = "set"
        Me.btn_changedskill.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "changed skill"
        '
        'grp_login
        '
        Me.grp_login.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_login.Controls.Add(Me.LabelInterfaceaddress)
        Me.grp_login.Controls.Add(Me.forceinsecure)
        Me.grp_login.Controls.Add(Me.btn_savelogin)
        Me.grp_login.Controls.Add(Me.txt_password)
        Me.grp_login.Controls.Add(Me.txt_username)
        Me.grp_login.Controls.Add(Me.Label2)
        Me.grp_login.Controls.Add(Me.Label1)
        Me.grp_login.Location = New System.Drawing.Point(8, 14)
        Me.grp_login.Name = "grp_login"
        Me.grp_login.Size = New System.Drawing.Size(591, 125)
        Me.grp_login.TabIndex = 1
        Me.grp_login.TabStop = False
        Me.grp_login.Text = "login data"
        '
        'btn_savelogin
        '
        Me.btn_savelogin.Location = New System.Drawing.Point(86, 69)
        Me.btn_savelogin.Name = "btn_savelogin"
        Me.btn_savelogin.Size = New System.Drawing.Size(158, 21)
        Me.btn_savelogin.TabIndex = 4
        Me.btn_savelogin.Text = "save"
        Me.btn_savelogin.UseVisualStyleBackColor = True
        '
        'txt_password
        '
        Me.txt_password.Location = New System.Drawing.Point(86, 42)
        Me.txt_password.Name = "txt_password"
        Me.txt_password.Size = New System.Drawing.Size(159, 20)
        Me.txt_password.TabIndex = 3
        Me.txt_password.UseSystemPasswordChar = True
        '
        'txt_username
        '
        Me.txt_username.Location = New System.Drawing.Point(86, 16)
        Me.txt_username.Name = "txt_username"
        Me.txt_username.Size = New System.Drawing.Size(159, 20)
        Me.txt_username.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Username"
        '
        'grp_log
        '
        Me.grp_log.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_log.Controls.Add(Me.logbox)
        Me.grp_log.Location = New System.Drawing.Point(735, 159)
        Me.grp_log.Name = "grp_log"
        Me.grp_log.Size = New System.Drawing.Size(218, 162)
        Me.grp_log.TabIndex = 8
        Me.grp_log.TabStop = False
        Me.grp_log.Text = "Log"
        Me.grp_log.Visible = False
        '
        'logbox
        '
        Me.logbox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.logbox.Location = New System.Drawing.Point(8, 18)
        Me.logbox.Multiline = True
        Me.logbox.Name = "logbox"
        Me.logbox.ReadOnly = True
        Me.logbox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.logbox.Size = New System.Drawing.Size(202, 138)
        Me.logbox.TabIndex = 2
        '
        'grp_training
        '
        Me.grp_training.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_training.Controls.Add(Me.Label38)
        Me.grp_training.Controls.Add(Me.cmb_comparedate_tr)
        Me.grp_training.Controls.Add(Me.btn_storedateremark_tr)
        Me.grp_training.Controls.Add(Me.txt_storedateremark_tr)
        Me.grp_training.Controls.Add(Me.Label11)
        Me.grp_training.Controls.Add(Me.Label17)
        Me.grp_training.Controls.Add(Me.cmb_storedate_tr)
        Me.grp_training.Controls.Add(Me.roster_tr)
        Me.grp_training.Location = New System.Drawing.Point(815, 402)
        Me.grp_training.Name = "grp_training"
        Me.grp_training.Size = New System.Drawing.Size(275, 202)
        Me.grp_training.TabIndex = 13
        Me.grp_training.TabStop = False
        Me.grp_training.Text = "Training (supporters only)"
        Me.grp_training.Visible = False
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(84, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(48, 13)
        Me.Label38.TabIndex = 16
        Me.Label38.Text = "compare"
        '
        'cmb_comparedate_tr
        '
        Me.cmb_comparedate_tr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_comparedate_tr.FormattingEnabled = True
        Me.cmb_comparedate_tr.Location = New System.Drawing.Point(137, 13)
        Me.cmb_comparedate_tr.Name = "cmb_comparedate_tr"
        Me.cmb_comparedate_tr.Size = New System.Drawing.Size(131, 21)
        Me.cmb_comparedate_tr.TabIndex = 15
        '
        'btn_storedateremark_tr
        '
        Me.btn_storedateremark_tr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_storedateremark_tr.Location = New System.Drawing.Point(21, 11)
        Me.btn_storedateremark_tr.Name = "btn_storedateremark_tr"
        Me.btn_storedateremark_tr.Size = New System.Drawing.Size(46, 22)
        Me.btn_storedateremark_tr.TabIndex = 12
        Me.btn_storedateremark_tr.Text = "save"
        Me.btn_storedateremark_tr.UseVisualStyleBackColor = True
        '
        'txt_storedateremark_tr
        '
        Me.txt_storedateremark_tr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_storedateremark_tr.Location = New System.Drawing.Point(-136, 13)
        Me.txt_storedateremark_tr.MaxLength = 50
        Me.txt_storedateremark_tr.Name = "txt_storedateremark_tr"
        Me.txt_storedateremark_tr.Size = New System.Drawing.Size(151, 20)
        Me.txt_storedateremark_tr.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(-274, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(132, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "remark for this refresh date"
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(-471, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 13)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "parsed on"
        '
        'cmb_storedate_tr
        '
        Me.cmb_storedate_tr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_storedate_tr.FormattingEnabled = True
        Me.cmb_storedate_tr.Location = New System.Drawing.Point(-411, 13)
        Me.cmb_storedate_tr.Name = "cmb_storedate_tr"
        Me.cmb_storedate_tr.Size = New System.Drawing.Size(131, 21)
        Me.cmb_storedate_tr.TabIndex = 8
        '
        'roster_tr
        '
        Me.roster_tr.AllowUserToAddRows = False
        Me.roster_tr.AllowUserToDeleteRows = False
        Me.roster_tr.AllowUserToOrderColumns = True
        Me.roster_tr.AllowUserToResizeRows = False
        Me.roster_tr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.roster_tr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.roster_tr.Location = New System.Drawing.Point(7, 37)
        Me.roster_tr.MultiSelect = False
        Me.roster_tr.Name = "roster_tr"
        Me.roster_tr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.roster_tr.Size = New System.Drawing.Size(261, 159)
        Me.roster_tr.TabIndex = 7
        '
        'grp_staff_stadium
        '
        Me.grp_staff_stadium.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_staff_stadium.Controls.Add(Me.grp_stadium)
        Me.grp_staff_stadium.Location = New System.Drawing.Point(435, 293)
        Me.grp_staff_stadium.Name = "grp_staff_stadium"
        Me.grp_staff_stadium.Size = New System.Drawing.Size(673, 183)
        Me.grp_staff_stadium.TabIndex = 14
        Me.grp_staff_stadium.TabStop = False
        Me.grp_staff_stadium.Text = "Staff / Stadium / Facilities"
        Me.grp_staff_stadium.Visible = False
        '
        'grp_stadium
        '
        Me.grp_stadium.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_stadium.Controls.Add(Me.g_stadium)
        Me.grp_stadium.Location = New System.Drawing.Point(9, 19)
        Me.grp_stadium.Name = "grp_stadium"
        Me.grp_stadium.Size = New System.Drawing.Size(658, 146)
        Me.grp_stadium.TabIndex = 19
        Me.grp_stadium.TabStop = False
        Me.grp_stadium.Text = "Stadium"
        '
        'g_stadium
        '
        Me.g_stadium.AllowUserToAddRows = False
        Me.g_stadium.AllowUserToDeleteRows = False
        Me.g_stadium.AllowUserToOrderColumns = True
        Me.g_stadium.AllowUserToResizeColumns = False
        Me.g_stadium.AllowUserToResizeRows = False
        Me.g_stadium.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.g_stadium.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.g_stadium.Location = New System.Drawing.Point(6, 19)
        Me.g_stadium.Name = "g_stadium"
        Me.g_stadium.ReadOnly = True
        Me.g_stadium.Size = New System.Drawing.Size(646, 117)
        Me.g_stadium.TabIndex = 1
        '
        'grp_averages
        '
        Me.grp_averages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_averages.Controls.Add(Me.chk_average_includeretiring)
        Me.grp_averages.Controls.Add(Me.chk_avg_specialteam)
        Me.grp_averages.Controls.Add(Me.chk_avg_defense)
        Me.grp_averages.Controls.Add(Me.chk_avg_offense)
        Me.grp_averages.Controls.Add(Me.Label27)
        Me.grp_averages.Controls.Add(Me.grid_average_ya)
        Me.grp_averages.Controls.Add(Me.Label22)
        Me.grp_averages.Controls.Add(Me.grid_average)
        Me.grp_averages.Location = New System.Drawing.Point(593, 252)
        Me.grp_averages.Name = "grp_averages"
        Me.grp_averages.Size = New System.Drawing.Size(1048, 402)
        Me.grp_averages.TabIndex = 16
        Me.grp_averages.TabStop = False
        Me.grp_averages.Text = "averages / summaries"
        Me.grp_averages.Visible = False
        '
        'chk_average_includeretiring
        '
        Me.chk_average_includeretiring.AutoSize = True
        Me.chk_average_includeretiring.Location = New System.Drawing.Point(10, 277)
        Me.chk_average_includeretiring.Name = "chk_average_includeretiring"
        Me.chk_average_includeretiring.Size = New System.Drawing.Size(131, 17)
        Me.chk_average_includeretiring.TabIndex = 7
        Me.chk_average_includeretiring.Text = "Include retiring players"
        Me.chk_average_includeretiring.UseVisualStyleBackColor = True
        '
        'chk_avg_specialteam
        '
        Me.chk_avg_specialteam.AutoSize = True
        Me.chk_avg_specialteam.Location = New System.Drawing.Point(10, 257)
        Me.chk_avg_specialteam.Name = "chk_avg_specialteam"
        Me.chk_avg_specialteam.Size = New System.Drawing.Size(91, 17)
        Me.chk_avg_specialteam.TabIndex = 6
        Me.chk_avg_specialteam.Text = "Special Team"
        Me.chk_avg_specialteam.UseVisualStyleBackColor = True
        '
        'chk_avg_defense
        '
        Me.chk_avg_defense.AutoSize = True
        Me.chk_avg_defense.Location = New System.Drawing.Point(10, 237)
        Me.chk_avg_defense.Name = "chk_avg_defense"
        Me.chk_avg_defense.Size = New System.Drawing.Size(66, 17)
        Me.chk_avg_defense.TabIndex = 5
        Me.chk_avg_defense.Text = "Defense"
        Me.chk_avg_defense.UseVisualStyleBackColor = True
        '
        'chk_avg_offense
        '
        Me.chk_avg_offense.AutoSize = True
        Me.chk_avg_offense.Location = New System.Drawing.Point(10, 217)
        Me.chk_avg_offense.Name = "chk_avg_offense"
        Me.chk_avg_offense.Size = New System.Drawing.Size(63, 17)
        Me.chk_avg_offense.TabIndex = 4
        Me.chk_avg_offense.Text = "Offense"
        Me.chk_avg_offense.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(7, 120)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(82, 13)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Youth Academy"
        '
        'grid_average_ya
        '
        Me.grid_average_ya.AllowUserToAddRows = False
        Me.grid_average_ya.AllowUserToDeleteRows = False
        Me.grid_average_ya.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grid_average_ya.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_average_ya.Location = New System.Drawing.Point(10, 137)
        Me.grid_average_ya.Name = "grid_average_ya"
        Me.grid_average_ya.ReadOnly = True
        Me.grid_average_ya.Size = New System.Drawing.Size(1032, 73)
        Me.grid_average_ya.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 18)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Senior team"
        '
        'grid_average
        '
        Me.grid_average.AllowUserToAddRows = False
        Me.grid_average.AllowUserToDeleteRows = False
        Me.grid_average.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grid_average.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_average.Location = New System.Drawing.Point(10, 35)
        Me.grid_average.Name = "grid_average"
        Me.grid_average.ReadOnly = True
        Me.grid_average.Size = New System.Drawing.Size(1032, 73)
        Me.grid_average.TabIndex = 0
        '
        'forceinsecure
        '
        Me.forceinsecure.AutoSize = True
        Me.forceinsecure.Location = New System.Drawing.Point(86, 96)
        Me.forceinsecure.Name = "forceinsecure"
        Me.forceinsecure.Size = New System.Drawing.Size(157, 17)
        Me.forceinsecure.TabIndex = 5
        Me.forceinsecure.Text = "Force insecure connections"
        Me.forceinsecure.UseVisualStyleBackColor = True
        '
        'LabelInterfaceaddress
        '
        Me.LabelInterfaceaddress.AutoSize = True
        Me.LabelInterfaceaddress.Location = New System.Drawing.Point(284, 97)
        Me.LabelInterfaceaddress.Name = "LabelInterfaceaddress"
        Me.LabelInterfaceaddress.Size = New System.Drawing.Size(112, 13)
        Me.LabelInterfaceaddress.TabIndex = 6
        Me.LabelInterfaceaddress.Text = "LabelInterfaceaddress"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(825, 672)
        Me.Controls.Add(Me.grp_averages)
        Me.Controls.Add(Me.grp_training)
        Me.Controls.Add(Me.grp_staff_stadium)
        Me.Controls.Add(Me.grp_log)
        Me.Controls.Add(Me.grp_weights)
        Me.Controls.Add(Me.grp_roster)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.tab)
        Me.Controls.Add(Me.grp_wpos)
        Me.Controls.Add(Me.grp_settings)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        Me.Name = "Form1"
        Me.Text = "RedZoneAction.org Management Studio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tab.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grp_roster.ResumeLayout(False)
        Me.grp_roster.PerformLayout()
        CType(Me.roster, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_wpos.ResumeLayout(False)
        Me.grp_wpos.PerformLayout()
        CType(Me.wpos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_weights.ResumeLayout(False)
        Me.grp_weights.PerformLayout()
        CType(Me.weight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_settings.ResumeLayout(False)
        Me.grp_colorsettings.ResumeLayout(False)
        Me.grp_colorsettings.PerformLayout()
        Me.grp_login.ResumeLayout(False)
        Me.grp_login.PerformLayout()
        Me.grp_log.ResumeLayout(False)
        Me.grp_log.PerformLayout()
        Me.grp_training.ResumeLayout(False)
        Me.grp_training.PerformLayout()
        CType(Me.roster_tr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_staff_stadium.ResumeLayout(False)
        Me.grp_stadium.ResumeLayout(False)
        CType(Me.g_stadium, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_averages.ResumeLayout(False)
        Me.grp_averages.PerformLayout()
        CType(Me.grid_average_ya, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid_average, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
