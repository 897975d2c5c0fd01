Namespace ProSimUtils
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.FirstButton = New System.Windows.Forms.Button()
        Me.SecondButton = New System.Windows.Forms.Button()
        Me.FirstTabPage = New System.Windows.Forms.TabPage()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ComboBox31 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.EleventhGroupBox = New System.Windows.Forms.GroupBox()
        Me.FifteenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SixteenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SeventeenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.EighteenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SeventhGroupBox = New System.Windows.Forms.GroupBox()
        Me.SecondComboBox = New System.Windows.Forms.ComboBox()
        Me.SeventhLabel = New System.Windows.Forms.Label()
        Me.FirstGroupBox = New System.Windows.Forms.GroupBox()
        Me.CheckBox53 = New System.Windows.Forms.CheckBox()
        Me.FourthCheckBox = New System.Windows.Forms.CheckBox()
        Me.FifthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SixthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SeventhCheckBox = New System.Windows.Forms.CheckBox()
        Me.EighthCheckBox = New System.Windows.Forms.CheckBox()
        Me.ThirdCheckBox = New System.Windows.Forms.CheckBox()
        Me.SecondCheckBox = New System.Windows.Forms.CheckBox()
        Me.FirstCheckBox = New System.Windows.Forms.CheckBox()
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.SecondTabPage = New System.Windows.Forms.TabPage()
        Me.TwelfthGroupBox = New System.Windows.Forms.GroupBox()
        Me.TenthLabel = New System.Windows.Forms.Label()
        Me.SeventhTextBox = New System.Windows.Forms.TextBox()
        Me.SecondGroupBox = New System.Windows.Forms.GroupBox()
        Me.NinthCheckBox = New System.Windows.Forms.CheckBox()
        Me.ThirdGroupBox = New System.Windows.Forms.GroupBox()
        Me.FirstLabel = New System.Windows.Forms.Label()
        Me.ThirdButton = New System.Windows.Forms.Button()
        Me.FirstTextBox2 = New System.Windows.Forms.TextBox()
        Me.SecondLabel = New System.Windows.Forms.Label()
        Me.SecondTextBox2 = New System.Windows.Forms.TextBox()
        Me.ThirdLabel = New System.Windows.Forms.Label()
        Me.ThirdTextBox2 = New System.Windows.Forms.TextBox()
        Me.GeneralTab = New System.Windows.Forms.TabPage()
        Me.ConfigTabs = New System.Windows.Forms.TabControl()
        Me.AdvancedTab = New System.Windows.Forms.TabPage()
        Me.HighlightGroup = New System.Windows.Forms.GroupBox()
        Me.ZoomToFitCheck = New System.Windows.Forms.CheckBox()
        Me.AdvancedGroup = New System.Windows.Forms.GroupBox()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.AdvancedGroupTitle = New System.Windows.Forms.Label()
        Me.UnitSelector = New System.Windows.Forms.ComboBox()
        Me.UnitLabel = New System.Windows.Forms.Label()
        Me.ScaleSelector = New System.Windows.Forms.ComboBox()
        Me.EnableLoggingCheck = New System.Windows.Forms.CheckBox()
        Me.ShowWarningsCheck = New System.Windows.Forms.CheckBox()
        Me.AutoSaveCheck = New System.Windows.Forms.CheckBox()
        Me.ExportOnCloseCheck = New System.Windows.Forms.CheckBox()
        Me.OutputGroup = New System.Windows.Forms.GroupBox()
        Me.OutputPathBox = New System.Windows.Forms.TextBox()
        Me.OutputPathLabel = New System.Windows.Forms.Label()
        Me.txtConfigACARSICAO = New System.Windows.Forms.TextBox()
        Me.OutputPrefixLabel = New System.Windows.Forms.Label()
        Me.OutputSuffixLabel = New System.Windows.Forms.Label()
        Me.OutputSuffixBox = New System.Windows.Forms.TextBox()
        Me.TabPage32 = New System.Windows.Forms.TabPage()
        Me.GroupBox48 = New System.Windows.Forms.GroupBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.NumericUpDown51 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown52 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox33 = New System.Windows.Forms.GroupBox()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GroupBox37 = New System.Windows.Forms.GroupBox()
        Me.ComboBox38 = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CheckBox42 = New System.Windows.Forms.CheckBox()
        Me.ThemeTab = New System.Windows.Forms.TabPage()
        Me.ThemeLabel = New System.Windows.Forms.Label()
        Me.ThemeNameBox = New System.Windows.Forms.TextBox()
        Me.ThemeNameLabel = New System.Windows.Forms.Label()
        Me.ThemeColorBox = New System.Windows.Forms.TextBox()
        Me.LanguageSelector = New System.Windows.Forms.ComboBox()
        Me.LanguageCodeBox = New System.Windows.Forms.TextBox()
        Me.LanguageLabel = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.OutputTab = New System.Windows.Forms.TabPage()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.AcarsSourceCld = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourceATIS = New System.Windows.Forms.ComboBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.LanguageGroup = New System.Windows.Forms.GroupBox()
        Me.FontNoteLabel = New System.Windows.Forms.Label()
        Me.ComboBox01 = New System.Windows.Forms.ComboBox()
        Me.Label02 = New System.Windows.Forms.Label()
        Me.ComboBox03 = New System.Windows.Forms.ComboBox()
        Me.FontPreviewLabel = New System.Windows.Forms.Label()
        Me.FontSelector = New System.Windows.Forms.ComboBox()
        Me.ZoomTab = New System.Windows.Forms.TabPage()
        Me.FontSizeBox = New System.Windows.Forms.TextBox()
        Me.FontSizeLabel = New System.Windows.Forms.Label()
        Me.ZoomGroup = New System.Windows.Forms.GroupBox()
        Me.chkConfigACARSACARSSendFuel = New System.Windows.Forms.CheckBox()
        Me.ZoomResetCheck = New System.Windows.Forms.CheckBox()
        Me.FifthTabPage = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label05 = New System.Windows.Forms.Label()
        Me.TextBox06 = New System.Windows.Forms.TextBox()
        Me.Label07 = New System.Windows.Forms.Label()
        Me.TextBox08 = New System.Windows.Forms.TextBox()
        Me.SixthTabPage = New System.Windows.Forms.TabPage()
        Me.TenthGroupBox = New System.Windows.Forms.GroupBox()
        Me.ThirteenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.FourteenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.NinthGroupBox = New System.Windows.Forms.GroupBox()
        Me.EighthLabel = New System.Windows.Forms.Label()
        Me.SixthTextBox = New System.Windows.Forms.TextBox()
        Me.ThirdTabPage = New System.Windows.Forms.TabPage()
        Me.EighthGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.ViewLabel = New System.Windows.Forms.Label()
        Me.ViewFilterBox = New System.Windows.Forms.TextBox()
        Me.FourthGroupBox = New System.Windows.Forms.GroupBox()
        Me.CpdlcPathLabel = New System.Windows.Forms.Label()
        Me.FirstTextBox = New System.Windows.Forms.TextBox()
        Me.Label09 = New System.Windows.Forms.Label()
        Me.txtConfigIVAPMTL = New System.Windows.Forms.TextBox()
        Me.HighlightSelectionCheck = New System.Windows.Forms.CheckBox()
        Me.ViewTab = New System.Windows.Forms.TabPage()
        Me.ViewGroup = New System.Windows.Forms.GroupBox()
        Me.ZoomLevelSelector = New System.Windows.Forms.ComboBox()
        Me.ShowLegendCheck = New System.Windows.Forms.CheckBox()
        Me.LegendGroup = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ShowGridCheck = New System.Windows.Forms.CheckBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.VatsimStatusLabel = New System.Windows.Forms.Label()
        Me.LegendTextBox = New System.Windows.Forms.TextBox()
        Me.FourthTabPage = New System.Windows.Forms.TabPage()
        Me.FifthGroupBox = New System.Windows.Forms.GroupBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.ZoomSnapCheck = New System.Windows.Forms.CheckBox()
        Me.NinthLabel = New System.Windows.Forms.Label()
        Me.ThirdComboBox = New System.Windows.Forms.ComboBox()
        Me.TenthCheckBox = New System.Windows.Forms.CheckBox()
        Me.EleventhCheckBox = New System.Windows.Forms.CheckBox()
        Me.TwelfthCheckBox = New System.Windows.Forms.CheckBox()
        Me.SixthGroupBox = New System.Windows.Forms.GroupBox()
        Me.FirstComboBox = New System.Windows.Forms.ComboBox()
        Me.FourthLabel = New System.Windows.Forms.Label()
        Me.FifthLabel = New System.Windows.Forms.Label()
        Me.FourthTextBox = New System.Windows.Forms.TextBox()
        Me.FifthTextBox = New System.Windows.Forms.TextBox()
        Me.SixthLabel = New System.Windows.Forms.Label()
        Me.SeventhTabPage = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.SecondTextBox = New System.Windows.Forms.TextBox()
        Me.SettingsHintLabel = New System.Windows.Forms.Label()
        Me.ThemeSelector = New System.Windows.Forms.ComboBox()
        Me.ProfileSelector = New System.Windows.Forms.ComboBox()
        Me.ZoomLevelLabel = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.SettingsInputLabel = New System.Windows.Forms.Label()
        Me.SettingsGroupTitle = New System.Windows.Forms.Label()
        Me.SettingsInput = New System.Windows.Forms.TextBox()
        Me.TabPage54 = New System.Windows.Forms.TabPage()
        Me.GroupBox55 = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.ComboBox59 = New System.Windows.Forms.ComboBox()
        Me.ComboBox60 = New System.Windows.Forms.ComboBox()
        Me.Button61 = New System.Windows.Forms.Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.TextBox63 = New System.Windows.Forms.TextBox()
        Me.CpdlcTab = New System.Windows.Forms.TabPage()
        Me.CpdlcSourceLabel = New System.Windows.Forms.Label()
        Me.CpdlcSourceCombo = New System.Windows.Forms.ComboBox()
        Me.CpdlcStyleLabel = New System.Windows.Forms.Label()
        Me.CpdlcStyleCombo = New System.Windows.Forms.ComboBox()
        Me.WbTab = New System.Windows.Forms.TabPage()
        Me.WbGroup = New System.Windows.Forms.GroupBox()
        Me.WbLabelA = New System.Windows.Forms.Label()
        Me.WbLabelB = New System.Windows.Forms.Label()
        Me.WbLabelC = New System.Windows.Forms.Label()
        Me.FifthTextBox2 = New System.Windows.Forms.TextBox()
        Me.FourthTextBox2 = New System.Windows.Forms.TextBox()
        Me.ThirdTextBox = New System.Windows.Forms.TextBox()
        Me.SourceGroup = New System.Windows.Forms.GroupBox()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.FontDialog44 = New System.Windows.Forms.FontDialog()
        Me.FirstTabPage.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.EleventhGroupBox.SuspendLayout()
        Me.SeventhGroupBox.SuspendLayout()
        Me.FirstGroupBox.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.SecondTabPage.SuspendLayout()
        Me.TwelfthGroupBox.SuspendLayout()
        Me.SecondGroupBox.SuspendLayout()
        Me.ThirdGroupBox.SuspendLayout()
        Me.GeneralTab.SuspendLayout()
        Me.ConfigTabs.SuspendLayout()
        Me.AdvancedTab.SuspendLayout()
        Me.HighlightGroup.SuspendLayout()
        Me.AdvancedGroup.SuspendLayout()
        Me.OutputGroup.SuspendLayout()
        Me.TabPage32.SuspendLayout()
        Me.GroupBox48.SuspendLayout()
        CType(Me.NumericUpDown51, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown52, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        Me.ThemeTab.SuspendLayout()
        Me.OutputTab.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.LanguageGroup.SuspendLayout()
        Me.ZoomTab.SuspendLayout()
        Me.ZoomGroup.SuspendLayout()
        Me.FifthTabPage.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.SixthTabPage.SuspendLayout()
        Me.TenthGroupBox.SuspendLayout()
        Me.NinthGroupBox.SuspendLayout()
        Me.ThirdTabPage.SuspendLayout()
        Me.EighthGroupBox.SuspendLayout()
        Me.FourthGroupBox.SuspendLayout()
        Me.ViewTab.SuspendLayout()
        Me.ViewGroup.SuspendLayout()
        Me.LegendGroup.SuspendLayout()
        Me.FourthTabPage.SuspendLayout()
        Me.FifthGroupBox.SuspendLayout()
        Me.SixthGroupBox.SuspendLayout()
        Me.SeventhTabPage.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabPage54.SuspendLayout()
        Me.GroupBox55.SuspendLayout()
        Me.CpdlcTab.SuspendLayout()
        Me.WbTab.SuspendLayout()
        Me.WbGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'FirstButton
        '
        Me.FirstButton.Location = New System.Drawing.Point(540, 268)
        Me.FirstButton.Name = "btn_config_Cancel"
        Me.FirstButton.Size = New System.Drawing.Size(75, 23)
        Me.FirstButton.TabIndex = 0
        Me.FirstButton.Text = "Cancel"
        Me.FirstButton.UseVisualStyleBackColor = True
        '
        'SecondButton
        '
        Me.SecondButton.Location = New System.Drawing.Point(459, 268)
        Me.SecondButton.Name = "btn_config_OK"
        Me.SecondButton.Size = New System.Drawing.Size(75, 23)
        Me.SecondButton.TabIndex = 1
        Me.SecondButton.Text = "OK"
        Me.SecondButton.UseVisualStyleBackColor = True
        '
        'FirstTabPage
        '
        Me.FirstTabPage.Controls.Add(Me.GroupBox25)
        Me.FirstTabPage.Controls.Add(Me.EleventhGroupBox)
        Me.FirstTabPage.Controls.Add(Me.SeventhGroupBox)
        Me.FirstTabPage.Controls.Add(Me.FirstGroupBox)
        Me.FirstTabPage.Location = New System.Drawing.Point(4, 22)
        Me.FirstTabPage.Name = "TabConfigMain"
        Me.FirstTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FirstTabPage.Size = New System.Drawing.Size(595, 224)
        Me.FirstTabPage.TabIndex = 0
        Me.FirstTabPage.Tag = "General"
        Me.FirstTabPage.Text = "System"
        Me.FirstTabPage.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.Label30)
        Me.GroupBox25.Controls.Add(Me.ComboBox31)
        Me.GroupBox25.Controls.Add(Me.Label26)
        Me.GroupBox25.Controls.Add(Me.TextBox27)
        Me.GroupBox25.Controls.Add(Me.Label28)
        Me.GroupBox25.Controls.Add(Me.TextBox29)
        Me.GroupBox25.Location = New System.Drawing.Point(226, 6)
        Me.GroupBox25.Name = "GroupBox22"
        Me.GroupBox25.Size = New System.Drawing.Size(167, 93)
        Me.GroupBox25.TabIndex = 13
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Server"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 17)
        Me.Label30.Name = "Label46"
        Me.Label30.Size = New System.Drawing.Size(58, 13)
        Me.Label30.TabIndex = 15
        Me.Label30.Text = "IP Address"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox31
        '
        Me.ComboBox31.FormattingEnabled = True
        Me.ComboBox31.Location = New System.Drawing.Point(66, 14)
        Me.ComboBox31.Name = "cboConfigServerIPAddress"
        Me.ComboBox31.Size = New System.Drawing.Size(95, 21)
        Me.ComboBox31.TabIndex = 14
        Me.ComboBox31.Tag = "IP"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 70)
        Me.Label26.Name = "Label12"
        Me.Label26.Size = New System.Drawing.Size(81, 13)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "Application Port"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(98, 67)
        Me.TextBox27.Name = "txtConfigAPPServerPort"
        Me.TextBox27.Size = New System.Drawing.Size(63, 20)
        Me.TextBox27.TabIndex = 12
        Me.TextBox27.Tag = "APPPort"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 44)
        Me.Label28.Name = "Label11"
        Me.Label28.Size = New System.Drawing.Size(86, 13)
        Me.Label28.TabIndex = 11
        Me.Label28.Text = "Web Server Port"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(98, 41)
        Me.TextBox29.Name = "txtConfigHTTPServerPort"
        Me.TextBox29.Size = New System.Drawing.Size(63, 20)
        Me.TextBox29.TabIndex = 10
        Me.TextBox29.Tag = "WWWPort"
        '
        'EleventhGroupBox
        '
        Me.EleventhGroupBox.Controls.Add(Me.FifteenthCheckBox)
        Me.EleventhGroupBox.Controls.Add(Me.SixteenthCheckBox)
        Me.EleventhGroupBox.Controls.Add(Me.SeventeenthCheckBox)
        Me.EleventhGroupBox.Controls.Add(Me.EighteenthCheckBox)
        Me.EleventhGroupBox.Location = New System.Drawing.Point(399, 6)
        Me.EleventhGroupBox.Name = "GroupBox8"
        Me.EleventhGroupBox.Size = New System.Drawing.Size(185, 212)
        Me.EleventhGroupBox.TabIndex = 10
        Me.EleventhGroupBox.TabStop = False
        Me.EleventhGroupBox.Text = "Options"
        '
        'FifteenthCheckBox
        '
        Me.FifteenthCheckBox.AutoSize = True
        Me.FifteenthCheckBox.Location = New System.Drawing.Point(8, 93)
        Me.FifteenthCheckBox.Name = "CheckBox6"
        Me.FifteenthCheckBox.Size = New System.Drawing.Size(81, 17)
        Me.FifteenthCheckBox.TabIndex = 9
        Me.FifteenthCheckBox.Text = "CheckBox6"
        Me.FifteenthCheckBox.UseVisualStyleBackColor = True
        Me.FifteenthCheckBox.Visible = False
        '
        'SixteenthCheckBox
        '
        Me.SixteenthCheckBox.AutoSize = True
        Me.SixteenthCheckBox.Location = New System.Drawing.Point(8, 70)
        Me.SixteenthCheckBox.Name = "chkConfigSaveWindowPOS"
        Me.SixteenthCheckBox.Size = New System.Drawing.Size(133, 17)
        Me.SixteenthCheckBox.TabIndex = 8
        Me.SixteenthCheckBox.Tag = "SaveWindowPosition"
        Me.SixteenthCheckBox.Text = "Save Window Position"
        Me.SixteenthCheckBox.UseVisualStyleBackColor = True
        '
        'SeventeenthCheckBox
        '
        Me.SeventeenthCheckBox.AutoSize = True
        Me.SeventeenthCheckBox.Location = New System.Drawing.Point(8, 45)
        Me.SeventeenthCheckBox.Name = "chkConfigWarnWhenClose"
        Me.SeventeenthCheckBox.Size = New System.Drawing.Size(117, 17)
        Me.SeventeenthCheckBox.TabIndex = 7
        Me.SeventeenthCheckBox.Tag = "WarnWhenClose"
        Me.SeventeenthCheckBox.Text = "Warn when closing"
        Me.SeventeenthCheckBox.UseVisualStyleBackColor = True
        '
        'EighteenthCheckBox
        '
        Me.EighteenthCheckBox.AutoSize = True
        Me.EighteenthCheckBox.Location = New System.Drawing.Point(8, 19)
        Me.EighteenthCheckBox.Name = "chkConfigMainStartMinimized"
        Me.EighteenthCheckBox.Size = New System.Drawing.Size(97, 17)
        Me.EighteenthCheckBox.TabIndex = 6
        Me.EighteenthCheckBox.Tag = "StartMinimized"
        Me.EighteenthCheckBox.Text = "Start Minimized"
        Me.EighteenthCheckBox.UseVisualStyleBackColor = True
        '
        'SeventhGroupBox
        '
        Me.SeventhGroupBox.Controls.Add(Me.SecondComboBox)
        Me.SeventhGroupBox.Controls.Add(Me.SeventhLabel)
        Me.SeventhGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.SeventhGroupBox.Name = "GroupBox5"
        Me.SeventhGroupBox.Size = New System.Drawing.Size(214, 93)
        Me.SeventhGroupBox.TabIndex = 12
        Me.SeventhGroupBox.TabStop = False
        Me.SeventhGroupBox.Text = "Main"
        '
        'SecondComboBox
        '
        Me.SecondComboBox.FormattingEnabled = True
        Me.SecondComboBox.Location = New System.Drawing.Point(68, 13)
        Me.SecondComboBox.Name = "cbo_config_main_loglevel"
        Me.SecondComboBox.Size = New System.Drawing.Size(140, 21)
        Me.SecondComboBox.TabIndex = 12
        Me.SecondComboBox.Tag = "LogLevel"
        '
        'SeventhLabel
        '
        Me.SeventhLabel.AutoSize = True
        Me.SeventhLabel.Location = New System.Drawing.Point(5, 16)
        Me.SeventhLabel.Name = "Label6"
        Me.SeventhLabel.Size = New System.Drawing.Size(54, 13)
        Me.SeventhLabel.TabIndex = 13
        Me.SeventhLabel.Text = "Log Level"
        Me.SeventhLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FirstGroupBox
        '
        Me.FirstGroupBox.Controls.Add(Me.CheckBox53)
        Me.FirstGroupBox.Controls.Add(Me.FourthCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.FifthCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.SixthCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.SeventhCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.EighthCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.ThirdCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.SecondCheckBox)
        Me.FirstGroupBox.Controls.Add(Me.FirstCheckBox)
        Me.FirstGroupBox.Location = New System.Drawing.Point(6, 105)
        Me.FirstGroupBox.Name = "config_main"
        Me.FirstGroupBox.Size = New System.Drawing.Size(387, 113)
        Me.FirstGroupBox.TabIndex = 0
        Me.FirstGroupBox.TabStop = False
        Me.FirstGroupBox.Text = "Modules"
        '
        'CheckBox53
        '
        Me.CheckBox53.AutoSize = True
        Me.CheckBox53.Location = New System.Drawing.Point(276, 19)
        Me.CheckBox53.Name = "chkConfigSystemPFPXEnabled"
        Me.CheckBox53.Size = New System.Drawing.Size(89, 17)
        Me.CheckBox53.TabIndex = 10
        Me.CheckBox53.Tag = "PFPXEnabled"
        Me.CheckBox53.Text = "Enable PFPX"
        Me.CheckBox53.UseVisualStyleBackColor = True
        '
        'FourthCheckBox
        '
        Me.FourthCheckBox.AutoSize = True
        Me.FourthCheckBox.Location = New System.Drawing.Point(144, 93)
        Me.FourthCheckBox.Name = "chkConfigCPDLCEnabled"
        Me.FourthCheckBox.Size = New System.Drawing.Size(97, 17)
        Me.FourthCheckBox.TabIndex = 9
        Me.FourthCheckBox.Tag = "CPDLCEnabled"
        Me.FourthCheckBox.Text = "Enable CPDLC"
        Me.FourthCheckBox.UseVisualStyleBackColor = True
        '
        'FifthCheckBox
        '
        Me.FifthCheckBox.AutoSize = True
        Me.FifthCheckBox.Location = New System.Drawing.Point(144, 70)
        Me.FifthCheckBox.Name = "chkConfigVAEnabled"
        Me.FifthCheckBox.Size = New System.Drawing.Size(116, 17)
        Me.FifthCheckBox.TabIndex = 8
        Me.FifthCheckBox.Tag = "VAEnabled"
        Me.FifthCheckBox.Text = "Enable VA Support"
        Me.FifthCheckBox.UseVisualStyleBackColor = True
        '
        'SixthCheckBox
        '
        Me.SixthCheckBox.AutoSize = True
        Me.SixthCheckBox.Location = New System.Drawing.Point(144, 45)
        Me.SixthCheckBox.Name = "chkConfigVATSIMEnabled"
        Me.SixthCheckBox.Size = New System.Drawing.Size(102, 17)
        Me.SixthCheckBox.TabIndex = 7
        Me.SixthCheckBox.Tag = "VATSIMEnabled"
        Me.SixthCheckBox.Text = "Enable VATSIM"
        Me.SixthCheckBox.UseVisualStyleBackColor = True
        '
        'SeventhCheckBox
        '
        Me.SeventhCheckBox.AutoSize = True
        Me.SeventhCheckBox.Location = New System.Drawing.Point(144, 19)
        Me.SeventhCheckBox.Name = "chkConfigSystemTOPCATEnabled"
        Me.SeventhCheckBox.Size = New System.Drawing.Size(105, 17)
        Me.SeventhCheckBox.TabIndex = 6
        Me.SeventhCheckBox.Tag = "TOPCATEnabled"
        Me.SeventhCheckBox.Text = "Enable TOPCAT"
        Me.SeventhCheckBox.UseVisualStyleBackColor = True
        '
        'EighthCheckBox
        '
        Me.EighthCheckBox.AutoSize = True
        Me.EighthCheckBox.Location = New System.Drawing.Point(6, 93)
        Me.EighthCheckBox.Name = "chkConfigMainFDR"
        Me.EighthCheckBox.Size = New System.Drawing.Size(84, 17)
        Me.EighthCheckBox.TabIndex = 5
        Me.EighthCheckBox.Text = "Enable FDR"
        Me.EighthCheckBox.UseVisualStyleBackColor = True
        Me.EighthCheckBox.Visible = False
        '
        'ThirdCheckBox
        '
        Me.ThirdCheckBox.AutoSize = True
        Me.ThirdCheckBox.Location = New System.Drawing.Point(6, 70)
        Me.ThirdCheckBox.Name = "chk_config_enable_acars_server"
        Me.ThirdCheckBox.Size = New System.Drawing.Size(132, 17)
        Me.ThirdCheckBox.TabIndex = 4
        Me.ThirdCheckBox.Text = "Enable ACARS Server"
        Me.ThirdCheckBox.UseVisualStyleBackColor = True
        Me.ThirdCheckBox.Visible = False
        '
        'SecondCheckBox
        '
        Me.SecondCheckBox.AutoSize = True
        Me.SecondCheckBox.Location = New System.Drawing.Point(6, 45)
        Me.SecondCheckBox.Name = "chkConfigIVAOEnabled"
        Me.SecondCheckBox.Size = New System.Drawing.Size(87, 17)
        Me.SecondCheckBox.TabIndex = 3
        Me.SecondCheckBox.Tag = "IVAOEnabled"
        Me.SecondCheckBox.Text = "Enable IVAO"
        Me.SecondCheckBox.UseVisualStyleBackColor = True
        '
        'FirstCheckBox
        '
        Me.FirstCheckBox.AutoSize = True
        Me.FirstCheckBox.Location = New System.Drawing.Point(6, 19)
        Me.FirstCheckBox.Name = "chk_config_enable_hoppie"
        Me.FirstCheckBox.Size = New System.Drawing.Size(102, 17)
        Me.FirstCheckBox.TabIndex = 2
        Me.FirstCheckBox.Tag = "HOPPIEEnabled"
        Me.FirstCheckBox.Text = "Enable HOPPIE"
        Me.FirstCheckBox.UseVisualStyleBackColor = True
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.FirstTabPage)
        Me.MainTabControl.Controls.Add(Me.SecondTabPage)
        Me.MainTabControl.Controls.Add(Me.GeneralTab)
        Me.MainTabControl.Controls.Add(Me.FifthTabPage)
        Me.MainTabControl.Controls.Add(Me.SixthTabPage)
        Me.MainTabControl.Controls.Add(Me.ThirdTabPage)
        Me.MainTabControl.Controls.Add(Me.ViewTab)
        Me.MainTabControl.Controls.Add(Me.FourthTabPage)
        Me.MainTabControl.Controls.Add(Me.SeventhTabPage)
        Me.MainTabControl.Controls.Add(Me.TabPage54)
        Me.MainTabControl.Controls.Add(Me.CpdlcTab)
        Me.MainTabControl.Controls.Add(Me.WbTab)
        Me.MainTabControl.Location = New System.Drawing.Point(12, 12)
        Me.MainTabControl.Name = "TabConfig"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(603, 250)
        Me.MainTabControl.TabIndex = 2
        Me.MainTabControl.Tag = "VATSIM"
        '
        'SecondTabPage
        '
        Me.SecondTabPage.Controls.Add(Me.TwelfthGroupBox)
        Me.SecondTabPage.Controls.Add(Me.SecondGroupBox)
        Me.SecondTabPage.Controls.Add(Me.ThirdGroupBox)
        Me.SecondTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SecondTabPage.Name = "TabConfigProsim"
        Me.SecondTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecondTabPage.Size = New System.Drawing.Size(595, 224)
        Me.SecondTabPage.TabIndex = 1
        Me.SecondTabPage.Tag = "ProSim737"
        Me.SecondTabPage.Text = "Prosim"
        Me.SecondTabPage.UseVisualStyleBackColor = True
        '
        'TwelfthGroupBox
        '
        Me.TwelfthGroupBox.Controls.Add(Me.TenthLabel)
        Me.TwelfthGroupBox.Controls.Add(Me.SeventhTextBox)
        Me.TwelfthGroupBox.Enabled = False
        Me.TwelfthGroupBox.Location = New System.Drawing.Point(6, 61)
        Me.TwelfthGroupBox.Name = "GroupBox9"
        Me.TwelfthGroupBox.Size = New System.Drawing.Size(583, 43)
        Me.TwelfthGroupBox.TabIndex = 4
        Me.TwelfthGroupBox.TabStop = False
        Me.TwelfthGroupBox.Text = "CDU"
        '
        'TenthLabel
        '
        Me.TenthLabel.AutoSize = True
        Me.TenthLabel.Location = New System.Drawing.Point(6, 16)
        Me.TenthLabel.Name = "Label7"
        Me.TenthLabel.Size = New System.Drawing.Size(84, 13)
        Me.TenthLabel.TabIndex = 13
        Me.TenthLabel.Text = "CDU Msg Offset"
        Me.TenthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SeventhTextBox
        '
        Me.SeventhTextBox.Location = New System.Drawing.Point(96, 13)
        Me.SeventhTextBox.Name = "txtConfigProsimCduOffset"
        Me.SeventhTextBox.Size = New System.Drawing.Size(52, 20)
        Me.SeventhTextBox.TabIndex = 12
        Me.SeventhTextBox.Tag = "CDUOffset"
        '
        'SecondGroupBox
        '
        Me.SecondGroupBox.Controls.Add(Me.NinthCheckBox)
        Me.SecondGroupBox.Location = New System.Drawing.Point(6, 110)
        Me.SecondGroupBox.Name = "GroupBox2"
        Me.SecondGroupBox.Size = New System.Drawing.Size(583, 103)
        Me.SecondGroupBox.TabIndex = 3
        Me.SecondGroupBox.TabStop = False
        Me.SecondGroupBox.Text = "Options"
        '
        'NinthCheckBox
        '
        Me.NinthCheckBox.AutoSize = True
        Me.NinthCheckBox.Location = New System.Drawing.Point(6, 19)
        Me.NinthCheckBox.Name = "chk_config_prosim_sync_doors"
        Me.NinthCheckBox.Size = New System.Drawing.Size(81, 17)
        Me.NinthCheckBox.TabIndex = 10
        Me.NinthCheckBox.Tag = "SyncDoors"
        Me.NinthCheckBox.Text = "Sync Doors"
        Me.NinthCheckBox.UseVisualStyleBackColor = True
        '
        'ThirdGroupBox
        '
        Me.ThirdGroupBox.Controls.Add(Me.FirstLabel)
        Me.ThirdGroupBox.Controls.Add(Me.ThirdButton)
        Me.ThirdGroupBox.Controls.Add(Me.FirstTextBox2)
        Me.ThirdGroupBox.Controls.Add(Me.SecondLabel)
        Me.ThirdGroupBox.Controls.Add(Me.SecondTextBox2)
        Me.ThirdGroupBox.Controls.Add(Me.ThirdLabel)
        Me.ThirdGroupBox.Controls.Add(Me.ThirdTextBox2)
        Me.ThirdGroupBox.Location = New System.Drawing.Point(6, 4)
        Me.ThirdGroupBox.Name = "config_prosim"
        Me.ThirdGroupBox.Size = New System.Drawing.Size(583, 51)
        Me.ThirdGroupBox.TabIndex = 2
        Me.ThirdGroupBox.TabStop = False
        Me.ThirdGroupBox.Text = "Main"
        '
        'FirstLabel
        '
        Me.FirstLabel.AutoSize = True
        Me.FirstLabel.Location = New System.Drawing.Point(244, 22)
        Me.FirstLabel.Name = "Label8"
        Me.FirstLabel.Size = New System.Drawing.Size(70, 13)
        Me.FirstLabel.TabIndex = 8
        Me.FirstLabel.Text = "Prosim Folder"
        Me.FirstLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThirdButton
        '
        Me.ThirdButton.Location = New System.Drawing.Point(518, 17)
        Me.ThirdButton.Name = "btn_config_prosimFolder"
        Me.ThirdButton.Size = New System.Drawing.Size(59, 23)
        Me.ThirdButton.TabIndex = 7
        Me.ThirdButton.Text = "Browse"
        Me.ThirdButton.UseVisualStyleBackColor = True
        '
        'FirstTextBox2
        '
        Me.FirstTextBox2.Location = New System.Drawing.Point(320, 19)
        Me.FirstTextBox2.Name = "txt_config_prosimFolder"
        Me.FirstTextBox2.ReadOnly = True
        Me.FirstTextBox2.Size = New System.Drawing.Size(192, 20)
        Me.FirstTextBox2.TabIndex = 6
        Me.FirstTextBox2.Tag = "Folder"
        '
        'SecondLabel
        '
        Me.SecondLabel.AutoSize = True
        Me.SecondLabel.Location = New System.Drawing.Point(160, 22)
        Me.SecondLabel.Name = "Label2"
        Me.SecondLabel.Size = New System.Drawing.Size(26, 13)
        Me.SecondLabel.TabIndex = 3
        Me.SecondLabel.Text = "Port"
        Me.SecondLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SecondTextBox2
        '
        Me.SecondTextBox2.Location = New System.Drawing.Point(192, 19)
        Me.SecondTextBox2.Name = "txt_config_prosim_port"
        Me.SecondTextBox2.Size = New System.Drawing.Size(46, 20)
        Me.SecondTextBox2.TabIndex = 2
        Me.SecondTextBox2.Tag = "Port"
        '
        'ThirdLabel
        '
        Me.ThirdLabel.AutoSize = True
        Me.ThirdLabel.Location = New System.Drawing.Point(3, 22)
        Me.ThirdLabel.Name = "Label1"
        Me.ThirdLabel.Size = New System.Drawing.Size(58, 13)
        Me.ThirdLabel.TabIndex = 1
        Me.ThirdLabel.Text = "IP Address"
        Me.ThirdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThirdTextBox2
        '
        Me.ThirdTextBox2.Location = New System.Drawing.Point(67, 19)
        Me.ThirdTextBox2.Name = "txt_config_prosim_address"
        Me.ThirdTextBox2.Size = New System.Drawing.Size(87, 20)
        Me.ThirdTextBox2.TabIndex = 0
        Me.ThirdTextBox2.Tag = "IPAddress"
        '
        'GeneralTab
        '
        Me.GeneralTab.Controls.Add(Me.ConfigTabs)
        Me.GeneralTab.Location = New System.Drawing.Point(4, 22)
        Me.GeneralTab.Name = "TabACARS"
        Me.GeneralTab.Padding = New System.Windows.Forms.Padding(3)
        Me.GeneralTab.Size = New System.Drawing.Size(595, 224)
        Me.GeneralTab.TabIndex = 9
        Me.GeneralTab.Tag = "ACARS"
        Me.GeneralTab.Text = "ACARS"
        Me.GeneralTab.UseVisualStyleBackColor = True
        '
        'ConfigTabs
        '
        Me.ConfigTabs.Controls.Add(Me.AdvancedTab)
        Me.ConfigTabs.Controls.Add(Me.TabPage32)
        Me.ConfigTabs.Controls.Add(Me.ThemeTab)
        Me.ConfigTabs.Controls.Add(Me.OutputTab)
        Me.ConfigTabs.Controls.Add(Me.ZoomTab)
        Me.ConfigTabs.Location = New System.Drawing.Point(6, 6)
        Me.ConfigTabs.Name = "TabDLM"
        Me.ConfigTabs.SelectedIndex = 0
        Me.ConfigTabs.Size = New System.Drawing.Size(583, 215)
        Me.ConfigTabs.TabIndex = 0
        '
        'AdvancedTab
        '
        Me.AdvancedTab.Controls.Add(Me.HighlightGroup)
        Me.AdvancedTab.Controls.Add(Me.AdvancedGroup)
        Me.AdvancedTab.Controls.Add(Me.OutputGroup)
        Me.AdvancedTab.Location = New System.Drawing.Point(4, 22)
        Me.AdvancedTab.Name = "TabACARSSystem"
        Me.AdvancedTab.Padding = New System.Windows.Forms.Padding(3)
        Me.AdvancedTab.Size = New System.Drawing.Size(575, 189)
        Me.AdvancedTab.TabIndex = 0
        Me.AdvancedTab.Text = "System"
        Me.AdvancedTab.UseVisualStyleBackColor = True
        '
        'HighlightGroup
        '
        Me.HighlightGroup.Controls.Add(Me.ZoomToFitCheck)
        Me.HighlightGroup.Location = New System.Drawing.Point(283, 53)
        Me.HighlightGroup.Name = "GroupBox17"
        Me.HighlightGroup.Size = New System.Drawing.Size(286, 133)
        Me.HighlightGroup.TabIndex = 19
        Me.HighlightGroup.TabStop = False
        Me.HighlightGroup.Text = "Options"
        '
        'ZoomToFitCheck
        '
        Me.ZoomToFitCheck.AutoSize = True
        Me.ZoomToFitCheck.Location = New System.Drawing.Point(8, 19)
        Me.ZoomToFitCheck.Name = "chkConfigACARSCustomServerEnabled"
        Me.ZoomToFitCheck.Size = New System.Drawing.Size(135, 17)
        Me.ZoomToFitCheck.TabIndex = 6
        Me.ZoomToFitCheck.Tag = "SendToCustomServer"
        Me.ZoomToFitCheck.Text = "Send to Custom Server"
        Me.ZoomToFitCheck.UseVisualStyleBackColor = True
        '
        'AdvancedGroup
        '
        Me.AdvancedGroup.Controls.Add(Me.ServerLabel)
        Me.AdvancedGroup.Controls.Add(Me.AdvancedGroupTitle)
        Me.AdvancedGroup.Controls.Add(Me.UnitSelector)
        Me.AdvancedGroup.Controls.Add(Me.UnitLabel)
        Me.AdvancedGroup.Controls.Add(Me.ScaleSelector)
        Me.AdvancedGroup.Controls.Add(Me.EnableLoggingCheck)
        Me.AdvancedGroup.Controls.Add(Me.ShowWarningsCheck)
        Me.AdvancedGroup.Controls.Add(Me.AutoSaveCheck)
        Me.AdvancedGroup.Controls.Add(Me.ExportOnCloseCheck)
        Me.AdvancedGroup.Location = New System.Drawing.Point(3, 53)
        Me.AdvancedGroup.Name = "GroupBox13"
        Me.AdvancedGroup.Size = New System.Drawing.Size(274, 133)
        Me.AdvancedGroup.TabIndex = 17
        Me.AdvancedGroup.TabStop = False
        Me.AdvancedGroup.Text = "Communications"
        '
        'ServerLabel
        '
        Me.ServerLabel.AutoSize = True
        Me.ServerLabel.Location = New System.Drawing.Point(130, 17)
        Me.ServerLabel.Name = "Label56"
        Me.ServerLabel.Size = New System.Drawing.Size(60, 13)
        Me.ServerLabel.TabIndex = 14
        Me.ServerLabel.Text = "DATA Com"
        '
        'AdvancedGroupTitle
        '
        Me.AdvancedGroupTitle.AutoSize = True
        Me.AdvancedGroupTitle.Location = New System.Drawing.Point(130, 42)
        Me.AdvancedGroupTitle.Name = "Label22"
        Me.AdvancedGroupTitle.Size = New System.Drawing.Size(61, 13)
        Me.AdvancedGroupTitle.TabIndex = 13
        Me.AdvancedGroupTitle.Text = "COM Delay"
        '
        'UnitSelector
        '
        Me.UnitSelector.FormattingEnabled = True
        Me.UnitSelector.Items.AddRange(New Object() {"0", "10", "20", "30", "40", "50", "60"})
        Me.UnitSelector.Location = New System.Drawing.Point(204, 41)
        Me.UnitSelector.Name = "cboConfigACARSVHFDelay"
        Me.UnitSelector.Size = New System.Drawing.Size(61, 21)
        Me.UnitSelector.TabIndex = 12
        Me.UnitSelector.Tag = "COMDelay"
        '
        'UnitLabel
        '
        Me.UnitLabel.AutoSize = True
        Me.UnitLabel.Location = New System.Drawing.Point(130, 18)
        Me.UnitLabel.Name = "Label25"
        Me.UnitLabel.Size = New System.Drawing.Size(0, 13)
        Me.UnitLabel.TabIndex = 10
        Me.UnitLabel.Tag = "DATACom"
        '
        'ScaleSelector
        '
        Me.ScaleSelector.FormattingEnabled = True
        Me.ScaleSelector.Location = New System.Drawing.Point(204, 14)
        Me.ScaleSelector.Name = "cboConfigACARSDefaultCom"
        Me.ScaleSelector.Size = New System.Drawing.Size(61, 21)
        Me.ScaleSelector.TabIndex = 9
        Me.ScaleSelector.Tag = "DATACom"
        '
        'EnableLoggingCheck
        '
        Me.EnableLoggingCheck.AutoSize = True
        Me.EnableLoggingCheck.Location = New System.Drawing.Point(9, 64)
        Me.EnableLoggingCheck.Name = "chkConfigACARSEnableSATCOM1"
        Me.EnableLoggingCheck.Size = New System.Drawing.Size(107, 17)
        Me.EnableLoggingCheck.TabIndex = 8
        Me.EnableLoggingCheck.Tag = "SATCOMEnabled"
        Me.EnableLoggingCheck.Text = "Enable SATCOM"
        Me.EnableLoggingCheck.UseVisualStyleBackColor = True
        '
        'ShowWarningsCheck
        '
        Me.ShowWarningsCheck.AutoSize = True
        Me.ShowWarningsCheck.Location = New System.Drawing.Point(9, 41)
        Me.ShowWarningsCheck.Name = "chkConfigACARSEnableHF1"
        Me.ShowWarningsCheck.Size = New System.Drawing.Size(107, 17)
        Me.ShowWarningsCheck.TabIndex = 7
        Me.ShowWarningsCheck.Tag = "HFEnabled"
        Me.ShowWarningsCheck.Text = "Enable HF Radio"
        Me.ShowWarningsCheck.UseVisualStyleBackColor = True
        '
        'AutoSaveCheck
        '
        Me.AutoSaveCheck.AutoSize = True
        Me.AutoSaveCheck.Checked = True
        Me.AutoSaveCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoSaveCheck.Enabled = False
        Me.AutoSaveCheck.Location = New System.Drawing.Point(9, 18)
        Me.AutoSaveCheck.Name = "chkConfigACARSEnableVHF3"
        Me.AutoSaveCheck.Size = New System.Drawing.Size(115, 17)
        Me.AutoSaveCheck.TabIndex = 6
        Me.AutoSaveCheck.Tag = "VHFEnabled"
        Me.AutoSaveCheck.Text = "Enable VHF3 radio"
        Me.AutoSaveCheck.UseVisualStyleBackColor = True
        '
        'ExportOnCloseCheck
        '
        Me.ExportOnCloseCheck.AutoSize = True
        Me.ExportOnCloseCheck.Location = New System.Drawing.Point(133, 64)
        Me.ExportOnCloseCheck.Name = "ChkConfigACARSApplyDelay"
        Me.ExportOnCloseCheck.Size = New System.Drawing.Size(109, 17)
        Me.ExportOnCloseCheck.TabIndex = 5
        Me.ExportOnCloseCheck.Tag = "ApplyCOMDelay"
        Me.ExportOnCloseCheck.Text = "Apply COM Delay"
        Me.ExportOnCloseCheck.UseVisualStyleBackColor = True
        '
        'OutputGroup
        '
        Me.OutputGroup.Controls.Add(Me.OutputPathBox)
        Me.OutputGroup.Controls.Add(Me.OutputPathLabel)
        Me.OutputGroup.Controls.Add(Me.txtConfigACARSICAO)
        Me.OutputGroup.Controls.Add(Me.OutputPrefixLabel)
        Me.OutputGroup.Controls.Add(Me.OutputSuffixLabel)
        Me.OutputGroup.Controls.Add(Me.OutputSuffixBox)
        Me.OutputGroup.Location = New System.Drawing.Point(3, 6)
        Me.OutputGroup.Name = "GroupBox14"
        Me.OutputGroup.Size = New System.Drawing.Size(566, 41)
        Me.OutputGroup.TabIndex = 16
        Me.OutputGroup.TabStop = False
        Me.OutputGroup.Text = "Company"
        '
        'OutputPathBox
        '
        Me.OutputPathBox.Location = New System.Drawing.Point(506, 13)
        Me.OutputPathBox.Name = "txtConfigACARSIATA"
        Me.OutputPathBox.Size = New System.Drawing.Size(54, 20)
        Me.OutputPathBox.TabIndex = 5
        Me.OutputPathBox.Tag = "CompanyIATA"
        '
        'OutputPathLabel
        '
        Me.OutputPathLabel.AutoSize = True
        Me.OutputPathLabel.Location = New System.Drawing.Point(468, 16)
        Me.OutputPathLabel.Name = "Label28"
        Me.OutputPathLabel.Size = New System.Drawing.Size(31, 13)
        Me.OutputPathLabel.TabIndex = 4
        Me.OutputPathLabel.Text = "IATA"
        '
        'txtConfigACARSICAO
        '
        Me.txtConfigACARSICAO.Location = New System.Drawing.Point(408, 13)
        Me.txtConfigACARSICAO.Name = "txtConfigACARSICAO"
        Me.txtConfigACARSICAO.Size = New System.Drawing.Size(54, 20)
        Me.txtConfigACARSICAO.TabIndex = 3
        Me.txtConfigACARSICAO.Tag = "CompanyICAO"
        '
        'OutputPrefixLabel
        '
        Me.OutputPrefixLabel.AutoSize = True
        Me.OutputPrefixLabel.Location = New System.Drawing.Point(370, 16)
        Me.OutputPrefixLabel.Name = "Label27"
        Me.OutputPrefixLabel.Size = New System.Drawing.Size(32, 13)
        Me.OutputPrefixLabel.TabIndex = 2
        Me.OutputPrefixLabel.Text = "ICAO"
        '
        'OutputSuffixLabel
        '
        Me.OutputSuffixLabel.AutoSize = True
        Me.OutputSuffixLabel.Location = New System.Drawing.Point(6, 16)
        Me.OutputSuffixLabel.Name = "Label26"
        Me.OutputSuffixLabel.Size = New System.Drawing.Size(82, 13)
        Me.OutputSuffixLabel.TabIndex = 1
        Me.OutputSuffixLabel.Text = "Company Name"
        '
        'OutputSuffixBox
        '
        Me.OutputSuffixBox.Location = New System.Drawing.Point(94, 13)
        Me.OutputSuffixBox.Name = "txtConfigACARSCompanyName"
        Me.OutputSuffixBox.Size = New System.Drawing.Size(270, 20)
        Me.OutputSuffixBox.TabIndex = 0
        Me.OutputSuffixBox.Tag = "CompanyName"
        '
        'TabPage32
        '
        Me.TabPage32.Controls.Add(Me.GroupBox48)
        Me.TabPage32.Controls.Add(Me.GroupBox33)
        Me.TabPage32.Controls.Add(Me.GroupBox37)
        Me.TabPage32.Controls.Add(Me.CheckBox42)
        Me.TabPage32.Location = New System.Drawing.Point(4, 22)
        Me.TabPage32.Name = "tabACARSPrinter"
        Me.TabPage32.Size = New System.Drawing.Size(575, 189)
        Me.TabPage32.TabIndex = 4
        Me.TabPage32.Text = "Printer"
        Me.TabPage32.UseVisualStyleBackColor = True
        '
        'GroupBox48
        '
        Me.GroupBox48.Controls.Add(Me.Label49)
        Me.GroupBox48.Controls.Add(Me.Label50)
        Me.GroupBox48.Controls.Add(Me.NumericUpDown51)
        Me.GroupBox48.Controls.Add(Me.NumericUpDown52)
        Me.GroupBox48.Location = New System.Drawing.Point(309, 109)
        Me.GroupBox48.Name = "grpConfigPrinterMargins"
        Me.GroupBox48.Size = New System.Drawing.Size(263, 77)
        Me.GroupBox48.TabIndex = 38
        Me.GroupBox48.TabStop = False
        Me.GroupBox48.Text = "Margins"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(107, 22)
        Me.Label49.Name = "Label52"
        Me.Label49.Size = New System.Drawing.Size(26, 13)
        Me.Label49.TabIndex = 39
        Me.Label49.Text = "Top"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(11, 22)
        Me.Label50.Name = "Label51"
        Me.Label50.Size = New System.Drawing.Size(25, 13)
        Me.Label50.TabIndex = 38
        Me.Label50.Text = "Left"
        '
        'NumericUpDown51
        '
        Me.NumericUpDown51.Location = New System.Drawing.Point(138, 19)
        Me.NumericUpDown51.Name = "txtConfigACARSPrinterMarginTop"
        Me.NumericUpDown51.Size = New System.Drawing.Size(59, 20)
        Me.NumericUpDown51.TabIndex = 4
        Me.NumericUpDown51.Tag = "printerMarginTop"
        '
        'NumericUpDown52
        '
        Me.NumericUpDown52.Location = New System.Drawing.Point(42, 20)
        Me.NumericUpDown52.Name = "txtConfigACARSPrinterMarginLeft"
        Me.NumericUpDown52.Size = New System.Drawing.Size(59, 20)
        Me.NumericUpDown52.TabIndex = 3
        Me.NumericUpDown52.Tag = "printerMarginLeft"
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.TextBox46)
        Me.GroupBox33.Controls.Add(Me.TextBox47)
        Me.GroupBox33.Controls.Add(Me.Button45)
        Me.GroupBox33.Controls.Add(Me.Label43)
        Me.GroupBox33.Controls.Add(Me.Label34)
        Me.GroupBox33.Controls.Add(Me.TextBox35)
        Me.GroupBox33.Controls.Add(Me.Label36)
        Me.GroupBox33.Location = New System.Drawing.Point(3, 109)
        Me.GroupBox33.Name = "grpConfigPrinterFont"
        Me.GroupBox33.Size = New System.Drawing.Size(300, 77)
        Me.GroupBox33.TabIndex = 31
        Me.GroupBox33.TabStop = False
        Me.GroupBox33.Text = "Font"
        '
        'TextBox46
        '
        Me.TextBox46.Enabled = False
        Me.TextBox46.Location = New System.Drawing.Point(55, 19)
        Me.TextBox46.Name = "txtConfigACARSPrinterFontName"
        Me.TextBox46.Size = New System.Drawing.Size(168, 20)
        Me.TextBox46.TabIndex = 37
        Me.TextBox46.Tag = "FontName"
        '
        'TextBox47
        '
        Me.TextBox47.Enabled = False
        Me.TextBox47.Location = New System.Drawing.Point(158, 46)
        Me.TextBox47.Name = "txtConfigACARSPrinterFontStyle"
        Me.TextBox47.Size = New System.Drawing.Size(64, 20)
        Me.TextBox47.TabIndex = 36
        Me.TextBox47.Tag = "FontStyle"
        '
        'Button45
        '
        Me.Button45.Location = New System.Drawing.Point(229, 19)
        Me.Button45.Name = "Button1"
        Me.Button45.Size = New System.Drawing.Size(65, 47)
        Me.Button45.TabIndex = 35
        Me.Button45.Text = "Select"
        Me.Button45.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(122, 49)
        Me.Label43.Name = "Label50"
        Me.Label43.Size = New System.Drawing.Size(30, 13)
        Me.Label43.TabIndex = 34
        Me.Label43.Text = "Style"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(3, 49)
        Me.Label34.Name = "Label49"
        Me.Label34.Size = New System.Drawing.Size(27, 13)
        Me.Label34.TabIndex = 32
        Me.Label34.Text = "Size"
        '
        'TextBox35
        '
        Me.TextBox35.Enabled = False
        Me.TextBox35.Location = New System.Drawing.Point(55, 46)
        Me.TextBox35.Name = "txtConfigACARSPrinterFontSize"
        Me.TextBox35.Size = New System.Drawing.Size(61, 20)
        Me.TextBox35.TabIndex = 31
        Me.TextBox35.Tag = "FontSize"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 22)
        Me.Label36.Name = "Label48"
        Me.Label36.Size = New System.Drawing.Size(35, 13)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "Name"
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.ComboBox38)
        Me.GroupBox37.Controls.Add(Me.Label39)
        Me.GroupBox37.Controls.Add(Me.TextBox40)
        Me.GroupBox37.Controls.Add(Me.Label41)
        Me.GroupBox37.Location = New System.Drawing.Point(3, 30)
        Me.GroupBox37.Name = "grpConfigPrinterDevice"
        Me.GroupBox37.Size = New System.Drawing.Size(569, 73)
        Me.GroupBox37.TabIndex = 30
        Me.GroupBox37.TabStop = False
        Me.GroupBox37.Text = "Device"
        '
        'ComboBox38
        '
        Me.ComboBox38.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox38.FormattingEnabled = True
        Me.ComboBox38.Location = New System.Drawing.Point(55, 19)
        Me.ComboBox38.Name = "cboConfigACARSPrinter"
        Me.ComboBox38.Size = New System.Drawing.Size(508, 21)
        Me.ComboBox38.TabIndex = 25
        Me.ComboBox38.Tag = "PrinterName"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(3, 49)
        Me.Label39.Name = "Label47"
        Me.Label39.Size = New System.Drawing.Size(47, 13)
        Me.Label39.TabIndex = 29
        Me.Label39.Text = "Columns"
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(55, 46)
        Me.TextBox40.Name = "txtConfigACARSPrinterColumns"
        Me.TextBox40.Size = New System.Drawing.Size(54, 20)
        Me.TextBox40.TabIndex = 27
        Me.TextBox40.Tag = "PrinterColumns"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(3, 22)
        Me.Label41.Name = "Label31"
        Me.Label41.Size = New System.Drawing.Size(35, 13)
        Me.Label41.TabIndex = 28
        Me.Label41.Text = "Name"
        '
        'CheckBox42
        '
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.Location = New System.Drawing.Point(10, 7)
        Me.CheckBox42.Name = "chkConfigACARSPrinterEnabled"
        Me.CheckBox42.Size = New System.Drawing.Size(65, 17)
        Me.CheckBox42.TabIndex = 24
        Me.CheckBox42.Tag = "PrinterEnabled"
        Me.CheckBox42.Text = "Enabled"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'ThemeTab
        '
        Me.ThemeTab.Controls.Add(Me.ThemeLabel)
        Me.ThemeTab.Controls.Add(Me.ThemeNameBox)
        Me.ThemeTab.Controls.Add(Me.ThemeNameLabel)
        Me.ThemeTab.Controls.Add(Me.ThemeColorBox)
        Me.ThemeTab.Controls.Add(Me.LanguageSelector)
        Me.ThemeTab.Controls.Add(Me.LanguageCodeBox)
        Me.ThemeTab.Controls.Add(Me.LanguageLabel)
        Me.ThemeTab.Controls.Add(Me.Label24)
        Me.ThemeTab.Location = New System.Drawing.Point(4, 22)
        Me.ThemeTab.Name = "tabACARSWeather"
        Me.ThemeTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ThemeTab.Size = New System.Drawing.Size(575, 189)
        Me.ThemeTab.TabIndex = 3
        Me.ThemeTab.Text = "Weather"
        Me.ThemeTab.UseVisualStyleBackColor = True
        '
        'ThemeLabel
        '
        Me.ThemeLabel.AutoSize = True
        Me.ThemeLabel.Location = New System.Drawing.Point(6, 36)
        Me.ThemeLabel.Name = "lblConfigDLMProgramFolder"
        Me.ThemeLabel.Size = New System.Drawing.Size(78, 13)
        Me.ThemeLabel.TabIndex = 13
        Me.ThemeLabel.Text = "Program Folder"
        '
        'ThemeNameBox
        '
        Me.ThemeNameBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ThemeNameBox.Location = New System.Drawing.Point(97, 33)
        Me.ThemeNameBox.Name = "txtConfigACARSWeatherProgramFolder"
        Me.ThemeNameBox.Size = New System.Drawing.Size(472, 20)
        Me.ThemeNameBox.TabIndex = 12
        Me.ThemeNameBox.Tag = "WeatherProgramFolder"
        '
        'ThemeNameLabel
        '
        Me.ThemeNameLabel.AutoSize = True
        Me.ThemeNameLabel.Location = New System.Drawing.Point(6, 9)
        Me.ThemeNameLabel.Name = "Label34"
        Me.ThemeNameLabel.Size = New System.Drawing.Size(85, 13)
        Me.ThemeNameLabel.TabIndex = 11
        Me.ThemeNameLabel.Text = "Weather Source"
        '
        'ThemeColorBox
        '
        Me.ThemeColorBox.Location = New System.Drawing.Point(97, 85)
        Me.ThemeColorBox.Name = "txtConfigACARSTAFSource"
        Me.ThemeColorBox.Size = New System.Drawing.Size(472, 20)
        Me.ThemeColorBox.TabIndex = 17
        Me.ThemeColorBox.Tag = "SourceTAF"
        '
        'LanguageSelector
        '
        Me.LanguageSelector.FormattingEnabled = True
        Me.LanguageSelector.Location = New System.Drawing.Point(97, 6)
        Me.LanguageSelector.Name = "cboConfigACARSWeatherSource"
        Me.LanguageSelector.Size = New System.Drawing.Size(121, 21)
        Me.LanguageSelector.TabIndex = 10
        Me.LanguageSelector.Tag = "SourceWeather"
        '
        'LanguageCodeBox
        '
        Me.LanguageCodeBox.Location = New System.Drawing.Point(97, 59)
        Me.LanguageCodeBox.Name = "txtConfigACARSMETARSource"
        Me.LanguageCodeBox.Size = New System.Drawing.Size(472, 20)
        Me.LanguageCodeBox.TabIndex = 16
        Me.LanguageCodeBox.Tag = "SourceMETAR"
        '
        'LanguageLabel
        '
        Me.LanguageLabel.AutoSize = True
        Me.LanguageLabel.Location = New System.Drawing.Point(6, 62)
        Me.LanguageLabel.Name = "Label23"
        Me.LanguageLabel.Size = New System.Drawing.Size(45, 13)
        Me.LanguageLabel.TabIndex = 14
        Me.LanguageLabel.Text = "METAR"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 93)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(27, 13)
        Me.Label24.TabIndex = 15
        Me.Label24.Text = "TAF"
        '
        'OutputTab
        '
        Me.OutputTab.Controls.Add(Me.GroupBox22)
        Me.OutputTab.Controls.Add(Me.GroupBox17)
        Me.OutputTab.Controls.Add(Me.LanguageGroup)
        Me.OutputTab.Location = New System.Drawing.Point(4, 22)
        Me.OutputTab.Name = "TabACARSSources"
        Me.OutputTab.Padding = New System.Windows.Forms.Padding(3)
        Me.OutputTab.Size = New System.Drawing.Size(575, 189)
        Me.OutputTab.TabIndex = 1
        Me.OutputTab.Text = "Sources"
        Me.OutputTab.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Label64)
        Me.GroupBox22.Controls.Add(Me.AcarsSourceCld)
        Me.GroupBox22.Controls.Add(Me.Label23)
        Me.GroupBox22.Controls.Add(Me.cboConfigACARSSourceATIS)
        Me.GroupBox22.Location = New System.Drawing.Point(196, 6)
        Me.GroupBox22.Name = "GroupBox21"
        Me.GroupBox22.Size = New System.Drawing.Size(182, 177)
        Me.GroupBox22.TabIndex = 2
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "ATS"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(9, 49)
        Me.Label64.Name = "Label53"
        Me.Label64.Size = New System.Drawing.Size(78, 13)
        Me.Label64.TabIndex = 5
        Me.Label64.Text = "CLEARANCES"
        '
        'AcarsSourceCld
        '
        Me.AcarsSourceCld.FormattingEnabled = True
        Me.AcarsSourceCld.Location = New System.Drawing.Point(102, 46)
        Me.AcarsSourceCld.Name = "cboConfigACARSSourceCLD"
        Me.AcarsSourceCld.Size = New System.Drawing.Size(74, 21)
        Me.AcarsSourceCld.TabIndex = 4
        Me.AcarsSourceCld.Tag = "SourceCLX"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 22)
        Me.Label23.Name = "Label45"
        Me.Label23.Size = New System.Drawing.Size(31, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "ATIS"
        '
        'cboConfigACARSSourceATIS
        '
        Me.cboConfigACARSSourceATIS.FormattingEnabled = True
        Me.cboConfigACARSSourceATIS.Location = New System.Drawing.Point(102, 19)
        Me.cboConfigACARSSourceATIS.Name = "cboConfigACARSSourceATIS"
        Me.cboConfigACARSSourceATIS.Size = New System.Drawing.Size(74, 21)
        Me.cboConfigACARSSourceATIS.TabIndex = 2
        Me.cboConfigACARSSourceATIS.Tag = "SourceATIS"
        '
        'GroupBox17
        '
        Me.GroupBox17.Location = New System.Drawing.Point(387, 6)
        Me.GroupBox17.Name = "GroupBox20"
        Me.GroupBox17.Size = New System.Drawing.Size(182, 177)
        Me.GroupBox17.TabIndex = 1
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Others"
        '
        'LanguageGroup
        '
        Me.LanguageGroup.Controls.Add(Me.FontNoteLabel)
        Me.LanguageGroup.Controls.Add(Me.ComboBox01)
        Me.LanguageGroup.Controls.Add(Me.Label02)
        Me.LanguageGroup.Controls.Add(Me.ComboBox03)
        Me.LanguageGroup.Controls.Add(Me.FontPreviewLabel)
        Me.LanguageGroup.Controls.Add(Me.FontSelector)
        Me.LanguageGroup.Location = New System.Drawing.Point(6, 6)
        Me.LanguageGroup.Name = "GroupBox1"
        Me.LanguageGroup.Size = New System.Drawing.Size(182, 177)
        Me.LanguageGroup.TabIndex = 0
        Me.LanguageGroup.TabStop = False
        Me.LanguageGroup.Text = "AOC"
        '
        'FontNoteLabel
        '
        Me.FontNoteLabel.AutoSize = True
        Me.FontNoteLabel.Location = New System.Drawing.Point(6, 73)
        Me.FontNoteLabel.Name = "Label39"
        Me.FontNoteLabel.Size = New System.Drawing.Size(63, 13)
        Me.FontNoteLabel.TabIndex = 5
        Me.FontNoteLabel.Text = "TODC/LDC"
        '
        'ComboBox01
        '
        Me.ComboBox01.FormattingEnabled = True
        Me.ComboBox01.Items.AddRange(New Object() {"HOPPIE"})
        Me.ComboBox01.Location = New System.Drawing.Point(99, 70)
        Me.ComboBox01.Name = "cboConfigACARSSourceTODCLDC"
        Me.ComboBox01.Size = New System.Drawing.Size(74, 21)
        Me.ComboBox01.TabIndex = 4
        Me.ComboBox01.Tag = "SourceTODCLDC"
        '
        'Label02
        '
        Me.Label02.AutoSize = True
        Me.Label02.Location = New System.Drawing.Point(6, 46)
        Me.Label02.Name = "Label38"
        Me.Label02.Size = New System.Drawing.Size(72, 13)
        Me.Label02.TabIndex = 3
        Me.Label02.Text = "LOADSHEET"
        '
        'ComboBox03
        '
        Me.ComboBox03.FormattingEnabled = True
        Me.ComboBox03.Items.AddRange(New Object() {"HOPPIE", "PFPX"})
        Me.ComboBox03.Location = New System.Drawing.Point(99, 43)
        Me.ComboBox03.Name = "cboConfigACARSSourceWB"
        Me.ComboBox03.Size = New System.Drawing.Size(74, 21)
        Me.ComboBox03.TabIndex = 2
        Me.ComboBox03.Tag = "SourceLOADSHEET"
        '
        'FontPreviewLabel
        '
        Me.FontPreviewLabel.AutoSize = True
        Me.FontPreviewLabel.Location = New System.Drawing.Point(6, 19)
        Me.FontPreviewLabel.Name = "Label36"
        Me.FontPreviewLabel.Size = New System.Drawing.Size(58, 13)
        Me.FontPreviewLabel.TabIndex = 1
        Me.FontPreviewLabel.Text = "INIT / FPL"
        '
        'FontSelector
        '
        Me.FontSelector.FormattingEnabled = True
        Me.FontSelector.Location = New System.Drawing.Point(99, 16)
        Me.FontSelector.Name = "cboConfigACARSSourceRTEFPL"
        Me.FontSelector.Size = New System.Drawing.Size(74, 21)
        Me.FontSelector.TabIndex = 0
        Me.FontSelector.Tag = "SourceAOCINIT"
        '
        'ZoomTab
        '
        Me.ZoomTab.Controls.Add(Me.FontSizeBox)
        Me.ZoomTab.Controls.Add(Me.FontSizeLabel)
        Me.ZoomTab.Controls.Add(Me.ZoomGroup)
        Me.ZoomTab.Location = New System.Drawing.Point(4, 22)
        Me.ZoomTab.Name = "tabACARSACARSMessages"
        Me.ZoomTab.Size = New System.Drawing.Size(575, 189)
        Me.ZoomTab.TabIndex = 2
        Me.ZoomTab.Text = "ACARS Messages"
        Me.ZoomTab.UseVisualStyleBackColor = True
        '
        'FontSizeBox
        '
        Me.FontSizeBox.Location = New System.Drawing.Point(85, 13)
        Me.FontSizeBox.Name = "txtConfigACARSCustomACARSServer"
        Me.FontSizeBox.Size = New System.Drawing.Size(487, 20)
        Me.FontSizeBox.TabIndex = 13
        Me.FontSizeBox.Tag = "CustomServerAddress"
        '
        'FontSizeLabel
        '
        Me.FontSizeLabel.AutoSize = True
        Me.FontSizeLabel.Location = New System.Drawing.Point(3, 16)
        Me.FontSizeLabel.Name = "Label32"
        Me.FontSizeLabel.Size = New System.Drawing.Size(76, 13)
        Me.FontSizeLabel.TabIndex = 12
        Me.FontSizeLabel.Text = "Custom Server"
        '
        'ZoomGroup
        '
        Me.ZoomGroup.Controls.Add(Me.chkConfigACARSACARSSendFuel)
        Me.ZoomGroup.Controls.Add(Me.ZoomResetCheck)
        Me.ZoomGroup.Location = New System.Drawing.Point(3, 89)
        Me.ZoomGroup.Name = "GroupBox18"
        Me.ZoomGroup.Size = New System.Drawing.Size(198, 97)
        Me.ZoomGroup.TabIndex = 0
        Me.ZoomGroup.TabStop = False
        Me.ZoomGroup.Text = "Options"
        '
        'chkConfigACARSACARSSendFuel
        '
        Me.chkConfigACARSACARSSendFuel.AutoSize = True
        Me.chkConfigACARSACARSSendFuel.Location = New System.Drawing.Point(6, 42)
        Me.chkConfigACARSACARSSendFuel.Name = "chkConfigACARSACARSSendFuel"
        Me.chkConfigACARSACARSSendFuel.Size = New System.Drawing.Size(74, 17)
        Me.chkConfigACARSACARSSendFuel.TabIndex = 1
        Me.chkConfigACARSACARSSendFuel.Tag = "SendFuel"
        Me.chkConfigACARSACARSSendFuel.Text = "Send Fuel"
        Me.chkConfigACARSACARSSendFuel.UseVisualStyleBackColor = True
        '
        'ZoomResetCheck
        '
        Me.ZoomResetCheck.AutoSize = True
        Me.ZoomResetCheck.Location = New System.Drawing.Point(6, 19)
        Me.ZoomResetCheck.Name = "chkConfigACARSACARSSendETA"
        Me.ZoomResetCheck.Size = New System.Drawing.Size(158, 17)
        Me.ZoomResetCheck.TabIndex = 0
        Me.ZoomResetCheck.Tag = "SendETA"
        Me.ZoomResetCheck.Text = "Send ETA (where available)"
        Me.ZoomResetCheck.UseVisualStyleBackColor = True
        '
        'FifthTabPage
        '
        Me.FifthTabPage.Controls.Add(Me.GroupBox19)
        Me.FifthTabPage.Controls.Add(Me.Label07)
        Me.FifthTabPage.Controls.Add(Me.TextBox08)
        Me.FifthTabPage.Location = New System.Drawing.Point(4, 22)
        Me.FifthTabPage.Name = "tabConfigVA"
        Me.FifthTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FifthTabPage.Size = New System.Drawing.Size(595, 224)
        Me.FifthTabPage.TabIndex = 5
        Me.FifthTabPage.Tag = "VA"
        Me.FifthTabPage.Text = "VA"
        Me.FifthTabPage.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label15)
        Me.GroupBox19.Controls.Add(Me.Label16)
        Me.GroupBox19.Controls.Add(Me.Label13)
        Me.GroupBox19.Controls.Add(Me.TextBox14)
        Me.GroupBox19.Controls.Add(Me.Label05)
        Me.GroupBox19.Controls.Add(Me.TextBox06)
        Me.GroupBox19.Location = New System.Drawing.Point(3, 32)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(583, 114)
        Me.GroupBox19.TabIndex = 14
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Path"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(88, 84)
        Me.Label15.Name = "Label41"
        Me.Label15.Size = New System.Drawing.Size(193, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Variables: {flightno} {departure} {arrival}"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(88, 36)
        Me.Label16.Name = "Label19"
        Me.Label16.Size = New System.Drawing.Size(91, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Variables: {pilotid}"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 64)
        Me.Label13.Name = "Label18"
        Me.Label13.Size = New System.Drawing.Size(52, 13)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Get Flight"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(91, 61)
        Me.TextBox14.Name = "txtConfigVAGetFlightPath"
        Me.TextBox14.Size = New System.Drawing.Size(486, 20)
        Me.TextBox14.TabIndex = 20
        Me.TextBox14.Tag = "GetFlightPath"
        '
        'Label05
        '
        Me.Label05.AutoSize = True
        Me.Label05.Location = New System.Drawing.Point(6, 16)
        Me.Label05.Name = "Label40"
        Me.Label05.Size = New System.Drawing.Size(79, 13)
        Me.Label05.TabIndex = 19
        Me.Label05.Text = "Get my Service"
        Me.Label05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox06
        '
        Me.TextBox06.Location = New System.Drawing.Point(91, 13)
        Me.TextBox06.Name = "txtConfigVAGetMyServicePath"
        Me.TextBox06.Size = New System.Drawing.Size(486, 20)
        Me.TextBox06.TabIndex = 18
        Me.TextBox06.Tag = "GetMyServicePath"
        '
        'Label07
        '
        Me.Label07.AutoSize = True
        Me.Label07.Location = New System.Drawing.Point(10, 9)
        Me.Label07.Name = "Label37"
        Me.Label07.Size = New System.Drawing.Size(58, 13)
        Me.Label07.TabIndex = 17
        Me.Label07.Text = "VA Pilot ID"
        Me.Label07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox08
        '
        Me.TextBox08.Location = New System.Drawing.Point(88, 6)
        Me.TextBox08.Name = "txtConfigVAPilotID"
        Me.TextBox08.Size = New System.Drawing.Size(100, 20)
        Me.TextBox08.TabIndex = 16
        Me.TextBox08.Tag = "PilotID"
        '
        'SixthTabPage
        '
        Me.SixthTabPage.Controls.Add(Me.TenthGroupBox)
        Me.SixthTabPage.Controls.Add(Me.NinthGroupBox)
        Me.SixthTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SixthTabPage.Name = "TabConfigACARSserver"
        Me.SixthTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SixthTabPage.Size = New System.Drawing.Size(595, 224)
        Me.SixthTabPage.TabIndex = 4
        Me.SixthTabPage.Text = "ACARS Server"
        Me.SixthTabPage.UseVisualStyleBackColor = True
        '
        'TenthGroupBox
        '
        Me.TenthGroupBox.Controls.Add(Me.ThirteenthCheckBox)
        Me.TenthGroupBox.Controls.Add(Me.FourteenthCheckBox)
        Me.TenthGroupBox.Location = New System.Drawing.Point(6, 61)
        Me.TenthGroupBox.Name = "GroupBox7"
        Me.TenthGroupBox.Size = New System.Drawing.Size(583, 157)
        Me.TenthGroupBox.TabIndex = 5
        Me.TenthGroupBox.TabStop = False
        Me.TenthGroupBox.Text = "Options"
        '
        'ThirteenthCheckBox
        '
        Me.ThirteenthCheckBox.AutoSize = True
        Me.ThirteenthCheckBox.Location = New System.Drawing.Point(6, 42)
        Me.ThirteenthCheckBox.Name = "CheckBox12"
        Me.ThirteenthCheckBox.Size = New System.Drawing.Size(87, 17)
        Me.ThirteenthCheckBox.TabIndex = 1
        Me.ThirteenthCheckBox.Text = "CheckBox12"
        Me.ThirteenthCheckBox.UseVisualStyleBackColor = True
        Me.ThirteenthCheckBox.Visible = False
        '
        'FourteenthCheckBox
        '
        Me.FourteenthCheckBox.AutoSize = True
        Me.FourteenthCheckBox.Location = New System.Drawing.Point(6, 19)
        Me.FourteenthCheckBox.Name = "CheckBox11"
        Me.FourteenthCheckBox.Size = New System.Drawing.Size(87, 17)
        Me.FourteenthCheckBox.TabIndex = 0
        Me.FourteenthCheckBox.Text = "CheckBox11"
        Me.FourteenthCheckBox.UseVisualStyleBackColor = True
        Me.FourteenthCheckBox.Visible = False
        '
        'NinthGroupBox
        '
        Me.NinthGroupBox.Controls.Add(Me.EighthLabel)
        Me.NinthGroupBox.Controls.Add(Me.SixthTextBox)
        Me.NinthGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.NinthGroupBox.Name = "Config_ACARS"
        Me.NinthGroupBox.Size = New System.Drawing.Size(583, 49)
        Me.NinthGroupBox.TabIndex = 4
        Me.NinthGroupBox.TabStop = False
        Me.NinthGroupBox.Text = "Main"
        '
        'EighthLabel
        '
        Me.EighthLabel.AutoSize = True
        Me.EighthLabel.Location = New System.Drawing.Point(7, 22)
        Me.EighthLabel.Name = "Label10"
        Me.EighthLabel.Size = New System.Drawing.Size(26, 13)
        Me.EighthLabel.TabIndex = 5
        Me.EighthLabel.Text = "Port"
        Me.EighthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SixthTextBox
        '
        Me.SixthTextBox.Location = New System.Drawing.Point(39, 19)
        Me.SixthTextBox.Name = "txt_config_ACARS_port"
        Me.SixthTextBox.Size = New System.Drawing.Size(63, 20)
        Me.SixthTextBox.TabIndex = 4
        '
        'ThirdTabPage
        '
        Me.ThirdTabPage.Controls.Add(Me.EighthGroupBox)
        Me.ThirdTabPage.Controls.Add(Me.FourthGroupBox)
        Me.ThirdTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ThirdTabPage.Name = "TabConfigIVAP"
        Me.ThirdTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ThirdTabPage.Size = New System.Drawing.Size(595, 224)
        Me.ThirdTabPage.TabIndex = 2
        Me.ThirdTabPage.Tag = "IVAO"
        Me.ThirdTabPage.Text = "IVAO"
        Me.ThirdTabPage.UseVisualStyleBackColor = True
        '
        'EighthGroupBox
        '
        Me.EighthGroupBox.Controls.Add(Me.Label18)
        Me.EighthGroupBox.Controls.Add(Me.TextBox19)
        Me.EighthGroupBox.Controls.Add(Me.ViewLabel)
        Me.EighthGroupBox.Controls.Add(Me.ViewFilterBox)
        Me.EighthGroupBox.Location = New System.Drawing.Point(6, 4)
        Me.EighthGroupBox.Name = "GroupBox6"
        Me.EighthGroupBox.Size = New System.Drawing.Size(583, 67)
        Me.EighthGroupBox.TabIndex = 1
        Me.EighthGroupBox.TabStop = False
        Me.EighthGroupBox.Text = "Main"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(7, 45)
        Me.Label18.Name = "Label43"
        Me.Label18.Size = New System.Drawing.Size(25, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "VID"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(90, 42)
        Me.TextBox19.Name = "txtConfigIVAOVID"
        Me.TextBox19.Size = New System.Drawing.Size(100, 20)
        Me.TextBox19.TabIndex = 4
        Me.TextBox19.Tag = "VID"
        '
        'ViewLabel
        '
        Me.ViewLabel.AutoSize = True
        Me.ViewLabel.Location = New System.Drawing.Point(7, 19)
        Me.ViewLabel.Name = "Label29"
        Me.ViewLabel.Size = New System.Drawing.Size(77, 13)
        Me.ViewLabel.TabIndex = 3
        Me.ViewLabel.Text = "Status address"
        '
        'ViewFilterBox
        '
        Me.ViewFilterBox.Location = New System.Drawing.Point(90, 16)
        Me.ViewFilterBox.Name = "txtConfigIVAOInfoAddress"
        Me.ViewFilterBox.Size = New System.Drawing.Size(487, 20)
        Me.ViewFilterBox.TabIndex = 2
        Me.ViewFilterBox.Tag = "StatusAddress"
        '
        'FourthGroupBox
        '
        Me.FourthGroupBox.Controls.Add(Me.CpdlcPathLabel)
        Me.FourthGroupBox.Controls.Add(Me.FirstTextBox)
        Me.FourthGroupBox.Controls.Add(Me.Label09)
        Me.FourthGroupBox.Controls.Add(Me.txtConfigIVAPMTL)
        Me.FourthGroupBox.Controls.Add(Me.HighlightSelectionCheck)
        Me.FourthGroupBox.Location = New System.Drawing.Point(6, 77)
        Me.FourthGroupBox.Name = "GroupBox3"
        Me.FourthGroupBox.Size = New System.Drawing.Size(583, 141)
        Me.FourthGroupBox.TabIndex = 0
        Me.FourthGroupBox.TabStop = False
        Me.FourthGroupBox.Text = "Options"
        '
        'CpdlcPathLabel
        '
        Me.CpdlcPathLabel.AutoSize = True
        Me.CpdlcPathLabel.Location = New System.Drawing.Point(7, 46)
        Me.CpdlcPathLabel.Name = "Label55"
        Me.CpdlcPathLabel.Size = New System.Drawing.Size(132, 13)
        Me.CpdlcPathLabel.TabIndex = 8
        Me.CpdlcPathLabel.Text = "FLIGHT PLAN REMARKS"
        '
        'FirstTextBox
        '
        Me.FirstTextBox.Location = New System.Drawing.Point(168, 43)
        Me.FirstTextBox.Name = "TextBox1"
        Me.FirstTextBox.Size = New System.Drawing.Size(409, 20)
        Me.FirstTextBox.TabIndex = 7
        Me.FirstTextBox.Tag = "RMK"
        '
        'Label09
        '
        Me.Label09.AutoSize = True
        Me.Label09.Location = New System.Drawing.Point(133, 20)
        Me.Label09.Name = "Label17"
        Me.Label09.Size = New System.Drawing.Size(29, 13)
        Me.Label09.TabIndex = 6
        Me.Label09.Text = "MTL"
        '
        'txtConfigIVAPMTL
        '
        Me.txtConfigIVAPMTL.Location = New System.Drawing.Point(168, 17)
        Me.txtConfigIVAPMTL.Name = "txtConfigIVAPMTL"
        Me.txtConfigIVAPMTL.Size = New System.Drawing.Size(141, 20)
        Me.txtConfigIVAPMTL.TabIndex = 5
        Me.txtConfigIVAPMTL.Tag = "MTL"
        '
        'HighlightSelectionCheck
        '
        Me.HighlightSelectionCheck.AutoSize = True
        Me.HighlightSelectionCheck.Location = New System.Drawing.Point(10, 19)
        Me.HighlightSelectionCheck.Name = "chkConfigIVAOIVAPEnabled"
        Me.HighlightSelectionCheck.Size = New System.Drawing.Size(92, 17)
        Me.HighlightSelectionCheck.TabIndex = 4
        Me.HighlightSelectionCheck.Tag = "IVAPEnabled"
        Me.HighlightSelectionCheck.Text = "IVAP Enabled"
        Me.HighlightSelectionCheck.UseVisualStyleBackColor = True
        '
        'ViewTab
        '
        Me.ViewTab.Controls.Add(Me.ViewGroup)
        Me.ViewTab.Controls.Add(Me.LegendGroup)
        Me.ViewTab.Location = New System.Drawing.Point(4, 22)
        Me.ViewTab.Name = "tabConfigVATSIM"
        Me.ViewTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ViewTab.Size = New System.Drawing.Size(595, 224)
        Me.ViewTab.TabIndex = 10
        Me.ViewTab.Tag = "VATSIM"
        Me.ViewTab.Text = "VATSIM"
        Me.ViewTab.UseVisualStyleBackColor = True
        '
        'ViewGroup
        '
        Me.ViewGroup.Controls.Add(Me.ZoomLevelSelector)
        Me.ViewGroup.Controls.Add(Me.ShowLegendCheck)
        Me.ViewGroup.Location = New System.Drawing.Point(6, 80)
        Me.ViewGroup.Name = "GroupBox16"
        Me.ViewGroup.Size = New System.Drawing.Size(583, 141)
        Me.ViewGroup.TabIndex = 3
        Me.ViewGroup.TabStop = False
        Me.ViewGroup.Text = "Options"
        '
        'ZoomLevelSelector
        '
        Me.ZoomLevelSelector.FormattingEnabled = True
        Me.ZoomLevelSelector.Items.AddRange(New Object() {"SB", "FSINN", "vPilot"})
        Me.ZoomLevelSelector.Location = New System.Drawing.Point(106, 17)
        Me.ZoomLevelSelector.Name = "cboConfigVatsimClientName"
        Me.ZoomLevelSelector.Size = New System.Drawing.Size(102, 21)
        Me.ZoomLevelSelector.TabIndex = 3
        Me.ZoomLevelSelector.Tag = "ClientName"
        Me.ZoomLevelSelector.Text = "SB"
        '
        'ShowLegendCheck
        '
        Me.ShowLegendCheck.AutoSize = True
        Me.ShowLegendCheck.Location = New System.Drawing.Point(6, 19)
        Me.ShowLegendCheck.Name = "chkConfigVatsimClientEnabled"
        Me.ShowLegendCheck.Size = New System.Drawing.Size(94, 17)
        Me.ShowLegendCheck.TabIndex = 0
        Me.ShowLegendCheck.Tag = "ClientEnabled"
        Me.ShowLegendCheck.Text = "Client Enabled"
        Me.ShowLegendCheck.UseVisualStyleBackColor = True
        '
        'LegendGroup
        '
        Me.LegendGroup.Controls.Add(Me.Label20)
        Me.LegendGroup.Controls.Add(Me.ShowGridCheck)
        Me.LegendGroup.Controls.Add(Me.TextBox21)
        Me.LegendGroup.Controls.Add(Me.VatsimStatusLabel)
        Me.LegendGroup.Controls.Add(Me.LegendTextBox)
        Me.LegendGroup.Location = New System.Drawing.Point(6, 4)
        Me.LegendGroup.Name = "GroupBox15"
        Me.LegendGroup.Size = New System.Drawing.Size(583, 70)
        Me.LegendGroup.TabIndex = 2
        Me.LegendGroup.TabStop = False
        Me.LegendGroup.Text = "Main"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 47)
        Me.Label20.Name = "Label44"
        Me.Label20.Size = New System.Drawing.Size(25, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "CID"
        '
        'ShowGridCheck
        '
        Me.ShowGridCheck.AutoSize = True
        Me.ShowGridCheck.Location = New System.Drawing.Point(211, 46)
        Me.ShowGridCheck.Name = "chkConfigVATSIMvPilotPlugin"
        Me.ShowGridCheck.Size = New System.Drawing.Size(120, 17)
        Me.ShowGridCheck.TabIndex = 2
        Me.ShowGridCheck.Tag = "vPilotPlugin"
        Me.ShowGridCheck.Text = "Enable vPilot Plugin"
        Me.ShowGridCheck.UseVisualStyleBackColor = True
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(90, 44)
        Me.TextBox21.Name = "txtConfigVATSIMCID"
        Me.TextBox21.Size = New System.Drawing.Size(100, 20)
        Me.TextBox21.TabIndex = 6
        Me.TextBox21.Tag = "CID"
        '
        'VatsimStatusLabel
        '
        Me.VatsimStatusLabel.AutoSize = True
        Me.VatsimStatusLabel.Location = New System.Drawing.Point(7, 19)
        Me.VatsimStatusLabel.Name = "Label30"
        Me.VatsimStatusLabel.Size = New System.Drawing.Size(77, 13)
        Me.VatsimStatusLabel.TabIndex = 3
        Me.VatsimStatusLabel.Text = "Status address"
        '
        'LegendTextBox
        '
        Me.LegendTextBox.Location = New System.Drawing.Point(90, 16)
        Me.LegendTextBox.Name = "txtConfigVATSIMInfoAddress"
        Me.LegendTextBox.Size = New System.Drawing.Size(487, 20)
        Me.LegendTextBox.TabIndex = 2
        Me.LegendTextBox.Tag = "StatusAddress"
        '
        'FourthTabPage
        '
        Me.FourthTabPage.Controls.Add(Me.FifthGroupBox)
        Me.FourthTabPage.Controls.Add(Me.SixthGroupBox)
        Me.FourthTabPage.Location = New System.Drawing.Point(4, 22)
        Me.FourthTabPage.Name = "TabConfigHoppie"
        Me.FourthTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FourthTabPage.Size = New System.Drawing.Size(595, 224)
        Me.FourthTabPage.TabIndex = 3
        Me.FourthTabPage.Tag = "HOPPIE"
        Me.FourthTabPage.Text = "Hoppie"
        Me.FourthTabPage.UseVisualStyleBackColor = True
        '
        'FifthGroupBox
        '
        Me.FifthGroupBox.Controls.Add(Me.CheckBox11)
        Me.FifthGroupBox.Controls.Add(Me.ZoomSnapCheck)
        Me.FifthGroupBox.Controls.Add(Me.NinthLabel)
        Me.FifthGroupBox.Controls.Add(Me.ThirdComboBox)
        Me.FifthGroupBox.Controls.Add(Me.TenthCheckBox)
        Me.FifthGroupBox.Controls.Add(Me.EleventhCheckBox)
        Me.FifthGroupBox.Controls.Add(Me.TwelfthCheckBox)
        Me.FifthGroupBox.Location = New System.Drawing.Point(6, 86)
        Me.FifthGroupBox.Name = "GroupBox4"
        Me.FifthGroupBox.Size = New System.Drawing.Size(583, 132)
        Me.FifthGroupBox.TabIndex = 4
        Me.FifthGroupBox.TabStop = False
        Me.FifthGroupBox.Text = "Options"
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(9, 46)
        Me.CheckBox11.Name = "chkConfigHOPPIEMCDUApplication"
        Me.CheckBox11.Size = New System.Drawing.Size(149, 17)
        Me.CheckBox11.TabIndex = 7
        Me.CheckBox11.Tag = "MCDUApplication"
        Me.CheckBox11.Text = "Enable MCDU Application"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'ZoomSnapCheck
        '
        Me.ZoomSnapCheck.AutoSize = True
        Me.ZoomSnapCheck.Location = New System.Drawing.Point(187, 113)
        Me.ZoomSnapCheck.Name = "chkConfigHoppieSendProgress"
        Me.ZoomSnapCheck.Size = New System.Drawing.Size(95, 17)
        Me.ZoomSnapCheck.TabIndex = 6
        Me.ZoomSnapCheck.Tag = "SendProgress"
        Me.ZoomSnapCheck.Text = "Send Progress"
        Me.ZoomSnapCheck.UseVisualStyleBackColor = True
        '
        'NinthLabel
        '
        Me.NinthLabel.AutoSize = True
        Me.NinthLabel.Location = New System.Drawing.Point(6, 22)
        Me.NinthLabel.Name = "Label13"
        Me.NinthLabel.Size = New System.Drawing.Size(67, 13)
        Me.NinthLabel.TabIndex = 4
        Me.NinthLabel.Text = "Identification"
        '
        'ThirdComboBox
        '
        Me.ThirdComboBox.FormattingEnabled = True
        Me.ThirdComboBox.Items.AddRange(New Object() {"FLIGHTID", "TAILNUMBER"})
        Me.ThirdComboBox.Location = New System.Drawing.Point(79, 19)
        Me.ThirdComboBox.Name = "cboConfigHoppieIdent"
        Me.ThirdComboBox.Size = New System.Drawing.Size(100, 21)
        Me.ThirdComboBox.TabIndex = 3
        Me.ThirdComboBox.Tag = "Identification"
        '
        'TenthCheckBox
        '
        Me.TenthCheckBox.AutoSize = True
        Me.TenthCheckBox.Location = New System.Drawing.Point(9, 113)
        Me.TenthCheckBox.Name = "chkConfigHoppieADSCEnabled"
        Me.TenthCheckBox.Size = New System.Drawing.Size(94, 17)
        Me.TenthCheckBox.TabIndex = 2
        Me.TenthCheckBox.Tag = "ADSCenabled"
        Me.TenthCheckBox.Text = "Enable ADS-C"
        Me.TenthCheckBox.UseVisualStyleBackColor = True
        '
        'EleventhCheckBox
        '
        Me.EleventhCheckBox.AutoSize = True
        Me.EleventhCheckBox.Location = New System.Drawing.Point(9, 67)
        Me.EleventhCheckBox.Name = "chkConfigHoppieAcceptPosReq"
        Me.EleventhCheckBox.Size = New System.Drawing.Size(101, 17)
        Me.EleventhCheckBox.TabIndex = 1
        Me.EleventhCheckBox.Tag = "PosReqEnabled"
        Me.EleventhCheckBox.Text = "Accept PosReq"
        Me.EleventhCheckBox.UseVisualStyleBackColor = True
        '
        'TwelfthCheckBox
        '
        Me.TwelfthCheckBox.AutoSize = True
        Me.TwelfthCheckBox.Location = New System.Drawing.Point(9, 90)
        Me.TwelfthCheckBox.Name = "chkConfigHoppiePosReqAutoResp"
        Me.TwelfthCheckBox.Size = New System.Drawing.Size(144, 17)
        Me.TwelfthCheckBox.TabIndex = 0
        Me.TwelfthCheckBox.Tag = "PosReqAutoResponder"
        Me.TwelfthCheckBox.Text = "PosReq Auto Responder"
        Me.TwelfthCheckBox.UseVisualStyleBackColor = True
        '
        'SixthGroupBox
        '
        Me.SixthGroupBox.Controls.Add(Me.FirstComboBox)
        Me.SixthGroupBox.Controls.Add(Me.FourthLabel)
        Me.SixthGroupBox.Controls.Add(Me.FifthLabel)
        Me.SixthGroupBox.Controls.Add(Me.FourthTextBox)
        Me.SixthGroupBox.Controls.Add(Me.FifthTextBox)
        Me.SixthGroupBox.Controls.Add(Me.SixthLabel)
        Me.SixthGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.SixthGroupBox.Name = "config_hoppie"
        Me.SixthGroupBox.Size = New System.Drawing.Size(583, 74)
        Me.SixthGroupBox.TabIndex = 3
        Me.SixthGroupBox.TabStop = False
        Me.SixthGroupBox.Text = "Main"
        '
        'FirstComboBox
        '
        Me.FirstComboBox.FormattingEnabled = True
        Me.FirstComboBox.Items.AddRange(New Object() {"15", "30", "45", "60", "90", "120"})
        Me.FirstComboBox.Location = New System.Drawing.Point(518, 45)
        Me.FirstComboBox.Name = "cbo_config_hoppie_poll"
        Me.FirstComboBox.Size = New System.Drawing.Size(59, 21)
        Me.FirstComboBox.TabIndex = 12
        Me.FirstComboBox.Tag = "Poll"
        '
        'FourthLabel
        '
        Me.FourthLabel.AutoSize = True
        Me.FourthLabel.Location = New System.Drawing.Point(387, 48)
        Me.FourthLabel.Name = "Label9"
        Me.FourthLabel.Size = New System.Drawing.Size(125, 13)
        Me.FourthLabel.TabIndex = 11
        Me.FourthLabel.Text = "Polling Interval (seconds)"
        Me.FourthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FifthLabel
        '
        Me.FifthLabel.AutoSize = True
        Me.FifthLabel.Location = New System.Drawing.Point(3, 48)
        Me.FifthLabel.Name = "Label3"
        Me.FifthLabel.Size = New System.Drawing.Size(65, 13)
        Me.FifthLabel.TabIndex = 7
        Me.FifthLabel.Text = "Logon Code"
        Me.FifthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FourthTextBox
        '
        Me.FourthTextBox.Location = New System.Drawing.Point(88, 19)
        Me.FourthTextBox.Name = "txt_config_hoppie_address"
        Me.FourthTextBox.Size = New System.Drawing.Size(489, 20)
        Me.FourthTextBox.TabIndex = 4
        Me.FourthTextBox.Tag = "Address"
        '
        'FifthTextBox
        '
        Me.FifthTextBox.Location = New System.Drawing.Point(88, 45)
        Me.FifthTextBox.Name = "txt_config_hoppie_logon"
        Me.FifthTextBox.Size = New System.Drawing.Size(137, 20)
        Me.FifthTextBox.TabIndex = 6
        Me.FifthTextBox.Tag = "Logon"
        '
        'SixthLabel
        '
        Me.SixthLabel.AutoSize = True
        Me.SixthLabel.Location = New System.Drawing.Point(3, 22)
        Me.SixthLabel.Name = "Label4"
        Me.SixthLabel.Size = New System.Drawing.Size(29, 13)
        Me.SixthLabel.TabIndex = 5
        Me.SixthLabel.Text = "URL"
        Me.SixthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SeventhTabPage
        '
        Me.SeventhTabPage.Controls.Add(Me.GroupBox12)
        Me.SeventhTabPage.Controls.Add(Me.GroupBox10)
        Me.SeventhTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SeventhTabPage.Name = "tabConfigTOPCAT"
        Me.SeventhTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SeventhTabPage.Size = New System.Drawing.Size(595, 224)
        Me.SeventhTabPage.TabIndex = 6
        Me.SeventhTabPage.Tag = "TOPCAT"
        Me.SeventhTabPage.Text = "TOPCAT"
        Me.SeventhTabPage.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.SecondTextBox)
        Me.GroupBox12.Controls.Add(Me.SettingsHintLabel)
        Me.GroupBox12.Controls.Add(Me.ThemeSelector)
        Me.GroupBox12.Controls.Add(Me.ProfileSelector)
        Me.GroupBox12.Controls.Add(Me.ZoomLevelLabel)
        Me.GroupBox12.Location = New System.Drawing.Point(6, 68)
        Me.GroupBox12.Name = "grpConfigTOPCATOptions"
        Me.GroupBox12.Size = New System.Drawing.Size(583, 73)
        Me.GroupBox12.TabIndex = 3
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Options"
        '
        'SecondTextBox
        '
        Me.SecondTextBox.Location = New System.Drawing.Point(477, 47)
        Me.SecondTextBox.Name = "TextBox2"
        Me.SecondTextBox.Size = New System.Drawing.Size(100, 20)
        Me.SecondTextBox.TabIndex = 4
        Me.SecondTextBox.Tag = "AircraftID"
        '
        'SettingsHintLabel
        '
        Me.SettingsHintLabel.AutoSize = True
        Me.SettingsHintLabel.Location = New System.Drawing.Point(6, 22)
        Me.SettingsHintLabel.Name = "Label21"
        Me.SettingsHintLabel.Size = New System.Drawing.Size(73, 13)
        Me.SettingsHintLabel.TabIndex = 12
        Me.SettingsHintLabel.Text = "Select Aircraft"
        Me.SettingsHintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ThemeSelector
        '
        Me.ThemeSelector.FormattingEnabled = True
        Me.ThemeSelector.Items.AddRange(New Object() {"KG", "LB"})
        Me.ThemeSelector.Location = New System.Drawing.Point(85, 46)
        Me.ThemeSelector.Name = "cboConfigTOPCATWeightUnits"
        Me.ThemeSelector.Size = New System.Drawing.Size(81, 21)
        Me.ThemeSelector.TabIndex = 16
        Me.ThemeSelector.Tag = "WeightUnits"
        '
        'ProfileSelector
        '
        Me.ProfileSelector.FormattingEnabled = True
        Me.ProfileSelector.Location = New System.Drawing.Point(85, 19)
        Me.ProfileSelector.Name = "cboConfigTOPCATAircraftType"
        Me.ProfileSelector.Size = New System.Drawing.Size(492, 21)
        Me.ProfileSelector.TabIndex = 0
        Me.ProfileSelector.Tag = ""
        '
        'ZoomLevelLabel
        '
        Me.ZoomLevelLabel.AutoSize = True
        Me.ZoomLevelLabel.Location = New System.Drawing.Point(11, 49)
        Me.ZoomLevelLabel.Name = "Label35"
        Me.ZoomLevelLabel.Size = New System.Drawing.Size(68, 13)
        Me.ZoomLevelLabel.TabIndex = 17
        Me.ZoomLevelLabel.Text = "Weight Units"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.SettingsInputLabel)
        Me.GroupBox10.Controls.Add(Me.SettingsGroupTitle)
        Me.GroupBox10.Controls.Add(Me.SettingsInput)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(583, 58)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Main"
        '
        'SettingsInputLabel
        '
        Me.SettingsInputLabel.AutoSize = True
        Me.SettingsInputLabel.Location = New System.Drawing.Point(127, 36)
        Me.SettingsInputLabel.Name = "lblConfigTOPCATStatus"
        Me.SettingsInputLabel.Size = New System.Drawing.Size(29, 13)
        Me.SettingsInputLabel.TabIndex = 12
        Me.SettingsInputLabel.Text = "label"
        '
        'SettingsGroupTitle
        '
        Me.SettingsGroupTitle.AutoSize = True
        Me.SettingsGroupTitle.Location = New System.Drawing.Point(6, 16)
        Me.SettingsGroupTitle.Name = "Label20"
        Me.SettingsGroupTitle.Size = New System.Drawing.Size(118, 13)
        Me.SettingsGroupTitle.TabIndex = 11
        Me.SettingsGroupTitle.Text = "TOPCAT.EXE Location"
        Me.SettingsGroupTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SettingsInput
        '
        Me.SettingsInput.Location = New System.Drawing.Point(130, 13)
        Me.SettingsInput.Name = "txtConfigTOPCATPath"
        Me.SettingsInput.ReadOnly = True
        Me.SettingsInput.Size = New System.Drawing.Size(447, 20)
        Me.SettingsInput.TabIndex = 9
        '
        'TabPage54
        '
        Me.TabPage54.Controls.Add(Me.GroupBox55)
        Me.TabPage54.Location = New System.Drawing.Point(4, 22)
        Me.TabPage54.Name = "tabConfigPFPX"
        Me.TabPage54.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage54.Size = New System.Drawing.Size(595, 224)
        Me.TabPage54.TabIndex = 11
        Me.TabPage54.Tag = "PFPX"
        Me.TabPage54.Text = "PFPX"
        Me.TabPage54.UseVisualStyleBackColor = True
        '
        'GroupBox55
        '
        Me.GroupBox55.Controls.Add(Me.Label56)
        Me.GroupBox55.Controls.Add(Me.Label57)
        Me.GroupBox55.Controls.Add(Me.Label58)
        Me.GroupBox55.Controls.Add(Me.ComboBox59)
        Me.GroupBox55.Controls.Add(Me.ComboBox60)
        Me.GroupBox55.Controls.Add(Me.Button61)
        Me.GroupBox55.Controls.Add(Me.Label62)
        Me.GroupBox55.Controls.Add(Me.TextBox63)
        Me.GroupBox55.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox55.Name = "GroupBox11"
        Me.GroupBox55.Size = New System.Drawing.Size(583, 80)
        Me.GroupBox55.TabIndex = 3
        Me.GroupBox55.TabStop = False
        Me.GroupBox55.Text = "Main"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(298, 48)
        Me.Label56.Name = "Label16"
        Me.Label56.Size = New System.Drawing.Size(54, 13)
        Me.Label56.TabIndex = 22
        Me.Label56.Text = "After STD"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(6, 48)
        Me.Label57.Name = "Label15"
        Me.Label57.Size = New System.Drawing.Size(130, 13)
        Me.Label57.TabIndex = 21
        Me.Label57.Text = "Auto Initialize Time Frame:"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(141, 48)
        Me.Label58.Name = "Label14"
        Me.Label58.Size = New System.Drawing.Size(63, 13)
        Me.Label58.TabIndex = 20
        Me.Label58.Text = "Before STD"
        '
        'ComboBox59
        '
        Me.ComboBox59.FormattingEnabled = True
        Me.ComboBox59.Items.AddRange(New Object() {"0", "1", "2", "4"})
        Me.ComboBox59.Location = New System.Drawing.Point(358, 45)
        Me.ComboBox59.Name = "cboConfigPFPXTimeFrameAfter"
        Me.ComboBox59.Size = New System.Drawing.Size(82, 21)
        Me.ComboBox59.TabIndex = 19
        Me.ComboBox59.Tag = "TimeFrameAfter"
        '
        'ComboBox60
        '
        Me.ComboBox60.FormattingEnabled = True
        Me.ComboBox60.Items.AddRange(New Object() {"0", "-1", "-2", "-4", "-6", "-12", "-24"})
        Me.ComboBox60.Location = New System.Drawing.Point(210, 45)
        Me.ComboBox60.Name = "cboConfigPFPXTimeFrameBefore"
        Me.ComboBox60.Size = New System.Drawing.Size(82, 21)
        Me.ComboBox60.TabIndex = 18
        Me.ComboBox60.Tag = "TimeFrameBefore"
        '
        'Button61
        '
        Me.Button61.Location = New System.Drawing.Point(518, 16)
        Me.Button61.Name = "btnConfigPFPXDataFolderBrowse"
        Me.Button61.Size = New System.Drawing.Size(59, 23)
        Me.Button61.TabIndex = 15
        Me.Button61.Text = "Browse"
        Me.Button61.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(3, 22)
        Me.Label62.Name = "Label33"
        Me.Label62.Size = New System.Drawing.Size(92, 13)
        Me.Label62.TabIndex = 14
        Me.Label62.Text = "PFPX Data Folder"
        '
        'TextBox63
        '
        Me.TextBox63.Location = New System.Drawing.Point(101, 19)
        Me.TextBox63.Name = "txtConfigPFPXDataFolder"
        Me.TextBox63.ReadOnly = True
        Me.TextBox63.Size = New System.Drawing.Size(411, 20)
        Me.TextBox63.TabIndex = 13
        Me.TextBox63.Tag = "DataFolder"
        '
        'CpdlcTab
        '
        Me.CpdlcTab.Controls.Add(Me.CpdlcSourceLabel)
        Me.CpdlcTab.Controls.Add(Me.CpdlcSourceCombo)
        Me.CpdlcTab.Controls.Add(Me.CpdlcStyleLabel)
        Me.CpdlcTab.Controls.Add(Me.CpdlcStyleCombo)
        Me.CpdlcTab.Location = New System.Drawing.Point(4, 22)
        Me.CpdlcTab.Name = "tabConfigCPDLC"
        Me.CpdlcTab.Size = New System.Drawing.Size(595, 224)
        Me.CpdlcTab.TabIndex = 12
        Me.CpdlcTab.Tag = "CPDLC"
        Me.CpdlcTab.Text = "CPDLC"
        Me.CpdlcTab.UseVisualStyleBackColor = True
        '
        'CpdlcSourceLabel
        '
        Me.CpdlcSourceLabel.AutoSize = True
        Me.CpdlcSourceLabel.Location = New System.Drawing.Point(217, 15)
        Me.CpdlcSourceLabel.Name = "Label42"
        Me.CpdlcSourceLabel.Size = New System.Drawing.Size(41, 13)
        Me.CpdlcSourceLabel.TabIndex = 18
        Me.CpdlcSourceLabel.Text = "Source"
        '
        'CpdlcSourceCombo
        '
        Me.CpdlcSourceCombo.FormattingEnabled = True
        Me.CpdlcSourceCombo.Location = New System.Drawing.Point(264, 12)
        Me.CpdlcSourceCombo.Name = "cboConfigACARSSourcesCPDLC"
        Me.CpdlcSourceCombo.Size = New System.Drawing.Size(139, 21)
        Me.CpdlcSourceCombo.TabIndex = 17
        Me.CpdlcSourceCombo.Tag = "Source"
        '
        'CpdlcStyleLabel
        '
        Me.CpdlcStyleLabel.AutoSize = True
        Me.CpdlcStyleLabel.Location = New System.Drawing.Point(9, 15)
        Me.CpdlcStyleLabel.Name = "Label54"
        Me.CpdlcStyleLabel.Size = New System.Drawing.Size(27, 13)
        Me.CpdlcStyleLabel.TabIndex = 16
        Me.CpdlcStyleLabel.Text = "HMI"
        Me.CpdlcStyleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CpdlcStyleCombo
        '
        Me.CpdlcStyleCombo.FormattingEnabled = True
        Me.CpdlcStyleCombo.Items.AddRange(New Object() {"ROCKWELL/COLLINS", "HONEYWELL"})
        Me.CpdlcStyleCombo.Location = New System.Drawing.Point(56, 12)
        Me.CpdlcStyleCombo.Name = "cboConfigSystemCPDLCStyle"
        Me.CpdlcStyleCombo.Size = New System.Drawing.Size(139, 21)
        Me.CpdlcStyleCombo.TabIndex = 15
        Me.CpdlcStyleCombo.Tag = "HMI"
        '
        'WbTab
        '
        Me.WbTab.Controls.Add(Me.WbGroup)
        Me.WbTab.Controls.Add(Me.SourceGroup)
        Me.WbTab.Location = New System.Drawing.Point(4, 22)
        Me.WbTab.Name = "TabConfigWB"
        Me.WbTab.Padding = New System.Windows.Forms.Padding(3)
        Me.WbTab.Size = New System.Drawing.Size(595, 224)
        Me.WbTab.TabIndex = 13
        Me.WbTab.Tag = "WB"
        Me.WbTab.Text = "Weight & Balance"
        Me.WbTab.UseVisualStyleBackColor = True
        '
        'WbGroup
        '
        Me.WbGroup.Controls.Add(Me.WbLabelA)
        Me.WbGroup.Controls.Add(Me.WbLabelB)
        Me.WbGroup.Controls.Add(Me.WbLabelC)
        Me.WbGroup.Controls.Add(Me.FifthTextBox2)
        Me.WbGroup.Controls.Add(Me.FourthTextBox2)
        Me.WbGroup.Controls.Add(Me.ThirdTextBox)
        Me.WbGroup.Location = New System.Drawing.Point(6, 77)
        Me.WbGroup.Name = "GroupBox23"
        Me.WbGroup.Size = New System.Drawing.Size(185, 108)
        Me.WbGroup.TabIndex = 1
        Me.WbGroup.TabStop = False
        Me.WbGroup.Text = "PAX Weights"
        '
        'WbLabelA
        '
        Me.WbLabelA.AutoSize = True
        Me.WbLabelA.Location = New System.Drawing.Point(6, 74)
        Me.WbLabelA.Name = "Label59"
        Me.WbLabelA.Size = New System.Drawing.Size(34, 13)
        Me.WbLabelA.TabIndex = 6
        Me.WbLabelA.Text = "Infant"
        '
        'WbLabelB
        '
        Me.WbLabelB.AutoSize = True
        Me.WbLabelB.Location = New System.Drawing.Point(6, 48)
        Me.WbLabelB.Name = "Label58"
        Me.WbLabelB.Size = New System.Drawing.Size(30, 13)
        Me.WbLabelB.TabIndex = 5
        Me.WbLabelB.Text = "Child"
        '
        'WbLabelC
        '
        Me.WbLabelC.AutoSize = True
        Me.WbLabelC.Location = New System.Drawing.Point(6, 22)
        Me.WbLabelC.Name = "Label57"
        Me.WbLabelC.Size = New System.Drawing.Size(31, 13)
        Me.WbLabelC.TabIndex = 2
        Me.WbLabelC.Text = "Adult"
        '
        'FifthTextBox2
        '
        Me.FifthTextBox2.Location = New System.Drawing.Point(72, 71)
        Me.FifthTextBox2.Name = "TextBox5"
        Me.FifthTextBox2.Size = New System.Drawing.Size(107, 20)
        Me.FifthTextBox2.TabIndex = 4
        Me.FifthTextBox2.Tag = "Weights.Infant"
        '
        'FourthTextBox2
        '
        Me.FourthTextBox2.Location = New System.Drawing.Point(72, 45)
        Me.FourthTextBox2.Name = "TextBox4"
        Me.FourthTextBox2.Size = New System.Drawing.Size(107, 20)
        Me.FourthTextBox2.TabIndex = 3
        Me.FourthTextBox2.Tag = "Weights.Child"
        '
        'ThirdTextBox
        '
        Me.ThirdTextBox.Location = New System.Drawing.Point(72, 19)
        Me.ThirdTextBox.Name = "TextBox3"
        Me.ThirdTextBox.Size = New System.Drawing.Size(107, 20)
        Me.ThirdTextBox.TabIndex = 2
        Me.ThirdTextBox.Tag = "Weights.Adult"
        '
        'SourceGroup
        '
        Me.SourceGroup.Location = New System.Drawing.Point(6, 6)
        Me.SourceGroup.Name = "GroupBox12"
        Me.SourceGroup.Size = New System.Drawing.Size(583, 65)
        Me.SourceGroup.TabIndex = 0
        Me.SourceGroup.TabStop = False
        Me.SourceGroup.Text = "Main"
        '
        'FolderBrowser
        '
        Me.FolderBrowser.ShowNewFolderButton = False
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 298)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.SecondButton)
        Me.Controls.Add(Me.FirstButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Config"
        Me.TopMost = True
        Me.FirstTabPage.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.EleventhGroupBox.ResumeLayout(False)
        Me.EleventhGroupBox.PerformLayout()
        Me.SeventhGroupBox.ResumeLayout(False)
        Me.SeventhGroupBox.PerformLayout()
        Me.FirstGroupBox.ResumeLayout(False)
        Me.FirstGroupBox.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.SecondTabPage.ResumeLayout(False)
        Me.TwelfthGroupBox.ResumeLayout(False)
        Me.TwelfthGroupBox.PerformLayout()
        Me.SecondGroupBox.ResumeLayout(False)
        Me.SecondGroupBox.PerformLayout()
        Me.ThirdGroupBox.ResumeLayout(False)
        Me.ThirdGroupBox.PerformLayout()
        Me.GeneralTab.ResumeLayout(False)
        Me.ConfigTabs.ResumeLayout(False)
        Me.AdvancedTab.ResumeLayout(False)
        Me.HighlightGroup.ResumeLayout(False)
        Me.HighlightGroup.PerformLayout()
        Me.AdvancedGroup.ResumeLayout(False)
        Me.AdvancedGroup.PerformLayout()
        Me.OutputGroup.ResumeLayout(False)
        Me.OutputGroup.PerformLayout()
        Me.TabPage32.ResumeLayout(False)
        Me.TabPage32.PerformLayout()
        Me.GroupBox48.ResumeLayout(False)
        Me.GroupBox48.PerformLayout()
        CType(Me.NumericUpDown51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown52, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        Me.ThemeTab.ResumeLayout(False)
        Me.ThemeTab.PerformLayout()
        Me.OutputTab.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.LanguageGroup.ResumeLayout(False)
        Me.LanguageGroup.PerformLayout()
        Me.ZoomTab.ResumeLayout(False)
        Me.ZoomTab.PerformLayout()
        Me.ZoomGroup.ResumeLayout(False)
        Me.ZoomGroup.PerformLayout()
        Me.FifthTabPage.ResumeLayout(False)
        Me.FifthTabPage.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.SixthTabPage.ResumeLayout(False)
        Me.TenthGroupBox.ResumeLayout(False)
        Me.TenthGroupBox.PerformLayout()
        Me.NinthGroupBox.ResumeLayout(False)
        Me.NinthGroupBox.PerformLayout()
        Me.ThirdTabPage.ResumeLayout(False)
        Me.EighthGroupBox.ResumeLayout(False)
        Me.EighthGroupBox.PerformLayout()
        Me.FourthGroupBox.ResumeLayout(False)
        Me.FourthGroupBox.PerformLayout()
        Me.ViewTab.ResumeLayout(False)
        Me.ViewGroup.ResumeLayout(False)
        Me.ViewGroup.PerformLayout()
        Me.LegendGroup.ResumeLayout(False)
        Me.LegendGroup.PerformLayout()
        Me.FourthTabPage.ResumeLayout(False)
        Me.FifthGroupBox.ResumeLayout(False)
        Me.FifthGroupBox.PerformLayout()
        Me.SixthGroupBox.ResumeLayout(False)
        Me.SixthGroupBox.PerformLayout()
        Me.SeventhTabPage.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPage54.ResumeLayout(False)
        Me.GroupBox55.ResumeLayout(False)
        Me.GroupBox55.PerformLayout()
        Me.CpdlcTab.ResumeLayout(False)
        Me.CpdlcTab.PerformLayout()
        Me.WbTab.ResumeLayout(False)
        Me.WbGroup.ResumeLayout(False)
        Me.WbGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
