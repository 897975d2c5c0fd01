Namespace ProSimUtils
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.btn_config_Cancel = New System.Windows.Forms.Button()
        Me.btn_config_OK = New System.Windows.Forms.Button()
        Me.TabConfigMain = New System.Windows.Forms.TabPage()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cboConfigServerIPAddress = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtConfigAPPServerPort = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtConfigHTTPServerPort = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.chkConfigSaveWindowPOS = New System.Windows.Forms.CheckBox()
        Me.chkConfigWarnWhenClose = New System.Windows.Forms.CheckBox()
        Me.chkConfigMainStartMinimized = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbo_config_main_loglevel = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.config_main = New System.Windows.Forms.GroupBox()
        Me.chkConfigSystemPFPXEnabled = New System.Windows.Forms.CheckBox()
        Me.chkConfigCPDLCEnabled = New System.Windows.Forms.CheckBox()
        Me.chkConfigVAEnabled = New System.Windows.Forms.CheckBox()
        Me.chkConfigVATSIMEnabled = New System.Windows.Forms.CheckBox()
        Me.chkConfigSystemTOPCATEnabled = New System.Windows.Forms.CheckBox()
        Me.chkConfigMainFDR = New System.Windows.Forms.CheckBox()
        Me.chk_config_enable_acars_server = New System.Windows.Forms.CheckBox()
        Me.chkConfigIVAOEnabled = New System.Windows.Forms.CheckBox()
        Me.chk_config_enable_hoppie = New System.Windows.Forms.CheckBox()
        Me.TabConfig = New System.Windows.Forms.TabControl()
        Me.TabConfigProsim = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtConfigProsimCduOffset = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chk_config_prosim_sync_doors = New System.Windows.Forms.CheckBox()
        Me.config_prosim = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btn_config_prosimFolder = New System.Windows.Forms.Button()
        Me.txt_config_prosimFolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_config_prosim_port = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_config_prosim_address = New System.Windows.Forms.TextBox()
        Me.TabACARS = New System.Windows.Forms.TabPage()
        Me.TabDLM = New System.Windows.Forms.TabControl()
        Me.TabACARSSystem = New System.Windows.Forms.TabPage()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.chkConfigACARSCustomServerEnabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboConfigACARSVHFDelay = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboConfigACARSDefaultCom = New System.Windows.Forms.ComboBox()
        Me.chkConfigACARSEnableSATCOM1 = New System.Windows.Forms.CheckBox()
        Me.chkConfigACARSEnableHF1 = New System.Windows.Forms.CheckBox()
        Me.chkConfigACARSEnableVHF3 = New System.Windows.Forms.CheckBox()
        Me.ChkConfigACARSApplyDelay = New System.Windows.Forms.CheckBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.txtConfigACARSIATA = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtConfigACARSICAO = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtConfigACARSCompanyName = New System.Windows.Forms.TextBox()
        Me.tabACARSPrinter = New System.Windows.Forms.TabPage()
        Me.grpConfigPrinterMargins = New System.Windows.Forms.GroupBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtConfigACARSPrinterMarginTop = New System.Windows.Forms.NumericUpDown()
        Me.txtConfigACARSPrinterMarginLeft = New System.Windows.Forms.NumericUpDown()
        Me.grpConfigPrinterFont = New System.Windows.Forms.GroupBox()
        Me.txtConfigACARSPrinterFontName = New System.Windows.Forms.TextBox()
        Me.txtConfigACARSPrinterFontStyle = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtConfigACARSPrinterFontSize = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.grpConfigPrinterDevice = New System.Windows.Forms.GroupBox()
        Me.cboConfigACARSPrinter = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtConfigACARSPrinterColumns = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.chkConfigACARSPrinterEnabled = New System.Windows.Forms.CheckBox()
        Me.tabACARSWeather = New System.Windows.Forms.TabPage()
        Me.lblConfigDLMProgramFolder = New System.Windows.Forms.Label()
        Me.txtConfigACARSWeatherProgramFolder = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtConfigACARSTAFSource = New System.Windows.Forms.TextBox()
        Me.cboConfigACARSWeatherSource = New System.Windows.Forms.ComboBox()
        Me.txtConfigACARSMETARSource = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TabACARSSources = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourceCLD = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourceATIS = New System.Windows.Forms.ComboBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourceTODCLDC = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourceWB = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourceRTEFPL = New System.Windows.Forms.ComboBox()
        Me.tabACARSACARSMessages = New System.Windows.Forms.TabPage()
        Me.txtConfigACARSCustomACARSServer = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.chkConfigACARSACARSSendFuel = New System.Windows.Forms.CheckBox()
        Me.chkConfigACARSACARSSendETA = New System.Windows.Forms.CheckBox()
        Me.tabConfigVA = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtConfigVAGetFlightPath = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtConfigVAGetMyServicePath = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtConfigVAPilotID = New System.Windows.Forms.TextBox()
        Me.TabConfigACARSserver = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.Config_ACARS = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_config_ACARS_port = New System.Windows.Forms.TextBox()
        Me.TabConfigIVAP = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtConfigIVAOVID = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtConfigIVAOInfoAddress = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtConfigIVAPMTL = New System.Windows.Forms.TextBox()
        Me.chkConfigIVAOIVAPEnabled = New System.Windows.Forms.CheckBox()
        Me.tabConfigVATSIM = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.cboConfigVatsimClientName = New System.Windows.Forms.ComboBox()
        Me.chkConfigVatsimClientEnabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.chkConfigVATSIMvPilotPlugin = New System.Windows.Forms.CheckBox()
        Me.txtConfigVATSIMCID = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtConfigVATSIMInfoAddress = New System.Windows.Forms.TextBox()
        Me.TabConfigHoppie = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkConfigHOPPIEMCDUApplication = New System.Windows.Forms.CheckBox()
        Me.chkConfigHoppieSendProgress = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboConfigHoppieIdent = New System.Windows.Forms.ComboBox()
        Me.chkConfigHoppieADSCEnabled = New System.Windows.Forms.CheckBox()
        Me.chkConfigHoppieAcceptPosReq = New System.Windows.Forms.CheckBox()
        Me.chkConfigHoppiePosReqAutoResp = New System.Windows.Forms.CheckBox()
        Me.config_hoppie = New System.Windows.Forms.GroupBox()
        Me.cbo_config_hoppie_poll = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_config_hoppie_address = New System.Windows.Forms.TextBox()
        Me.txt_config_hoppie_logon = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tabConfigTOPCAT = New System.Windows.Forms.TabPage()
        Me.grpConfigTOPCATOptions = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboConfigTOPCATWeightUnits = New System.Windows.Forms.ComboBox()
        Me.cboConfigTOPCATAircraftType = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.lblConfigTOPCATStatus = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtConfigTOPCATPath = New System.Windows.Forms.TextBox()
        Me.tabConfigPFPX = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboConfigPFPXTimeFrameAfter = New System.Windows.Forms.ComboBox()
        Me.cboConfigPFPXTimeFrameBefore = New System.Windows.Forms.ComboBox()
        Me.btnConfigPFPXDataFolderBrowse = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtConfigPFPXDataFolder = New System.Windows.Forms.TextBox()
        Me.tabConfigCPDLC = New System.Windows.Forms.TabPage()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cboConfigACARSSourcesCPDLC = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.cboConfigSystemCPDLCStyle = New System.Windows.Forms.ComboBox()
        Me.TabConfigWB = New System.Windows.Forms.TabPage()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.TabConfigMain.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.config_main.SuspendLayout()
        Me.TabConfig.SuspendLayout()
        Me.TabConfigProsim.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.config_prosim.SuspendLayout()
        Me.TabACARS.SuspendLayout()
        Me.TabDLM.SuspendLayout()
        Me.TabACARSSystem.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.tabACARSPrinter.SuspendLayout()
        Me.grpConfigPrinterMargins.SuspendLayout()
        CType(Me.txtConfigACARSPrinterMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConfigACARSPrinterMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpConfigPrinterFont.SuspendLayout()
        Me.grpConfigPrinterDevice.SuspendLayout()
        Me.tabACARSWeather.SuspendLayout()
        Me.TabACARSSources.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabACARSACARSMessages.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.tabConfigVA.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.TabConfigACARSserver.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Config_ACARS.SuspendLayout()
        Me.TabConfigIVAP.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabConfigVATSIM.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.TabConfigHoppie.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.config_hoppie.SuspendLayout()
        Me.tabConfigTOPCAT.SuspendLayout()
        Me.grpConfigTOPCATOptions.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.tabConfigPFPX.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.tabConfigCPDLC.SuspendLayout()
        Me.TabConfigWB.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_config_Cancel
        '
        Me.btn_config_Cancel.Location = New System.Drawing.Point(540, 268)
        Me.btn_config_Cancel.Name = "btn_config_Cancel"
        Me.btn_config_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_config_Cancel.TabIndex = 0
        Me.btn_config_Cancel.Text = "Cancel"
        Me.btn_config_Cancel.UseVisualStyleBackColor = True
        '
        'btn_config_OK
        '
        Me.btn_config_OK.Location = New System.Drawing.Point(459, 268)
        Me.btn_config_OK.Name = "btn_config_OK"
        Me.btn_config_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_config_OK.TabIndex = 1
        Me.btn_config_OK.Text = "OK"
        Me.btn_config_OK.UseVisualStyleBackColor = True
        '
        'TabConfigMain
        '
        Me.TabConfigMain.Controls.Add(Me.GroupBox22)
        Me.TabConfigMain.Controls.Add(Me.GroupBox8)
        Me.TabConfigMain.Controls.Add(Me.GroupBox5)
        Me.TabConfigMain.Controls.Add(Me.config_main)
        Me.TabConfigMain.Location = New System.Drawing.Point(4, 22)
        Me.TabConfigMain.Name = "TabConfigMain"
        Me.TabConfigMain.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfigMain.Size = New System.Drawing.Size(595, 224)
        Me.TabConfigMain.TabIndex = 0
        Me.TabConfigMain.Tag = "General"
        Me.TabConfigMain.Text = "System"
        Me.TabConfigMain.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Label46)
        Me.GroupBox22.Controls.Add(Me.cboConfigServerIPAddress)
        Me.GroupBox22.Controls.Add(Me.Label12)
        Me.GroupBox22.Controls.Add(Me.txtConfigAPPServerPort)
        Me.GroupBox22.Controls.Add(Me.Label11)
        Me.GroupBox22.Controls.Add(Me.txtConfigHTTPServerPort)
        Me.GroupBox22.Location = New System.Drawing.Point(226, 6)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(167, 93)
        Me.GroupBox22.TabIndex = 13
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Server"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(6, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(58, 13)
        Me.Label46.TabIndex = 15
        Me.Label46.Text = "IP Address"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboConfigServerIPAddress
        '
        Me.cboConfigServerIPAddress.FormattingEnabled = True
        Me.cboConfigServerIPAddress.Location = New System.Drawing.Point(66, 14)
        Me.cboConfigServerIPAddress.Name = "cboConfigServerIPAddress"
        Me.cboConfigServerIPAddress.Size = New System.Drawing.Size(95, 21)
        Me.cboConfigServerIPAddress.TabIndex = 14
        Me.cboConfigServerIPAddress.Tag = "IP"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Application Port"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigAPPServerPort
        '
        Me.txtConfigAPPServerPort.Location = New System.Drawing.Point(98, 67)
        Me.txtConfigAPPServerPort.Name = "txtConfigAPPServerPort"
        Me.txtConfigAPPServerPort.Size = New System.Drawing.Size(63, 20)
        Me.txtConfigAPPServerPort.TabIndex = 12
        Me.txtConfigAPPServerPort.Tag = "APPPort"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Web Server Port"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigHTTPServerPort
        '
        Me.txtConfigHTTPServerPort.Location = New System.Drawing.Point(98, 41)
        Me.txtConfigHTTPServerPort.Name = "txtConfigHTTPServerPort"
        Me.txtConfigHTTPServerPort.Size = New System.Drawing.Size(63, 20)
        Me.txtConfigHTTPServerPort.TabIndex = 10
        Me.txtConfigHTTPServerPort.Tag = "WWWPort"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckBox6)
        Me.GroupBox8.Controls.Add(Me.chkConfigSaveWindowPOS)
        Me.GroupBox8.Controls.Add(Me.chkConfigWarnWhenClose)
        Me.GroupBox8.Controls.Add(Me.chkConfigMainStartMinimized)
        Me.GroupBox8.Location = New System.Drawing.Point(399, 6)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(185, 212)
        Me.GroupBox8.TabIndex = 10
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Options"
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(8, 93)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox6.TabIndex = 9
        Me.CheckBox6.Text = "CheckBox6"
        Me.CheckBox6.UseVisualStyleBackColor = True
        Me.CheckBox6.Visible = False
        '
        'chkConfigSaveWindowPOS
        '
        Me.chkConfigSaveWindowPOS.AutoSize = True
        Me.chkConfigSaveWindowPOS.Location = New System.Drawing.Point(8, 70)
        Me.chkConfigSaveWindowPOS.Name = "chkConfigSaveWindowPOS"
        Me.chkConfigSaveWindowPOS.Size = New System.Drawing.Size(133, 17)
        Me.chkConfigSaveWindowPOS.TabIndex = 8
        Me.chkConfigSaveWindowPOS.Tag = "SaveWindowPosition"
        Me.chkConfigSaveWindowPOS.Text = "Save Window Position"
        Me.chkConfigSaveWindowPOS.UseVisualStyleBackColor = True
        '
        'chkConfigWarnWhenClose
        '
        Me.chkConfigWarnWhenClose.AutoSize = True
        Me.chkConfigWarnWhenClose.Location = New System.Drawing.Point(8, 45)
        Me.chkConfigWarnWhenClose.Name = "chkConfigWarnWhenClose"
        Me.chkConfigWarnWhenClose.Size = New System.Drawing.Size(117, 17)
        Me.chkConfigWarnWhenClose.TabIndex = 7
        Me.chkConfigWarnWhenClose.Tag = "WarnWhenClose"
        Me.chkConfigWarnWhenClose.Text = "Warn when closing"
        Me.chkConfigWarnWhenClose.UseVisualStyleBackColor = True
        '
        'chkConfigMainStartMinimized
        '
        Me.chkConfigMainStartMinimized.AutoSize = True
        Me.chkConfigMainStartMinimized.Location = New System.Drawing.Point(8, 19)
        Me.chkConfigMainStartMinimized.Name = "chkConfigMainStartMinimized"
        Me.chkConfigMainStartMinimized.Size = New System.Drawing.Size(97, 17)
        Me.chkConfigMainStartMinimized.TabIndex = 6
        Me.chkConfigMainStartMinimized.Tag = "StartMinimized"
        Me.chkConfigMainStartMinimized.Text = "Start Minimized"
        Me.chkConfigMainStartMinimized.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbo_config_main_loglevel)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(214, 93)
        Me.GroupBox5.TabIndex = 12
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Main"
        '
        'cbo_config_main_loglevel
        '
        Me.cbo_config_main_loglevel.FormattingEnabled = True
        Me.cbo_config_main_loglevel.Location = New System.Drawing.Point(68, 13)
        Me.cbo_config_main_loglevel.Name = "cbo_config_main_loglevel"
        Me.cbo_config_main_loglevel.Size = New System.Drawing.Size(140, 21)
        Me.cbo_config_main_loglevel.TabIndex = 12
        Me.cbo_config_main_loglevel.Tag = "LogLevel"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Log Level"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'config_main
        '
        Me.config_main.Controls.Add(Me.chkConfigSystemPFPXEnabled)
        Me.config_main.Controls.Add(Me.chkConfigCPDLCEnabled)
        Me.config_main.Controls.Add(Me.chkConfigVAEnabled)
        Me.config_main.Controls.Add(Me.chkConfigVATSIMEnabled)
        Me.config_main.Controls.Add(Me.chkConfigSystemTOPCATEnabled)
        Me.config_main.Controls.Add(Me.chkConfigMainFDR)
        Me.config_main.Controls.Add(Me.chk_config_enable_acars_server)
        Me.config_main.Controls.Add(Me.chkConfigIVAOEnabled)
        Me.config_main.Controls.Add(Me.chk_config_enable_hoppie)
        Me.config_main.Location = New System.Drawing.Point(6, 105)
        Me.config_main.Name = "config_main"
        Me.config_main.Size = New System.Drawing.Size(387, 113)
        Me.config_main.TabIndex = 0
        Me.config_main.TabStop = False
        Me.config_main.Text = "Modules"
        '
        'chkConfigSystemPFPXEnabled
        '
        Me.chkConfigSystemPFPXEnabled.AutoSize = True
        Me.chkConfigSystemPFPXEnabled.Location = New System.Drawing.Point(276, 19)
        Me.chkConfigSystemPFPXEnabled.Name = "chkConfigSystemPFPXEnabled"
        Me.chkConfigSystemPFPXEnabled.Size = New System.Drawing.Size(89, 17)
        Me.chkConfigSystemPFPXEnabled.TabIndex = 10
        Me.chkConfigSystemPFPXEnabled.Tag = "PFPXEnabled"
        Me.chkConfigSystemPFPXEnabled.Text = "Enable PFPX"
        Me.chkConfigSystemPFPXEnabled.UseVisualStyleBackColor = True
        '
        'chkConfigCPDLCEnabled
        '
        Me.chkConfigCPDLCEnabled.AutoSize = True
        Me.chkConfigCPDLCEnabled.Location = New System.Drawing.Point(144, 93)
        Me.chkConfigCPDLCEnabled.Name = "chkConfigCPDLCEnabled"
        Me.chkConfigCPDLCEnabled.Size = New System.Drawing.Size(97, 17)
        Me.chkConfigCPDLCEnabled.TabIndex = 9
        Me.chkConfigCPDLCEnabled.Tag = "CPDLCEnabled"
        Me.chkConfigCPDLCEnabled.Text = "Enable CPDLC"
        Me.chkConfigCPDLCEnabled.UseVisualStyleBackColor = True
        '
        'chkConfigVAEnabled
        '
        Me.chkConfigVAEnabled.AutoSize = True
        Me.chkConfigVAEnabled.Location = New System.Drawing.Point(144, 70)
        Me.chkConfigVAEnabled.Name = "chkConfigVAEnabled"
        Me.chkConfigVAEnabled.Size = New System.Drawing.Size(116, 17)
        Me.chkConfigVAEnabled.TabIndex = 8
        Me.chkConfigVAEnabled.Tag = "VAEnabled"
        Me.chkConfigVAEnabled.Text = "Enable VA Support"
        Me.chkConfigVAEnabled.UseVisualStyleBackColor = True
        '
        'chkConfigVATSIMEnabled
        '
        Me.chkConfigVATSIMEnabled.AutoSize = True
        Me.chkConfigVATSIMEnabled.Location = New System.Drawing.Point(144, 45)
        Me.chkConfigVATSIMEnabled.Name = "chkConfigVATSIMEnabled"
        Me.chkConfigVATSIMEnabled.Size = New System.Drawing.Size(102, 17)
        Me.chkConfigVATSIMEnabled.TabIndex = 7
        Me.chkConfigVATSIMEnabled.Tag = "VATSIMEnabled"
        Me.chkConfigVATSIMEnabled.Text = "Enable VATSIM"
        Me.chkConfigVATSIMEnabled.UseVisualStyleBackColor = True
        '
        'chkConfigSystemTOPCATEnabled
        '
        Me.chkConfigSystemTOPCATEnabled.AutoSize = True
        Me.chkConfigSystemTOPCATEnabled.Location = New System.Drawing.Point(144, 19)
        Me.chkConfigSystemTOPCATEnabled.Name = "chkConfigSystemTOPCATEnabled"
        Me.chkConfigSystemTOPCATEnabled.Size = New System.Drawing.Size(105, 17)
        Me.chkConfigSystemTOPCATEnabled.TabIndex = 6
        Me.chkConfigSystemTOPCATEnabled.Tag = "TOPCATEnabled"
        Me.chkConfigSystemTOPCATEnabled.Text = "Enable TOPCAT"
        Me.chkConfigSystemTOPCATEnabled.UseVisualStyleBackColor = True
        '
        'chkConfigMainFDR
        '
        Me.chkConfigMainFDR.AutoSize = True
        Me.chkConfigMainFDR.Location = New System.Drawing.Point(6, 93)
        Me.chkConfigMainFDR.Name = "chkConfigMainFDR"
        Me.chkConfigMainFDR.Size = New System.Drawing.Size(84, 17)
        Me.chkConfigMainFDR.TabIndex = 5
        Me.chkConfigMainFDR.Text = "Enable FDR"
        Me.chkConfigMainFDR.UseVisualStyleBackColor = True
        Me.chkConfigMainFDR.Visible = False
        '
        'chk_config_enable_acars_server
        '
        Me.chk_config_enable_acars_server.AutoSize = True
        Me.chk_config_enable_acars_server.Location = New System.Drawing.Point(6, 70)
        Me.chk_config_enable_acars_server.Name = "chk_config_enable_acars_server"
        Me.chk_config_enable_acars_server.Size = New System.Drawing.Size(132, 17)
        Me.chk_config_enable_acars_server.TabIndex = 4
        Me.chk_config_enable_acars_server.Text = "Enable ACARS Server"
        Me.chk_config_enable_acars_server.UseVisualStyleBackColor = True
        Me.chk_config_enable_acars_server.Visible = False
        '
        'chkConfigIVAOEnabled
        '
        Me.chkConfigIVAOEnabled.AutoSize = True
        Me.chkConfigIVAOEnabled.Location = New System.Drawing.Point(6, 45)
        Me.chkConfigIVAOEnabled.Name = "chkConfigIVAOEnabled"
        Me.chkConfigIVAOEnabled.Size = New System.Drawing.Size(87, 17)
        Me.chkConfigIVAOEnabled.TabIndex = 3
        Me.chkConfigIVAOEnabled.Tag = "IVAOEnabled"
        Me.chkConfigIVAOEnabled.Text = "Enable IVAO"
        Me.chkConfigIVAOEnabled.UseVisualStyleBackColor = True
        '
        'chk_config_enable_hoppie
        '
        Me.chk_config_enable_hoppie.AutoSize = True
        Me.chk_config_enable_hoppie.Location = New System.Drawing.Point(6, 19)
        Me.chk_config_enable_hoppie.Name = "chk_config_enable_hoppie"
        Me.chk_config_enable_hoppie.Size = New System.Drawing.Size(102, 17)
        Me.chk_config_enable_hoppie.TabIndex = 2
        Me.chk_config_enable_hoppie.Tag = "HOPPIEEnabled"
        Me.chk_config_enable_hoppie.Text = "Enable HOPPIE"
        Me.chk_config_enable_hoppie.UseVisualStyleBackColor = True
        '
        'TabConfig
        '
        Me.TabConfig.Controls.Add(Me.TabConfigMain)
        Me.TabConfig.Controls.Add(Me.TabConfigProsim)
        Me.TabConfig.Controls.Add(Me.TabACARS)
        Me.TabConfig.Controls.Add(Me.tabConfigVA)
        Me.TabConfig.Controls.Add(Me.TabConfigACARSserver)
        Me.TabConfig.Controls.Add(Me.TabConfigIVAP)
        Me.TabConfig.Controls.Add(Me.tabConfigVATSIM)
        Me.TabConfig.Controls.Add(Me.TabConfigHoppie)
        Me.TabConfig.Controls.Add(Me.tabConfigTOPCAT)
        Me.TabConfig.Controls.Add(Me.tabConfigPFPX)
        Me.TabConfig.Controls.Add(Me.tabConfigCPDLC)
        Me.TabConfig.Controls.Add(Me.TabConfigWB)
        Me.TabConfig.Location = New System.Drawing.Point(12, 12)
        Me.TabConfig.Name = "TabConfig"
        Me.TabConfig.SelectedIndex = 0
        Me.TabConfig.Size = New System.Drawing.Size(603, 250)
        Me.TabConfig.TabIndex = 2
        Me.TabConfig.Tag = "VATSIM"
        '
        'TabConfigProsim
        '
        Me.TabConfigProsim.Controls.Add(Me.GroupBox9)
        Me.TabConfigProsim.Controls.Add(Me.GroupBox2)
        Me.TabConfigProsim.Controls.Add(Me.config_prosim)
        Me.TabConfigProsim.Location = New System.Drawing.Point(4, 22)
        Me.TabConfigProsim.Name = "TabConfigProsim"
        Me.TabConfigProsim.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfigProsim.Size = New System.Drawing.Size(595, 224)
        Me.TabConfigProsim.TabIndex = 1
        Me.TabConfigProsim.Tag = "ProSim737"
        Me.TabConfigProsim.Text = "Prosim"
        Me.TabConfigProsim.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label7)
        Me.GroupBox9.Controls.Add(Me.txtConfigProsimCduOffset)
        Me.GroupBox9.Enabled = False
        Me.GroupBox9.Location = New System.Drawing.Point(6, 61)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(583, 43)
        Me.GroupBox9.TabIndex = 4
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "CDU"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "CDU Msg Offset"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigProsimCduOffset
        '
        Me.txtConfigProsimCduOffset.Location = New System.Drawing.Point(96, 13)
        Me.txtConfigProsimCduOffset.Name = "txtConfigProsimCduOffset"
        Me.txtConfigProsimCduOffset.Size = New System.Drawing.Size(52, 20)
        Me.txtConfigProsimCduOffset.TabIndex = 12
        Me.txtConfigProsimCduOffset.Tag = "CDUOffset"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chk_config_prosim_sync_doors)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 110)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(583, 103)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'chk_config_prosim_sync_doors
        '
        Me.chk_config_prosim_sync_doors.AutoSize = True
        Me.chk_config_prosim_sync_doors.Location = New System.Drawing.Point(6, 19)
        Me.chk_config_prosim_sync_doors.Name = "chk_config_prosim_sync_doors"
        Me.chk_config_prosim_sync_doors.Size = New System.Drawing.Size(81, 17)
        Me.chk_config_prosim_sync_doors.TabIndex = 10
        Me.chk_config_prosim_sync_doors.Tag = "SyncDoors"
        Me.chk_config_prosim_sync_doors.Text = "Sync Doors"
        Me.chk_config_prosim_sync_doors.UseVisualStyleBackColor = True
        '
        'config_prosim
        '
        Me.config_prosim.Controls.Add(Me.Label8)
        Me.config_prosim.Controls.Add(Me.btn_config_prosimFolder)
        Me.config_prosim.Controls.Add(Me.txt_config_prosimFolder)
        Me.config_prosim.Controls.Add(Me.Label2)
        Me.config_prosim.Controls.Add(Me.txt_config_prosim_port)
        Me.config_prosim.Controls.Add(Me.Label1)
        Me.config_prosim.Controls.Add(Me.txt_config_prosim_address)
        Me.config_prosim.Location = New System.Drawing.Point(6, 4)
        Me.config_prosim.Name = "config_prosim"
        Me.config_prosim.Size = New System.Drawing.Size(583, 51)
        Me.config_prosim.TabIndex = 2
        Me.config_prosim.TabStop = False
        Me.config_prosim.Text = "Main"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(244, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Prosim Folder"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_config_prosimFolder
        '
        Me.btn_config_prosimFolder.Location = New System.Drawing.Point(518, 17)
        Me.btn_config_prosimFolder.Name = "btn_config_prosimFolder"
        Me.btn_config_prosimFolder.Size = New System.Drawing.Size(59, 23)
        Me.btn_config_prosimFolder.TabIndex = 7
        Me.btn_config_prosimFolder.Text = "Browse"
        Me.btn_config_prosimFolder.UseVisualStyleBackColor = True
        '
        'txt_config_prosimFolder
        '
        Me.txt_config_prosimFolder.Location = New System.Drawing.Point(320, 19)
        Me.txt_config_prosimFolder.Name = "txt_config_prosimFolder"
        Me.txt_config_prosimFolder.ReadOnly = True
        Me.txt_config_prosimFolder.Size = New System.Drawing.Size(192, 20)
        Me.txt_config_prosimFolder.TabIndex = 6
        Me.txt_config_prosimFolder.Tag = "Folder"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(160, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Port"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_config_prosim_port
        '
        Me.txt_config_prosim_port.Location = New System.Drawing.Point(192, 19)
        Me.txt_config_prosim_port.Name = "txt_config_prosim_port"
        Me.txt_config_prosim_port.Size = New System.Drawing.Size(46, 20)
        Me.txt_config_prosim_port.TabIndex = 2
        Me.txt_config_prosim_port.Tag = "Port"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "IP Address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_config_prosim_address
        '
        Me.txt_config_prosim_address.Location = New System.Drawing.Point(67, 19)
        Me.txt_config_prosim_address.Name = "txt_config_prosim_address"
        Me.txt_config_prosim_address.Size = New System.Drawing.Size(87, 20)
        Me.txt_config_prosim_address.TabIndex = 0
        Me.txt_config_prosim_address.Tag = "IPAddress"
        '
        'TabACARS
        '
        Me.TabACARS.Controls.Add(Me.TabDLM)
        Me.TabACARS.Location = New System.Drawing.Point(4, 22)
        Me.TabACARS.Name = "TabACARS"
        Me.TabACARS.Padding = New System.Windows.Forms.Padding(3)
        Me.TabACARS.Size = New System.Drawing.Size(595, 224)
        Me.TabACARS.TabIndex = 9
        Me.TabACARS.Tag = "ACARS"
        Me.TabACARS.Text = "ACARS"
        Me.TabACARS.UseVisualStyleBackColor = True
        '
        'TabDLM
        '
        Me.TabDLM.Controls.Add(Me.TabACARSSystem)
        Me.TabDLM.Controls.Add(Me.tabACARSPrinter)
        Me.TabDLM.Controls.Add(Me.tabACARSWeather)
        Me.TabDLM.Controls.Add(Me.TabACARSSources)
        Me.TabDLM.Controls.Add(Me.tabACARSACARSMessages)
        Me.TabDLM.Location = New System.Drawing.Point(6, 6)
        Me.TabDLM.Name = "TabDLM"
        Me.TabDLM.SelectedIndex = 0
        Me.TabDLM.Size = New System.Drawing.Size(583, 215)
        Me.TabDLM.TabIndex = 0
        '
        'TabACARSSystem
        '
        Me.TabACARSSystem.Controls.Add(Me.GroupBox17)
        Me.TabACARSSystem.Controls.Add(Me.GroupBox13)
        Me.TabACARSSystem.Controls.Add(Me.GroupBox14)
        Me.TabACARSSystem.Location = New System.Drawing.Point(4, 22)
        Me.TabACARSSystem.Name = "TabACARSSystem"
        Me.TabACARSSystem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabACARSSystem.Size = New System.Drawing.Size(575, 189)
        Me.TabACARSSystem.TabIndex = 0
        Me.TabACARSSystem.Text = "System"
        Me.TabACARSSystem.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkConfigACARSCustomServerEnabled)
        Me.GroupBox17.Location = New System.Drawing.Point(283, 53)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(286, 133)
        Me.GroupBox17.TabIndex = 19
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Options"
        '
        'chkConfigACARSCustomServerEnabled
        '
        Me.chkConfigACARSCustomServerEnabled.AutoSize = True
        Me.chkConfigACARSCustomServerEnabled.Location = New System.Drawing.Point(8, 19)
        Me.chkConfigACARSCustomServerEnabled.Name = "chkConfigACARSCustomServerEnabled"
        Me.chkConfigACARSCustomServerEnabled.Size = New System.Drawing.Size(135, 17)
        Me.chkConfigACARSCustomServerEnabled.TabIndex = 6
        Me.chkConfigACARSCustomServerEnabled.Tag = "SendToCustomServer"
        Me.chkConfigACARSCustomServerEnabled.Text = "Send to Custom Server"
        Me.chkConfigACARSCustomServerEnabled.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label56)
        Me.GroupBox13.Controls.Add(Me.Label22)
        Me.GroupBox13.Controls.Add(Me.cboConfigACARSVHFDelay)
        Me.GroupBox13.Controls.Add(Me.Label25)
        Me.GroupBox13.Controls.Add(Me.cboConfigACARSDefaultCom)
        Me.GroupBox13.Controls.Add(Me.chkConfigACARSEnableSATCOM1)
        Me.GroupBox13.Controls.Add(Me.chkConfigACARSEnableHF1)
        Me.GroupBox13.Controls.Add(Me.chkConfigACARSEnableVHF3)
        Me.GroupBox13.Controls.Add(Me.ChkConfigACARSApplyDelay)
        Me.GroupBox13.Location = New System.Drawing.Point(3, 53)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(274, 133)
        Me.GroupBox13.TabIndex = 17
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Communications"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(130, 17)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(60, 13)
        Me.Label56.TabIndex = 14
        Me.Label56.Text = "DATA Com"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(130, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 13)
        Me.Label22.TabIndex = 13
        Me.Label22.Text = "COM Delay"
        '
        'cboConfigACARSVHFDelay
        '
        Me.cboConfigACARSVHFDelay.FormattingEnabled = True
        Me.cboConfigACARSVHFDelay.Items.AddRange(New Object() {"0", "10", "20", "30", "40", "50", "60"})
        Me.cboConfigACARSVHFDelay.Location = New System.Drawing.Point(204, 41)
        Me.cboConfigACARSVHFDelay.Name = "cboConfigACARSVHFDelay"
        Me.cboConfigACARSVHFDelay.Size = New System.Drawing.Size(61, 21)
        Me.cboConfigACARSVHFDelay.TabIndex = 12
        Me.cboConfigACARSVHFDelay.Tag = "COMDelay"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(130, 18)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(0, 13)
        Me.Label25.TabIndex = 10
        Me.Label25.Tag = "DATACom"
        '
        'cboConfigACARSDefaultCom
        '
        Me.cboConfigACARSDefaultCom.FormattingEnabled = True
        Me.cboConfigACARSDefaultCom.Location = New System.Drawing.Point(204, 14)
        Me.cboConfigACARSDefaultCom.Name = "cboConfigACARSDefaultCom"
        Me.cboConfigACARSDefaultCom.Size = New System.Drawing.Size(61, 21)
        Me.cboConfigACARSDefaultCom.TabIndex = 9
        Me.cboConfigACARSDefaultCom.Tag = "DATACom"
        '
        'chkConfigACARSEnableSATCOM1
        '
        Me.chkConfigACARSEnableSATCOM1.AutoSize = True
        Me.chkConfigACARSEnableSATCOM1.Location = New System.Drawing.Point(9, 64)
        Me.chkConfigACARSEnableSATCOM1.Name = "chkConfigACARSEnableSATCOM1"
        Me.chkConfigACARSEnableSATCOM1.Size = New System.Drawing.Size(107, 17)
        Me.chkConfigACARSEnableSATCOM1.TabIndex = 8
        Me.chkConfigACARSEnableSATCOM1.Tag = "SATCOMEnabled"
        Me.chkConfigACARSEnableSATCOM1.Text = "Enable SATCOM"
        Me.chkConfigACARSEnableSATCOM1.UseVisualStyleBackColor = True
        '
        'chkConfigACARSEnableHF1
        '
        Me.chkConfigACARSEnableHF1.AutoSize = True
        Me.chkConfigACARSEnableHF1.Location = New System.Drawing.Point(9, 41)
        Me.chkConfigACARSEnableHF1.Name = "chkConfigACARSEnableHF1"
        Me.chkConfigACARSEnableHF1.Size = New System.Drawing.Size(107, 17)
        Me.chkConfigACARSEnableHF1.TabIndex = 7
        Me.chkConfigACARSEnableHF1.Tag = "HFEnabled"
        Me.chkConfigACARSEnableHF1.Text = "Enable HF Radio"
        Me.chkConfigACARSEnableHF1.UseVisualStyleBackColor = True
        '
        'chkConfigACARSEnableVHF3
        '
        Me.chkConfigACARSEnableVHF3.AutoSize = True
        Me.chkConfigACARSEnableVHF3.Checked = True
        Me.chkConfigACARSEnableVHF3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConfigACARSEnableVHF3.Enabled = False
        Me.chkConfigACARSEnableVHF3.Location = New System.Drawing.Point(9, 18)
        Me.chkConfigACARSEnableVHF3.Name = "chkConfigACARSEnableVHF3"
        Me.chkConfigACARSEnableVHF3.Size = New System.Drawing.Size(115, 17)
        Me.chkConfigACARSEnableVHF3.TabIndex = 6
        Me.chkConfigACARSEnableVHF3.Tag = "VHFEnabled"
        Me.chkConfigACARSEnableVHF3.Text = "Enable VHF3 radio"
        Me.chkConfigACARSEnableVHF3.UseVisualStyleBackColor = True
        '
        'ChkConfigACARSApplyDelay
        '
        Me.ChkConfigACARSApplyDelay.AutoSize = True
        Me.ChkConfigACARSApplyDelay.Location = New System.Drawing.Point(133, 64)
        Me.ChkConfigACARSApplyDelay.Name = "ChkConfigACARSApplyDelay"
        Me.ChkConfigACARSApplyDelay.Size = New System.Drawing.Size(109, 17)
        Me.ChkConfigACARSApplyDelay.TabIndex = 5
        Me.ChkConfigACARSApplyDelay.Tag = "ApplyCOMDelay"
        Me.ChkConfigACARSApplyDelay.Text = "Apply COM Delay"
        Me.ChkConfigACARSApplyDelay.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtConfigACARSIATA)
        Me.GroupBox14.Controls.Add(Me.Label28)
        Me.GroupBox14.Controls.Add(Me.txtConfigACARSICAO)
        Me.GroupBox14.Controls.Add(Me.Label27)
        Me.GroupBox14.Controls.Add(Me.Label26)
        Me.GroupBox14.Controls.Add(Me.txtConfigACARSCompanyName)
        Me.GroupBox14.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(566, 41)
        Me.GroupBox14.TabIndex = 16
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Company"
        '
        'txtConfigACARSIATA
        '
        Me.txtConfigACARSIATA.Location = New System.Drawing.Point(506, 13)
        Me.txtConfigACARSIATA.Name = "txtConfigACARSIATA"
        Me.txtConfigACARSIATA.Size = New System.Drawing.Size(54, 20)
        Me.txtConfigACARSIATA.TabIndex = 5
        Me.txtConfigACARSIATA.Tag = "CompanyIATA"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(468, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(31, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "IATA"
        '
        'txtConfigACARSICAO
        '
        Me.txtConfigACARSICAO.Location = New System.Drawing.Point(408, 13)
        Me.txtConfigACARSICAO.Name = "txtConfigACARSICAO"
        Me.txtConfigACARSICAO.Size = New System.Drawing.Size(54, 20)
        Me.txtConfigACARSICAO.TabIndex = 3
        Me.txtConfigACARSICAO.Tag = "CompanyICAO"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(370, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(32, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "ICAO"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(82, 13)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Company Name"
        '
        'txtConfigACARSCompanyName
        '
        Me.txtConfigACARSCompanyName.Location = New System.Drawing.Point(94, 13)
        Me.txtConfigACARSCompanyName.Name = "txtConfigACARSCompanyName"
        Me.txtConfigACARSCompanyName.Size = New System.Drawing.Size(270, 20)
        Me.txtConfigACARSCompanyName.TabIndex = 0
        Me.txtConfigACARSCompanyName.Tag = "CompanyName"
        '
        'tabACARSPrinter
        '
        Me.tabACARSPrinter.Controls.Add(Me.grpConfigPrinterMargins)
        Me.tabACARSPrinter.Controls.Add(Me.grpConfigPrinterFont)
        Me.tabACARSPrinter.Controls.Add(Me.grpConfigPrinterDevice)
        Me.tabACARSPrinter.Controls.Add(Me.chkConfigACARSPrinterEnabled)
        Me.tabACARSPrinter.Location = New System.Drawing.Point(4, 22)
        Me.tabACARSPrinter.Name = "tabACARSPrinter"
        Me.tabACARSPrinter.Size = New System.Drawing.Size(575, 189)
        Me.tabACARSPrinter.TabIndex = 4
        Me.tabACARSPrinter.Text = "Printer"
        Me.tabACARSPrinter.UseVisualStyleBackColor = True
        '
        'grpConfigPrinterMargins
        '
        Me.grpConfigPrinterMargins.Controls.Add(Me.Label52)
        Me.grpConfigPrinterMargins.Controls.Add(Me.Label51)
        Me.grpConfigPrinterMargins.Controls.Add(Me.txtConfigACARSPrinterMarginTop)
        Me.grpConfigPrinterMargins.Controls.Add(Me.txtConfigACARSPrinterMarginLeft)
        Me.grpConfigPrinterMargins.Location = New System.Drawing.Point(309, 109)
        Me.grpConfigPrinterMargins.Name = "grpConfigPrinterMargins"
        Me.grpConfigPrinterMargins.Size = New System.Drawing.Size(263, 77)
        Me.grpConfigPrinterMargins.TabIndex = 38
        Me.grpConfigPrinterMargins.TabStop = False
        Me.grpConfigPrinterMargins.Text = "Margins"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(107, 22)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(26, 13)
        Me.Label52.TabIndex = 39
        Me.Label52.Text = "Top"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(11, 22)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(25, 13)
        Me.Label51.TabIndex = 38
        Me.Label51.Text = "Left"
        '
        'txtConfigACARSPrinterMarginTop
        '
        Me.txtConfigACARSPrinterMarginTop.Location = New System.Drawing.Point(138, 19)
        Me.txtConfigACARSPrinterMarginTop.Name = "txtConfigACARSPrinterMarginTop"
        Me.txtConfigACARSPrinterMarginTop.Size = New System.Drawing.Size(59, 20)
        Me.txtConfigACARSPrinterMarginTop.TabIndex = 4
        Me.txtConfigACARSPrinterMarginTop.Tag = "printerMarginTop"
        '
        'txtConfigACARSPrinterMarginLeft
        '
        Me.txtConfigACARSPrinterMarginLeft.Location = New System.Drawing.Point(42, 20)
        Me.txtConfigACARSPrinterMarginLeft.Name = "txtConfigACARSPrinterMarginLeft"
        Me.txtConfigACARSPrinterMarginLeft.Size = New System.Drawing.Size(59, 20)
        Me.txtConfigACARSPrinterMarginLeft.TabIndex = 3
        Me.txtConfigACARSPrinterMarginLeft.Tag = "printerMarginLeft"
        '
        'grpConfigPrinterFont
        '
        Me.grpConfigPrinterFont.Controls.Add(Me.txtConfigACARSPrinterFontName)
        Me.grpConfigPrinterFont.Controls.Add(Me.txtConfigACARSPrinterFontStyle)
        Me.grpConfigPrinterFont.Controls.Add(Me.Button1)
        Me.grpConfigPrinterFont.Controls.Add(Me.Label50)
        Me.grpConfigPrinterFont.Controls.Add(Me.Label49)
        Me.grpConfigPrinterFont.Controls.Add(Me.txtConfigACARSPrinterFontSize)
        Me.grpConfigPrinterFont.Controls.Add(Me.Label48)
        Me.grpConfigPrinterFont.Location = New System.Drawing.Point(3, 109)
        Me.grpConfigPrinterFont.Name = "grpConfigPrinterFont"
        Me.grpConfigPrinterFont.Size = New System.Drawing.Size(300, 77)
        Me.grpConfigPrinterFont.TabIndex = 31
        Me.grpConfigPrinterFont.TabStop = False
        Me.grpConfigPrinterFont.Text = "Font"
        '
        'txtConfigACARSPrinterFontName
        '
        Me.txtConfigACARSPrinterFontName.Enabled = False
        Me.txtConfigACARSPrinterFontName.Location = New System.Drawing.Point(55, 19)
        Me.txtConfigACARSPrinterFontName.Name = "txtConfigACARSPrinterFontName"
        Me.txtConfigACARSPrinterFontName.Size = New System.Drawing.Size(168, 20)
        Me.txtConfigACARSPrinterFontName.TabIndex = 37
        Me.txtConfigACARSPrinterFontName.Tag = "FontName"
        '
        'txtConfigACARSPrinterFontStyle
        '
        Me.txtConfigACARSPrinterFontStyle.Enabled = False
        Me.txtConfigACARSPrinterFontStyle.Location = New System.Drawing.Point(158, 46)
        Me.txtConfigACARSPrinterFontStyle.Name = "txtConfigACARSPrinterFontStyle"
        Me.txtConfigACARSPrinterFontStyle.Size = New System.Drawing.Size(64, 20)
        Me.txtConfigACARSPrinterFontStyle.TabIndex = 36
        Me.txtConfigACARSPrinterFontStyle.Tag = "FontStyle"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(229, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(65, 47)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "Select"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(122, 49)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(30, 13)
        Me.Label50.TabIndex = 34
        Me.Label50.Text = "Style"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(3, 49)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(27, 13)
        Me.Label49.TabIndex = 32
        Me.Label49.Text = "Size"
        '
        'txtConfigACARSPrinterFontSize
        '
        Me.txtConfigACARSPrinterFontSize.Enabled = False
        Me.txtConfigACARSPrinterFontSize.Location = New System.Drawing.Point(55, 46)
        Me.txtConfigACARSPrinterFontSize.Name = "txtConfigACARSPrinterFontSize"
        Me.txtConfigACARSPrinterFontSize.Size = New System.Drawing.Size(61, 20)
        Me.txtConfigACARSPrinterFontSize.TabIndex = 31
        Me.txtConfigACARSPrinterFontSize.Tag = "FontSize"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(3, 22)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(35, 13)
        Me.Label48.TabIndex = 30
        Me.Label48.Text = "Name"
        '
        'grpConfigPrinterDevice
        '
        Me.grpConfigPrinterDevice.Controls.Add(Me.cboConfigACARSPrinter)
        Me.grpConfigPrinterDevice.Controls.Add(Me.Label47)
        Me.grpConfigPrinterDevice.Controls.Add(Me.txtConfigACARSPrinterColumns)
        Me.grpConfigPrinterDevice.Controls.Add(Me.Label31)
        Me.grpConfigPrinterDevice.Location = New System.Drawing.Point(3, 30)
        Me.grpConfigPrinterDevice.Name = "grpConfigPrinterDevice"
        Me.grpConfigPrinterDevice.Size = New System.Drawing.Size(569, 73)
        Me.grpConfigPrinterDevice.TabIndex = 30
        Me.grpConfigPrinterDevice.TabStop = False
        Me.grpConfigPrinterDevice.Text = "Device"
        '
        'cboConfigACARSPrinter
        '
        Me.cboConfigACARSPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConfigACARSPrinter.FormattingEnabled = True
        Me.cboConfigACARSPrinter.Location = New System.Drawing.Point(55, 19)
        Me.cboConfigACARSPrinter.Name = "cboConfigACARSPrinter"
        Me.cboConfigACARSPrinter.Size = New System.Drawing.Size(508, 21)
        Me.cboConfigACARSPrinter.TabIndex = 25
        Me.cboConfigACARSPrinter.Tag = "PrinterName"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(3, 49)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(47, 13)
        Me.Label47.TabIndex = 29
        Me.Label47.Text = "Columns"
        '
        'txtConfigACARSPrinterColumns
        '
        Me.txtConfigACARSPrinterColumns.Location = New System.Drawing.Point(55, 46)
        Me.txtConfigACARSPrinterColumns.Name = "txtConfigACARSPrinterColumns"
        Me.txtConfigACARSPrinterColumns.Size = New System.Drawing.Size(54, 20)
        Me.txtConfigACARSPrinterColumns.TabIndex = 27
        Me.txtConfigACARSPrinterColumns.Tag = "PrinterColumns"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(3, 22)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(35, 13)
        Me.Label31.TabIndex = 28
        Me.Label31.Text = "Name"
        '
        'chkConfigACARSPrinterEnabled
        '
        Me.chkConfigACARSPrinterEnabled.AutoSize = True
        Me.chkConfigACARSPrinterEnabled.Location = New System.Drawing.Point(10, 7)
        Me.chkConfigACARSPrinterEnabled.Name = "chkConfigACARSPrinterEnabled"
        Me.chkConfigACARSPrinterEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkConfigACARSPrinterEnabled.TabIndex = 24
        Me.chkConfigACARSPrinterEnabled.Tag = "PrinterEnabled"
        Me.chkConfigACARSPrinterEnabled.Text = "Enabled"
        Me.chkConfigACARSPrinterEnabled.UseVisualStyleBackColor = True
        '
        'tabACARSWeather
        '
        Me.tabACARSWeather.Controls.Add(Me.lblConfigDLMProgramFolder)
        Me.tabACARSWeather.Controls.Add(Me.txtConfigACARSWeatherProgramFolder)
        Me.tabACARSWeather.Controls.Add(Me.Label34)
        Me.tabACARSWeather.Controls.Add(Me.txtConfigACARSTAFSource)
        Me.tabACARSWeather.Controls.Add(Me.cboConfigACARSWeatherSource)
        Me.tabACARSWeather.Controls.Add(Me.txtConfigACARSMETARSource)
        Me.tabACARSWeather.Controls.Add(Me.Label23)
        Me.tabACARSWeather.Controls.Add(Me.Label24)
        Me.tabACARSWeather.Location = New System.Drawing.Point(4, 22)
        Me.tabACARSWeather.Name = "tabACARSWeather"
        Me.tabACARSWeather.Padding = New System.Windows.Forms.Padding(3)
        Me.tabACARSWeather.Size = New System.Drawing.Size(575, 189)
        Me.tabACARSWeather.TabIndex = 3
        Me.tabACARSWeather.Text = "Weather"
        Me.tabACARSWeather.UseVisualStyleBackColor = True
        '
        'lblConfigDLMProgramFolder
        '
        Me.lblConfigDLMProgramFolder.AutoSize = True
        Me.lblConfigDLMProgramFolder.Location = New System.Drawing.Point(6, 36)
        Me.lblConfigDLMProgramFolder.Name = "lblConfigDLMProgramFolder"
        Me.lblConfigDLMProgramFolder.Size = New System.Drawing.Size(78, 13)
        Me.lblConfigDLMProgramFolder.TabIndex = 13
        Me.lblConfigDLMProgramFolder.Text = "Program Folder"
        '
        'txtConfigACARSWeatherProgramFolder
        '
        Me.txtConfigACARSWeatherProgramFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConfigACARSWeatherProgramFolder.Location = New System.Drawing.Point(97, 33)
        Me.txtConfigACARSWeatherProgramFolder.Name = "txtConfigACARSWeatherProgramFolder"
        Me.txtConfigACARSWeatherProgramFolder.Size = New System.Drawing.Size(472, 20)
        Me.txtConfigACARSWeatherProgramFolder.TabIndex = 12
        Me.txtConfigACARSWeatherProgramFolder.Tag = "WeatherProgramFolder"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 9)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(85, 13)
        Me.Label34.TabIndex = 11
        Me.Label34.Text = "Weather Source"
        '
        'txtConfigACARSTAFSource
        '
        Me.txtConfigACARSTAFSource.Location = New System.Drawing.Point(97, 85)
        Me.txtConfigACARSTAFSource.Name = "txtConfigACARSTAFSource"
        Me.txtConfigACARSTAFSource.Size = New System.Drawing.Size(472, 20)
        Me.txtConfigACARSTAFSource.TabIndex = 17
        Me.txtConfigACARSTAFSource.Tag = "SourceTAF"
        '
        'cboConfigACARSWeatherSource
        '
        Me.cboConfigACARSWeatherSource.FormattingEnabled = True
        Me.cboConfigACARSWeatherSource.Location = New System.Drawing.Point(97, 6)
        Me.cboConfigACARSWeatherSource.Name = "cboConfigACARSWeatherSource"
        Me.cboConfigACARSWeatherSource.Size = New System.Drawing.Size(121, 21)
        Me.cboConfigACARSWeatherSource.TabIndex = 10
        Me.cboConfigACARSWeatherSource.Tag = "SourceWeather"
        '
        'txtConfigACARSMETARSource
        '
        Me.txtConfigACARSMETARSource.Location = New System.Drawing.Point(97, 59)
        Me.txtConfigACARSMETARSource.Name = "txtConfigACARSMETARSource"
        Me.txtConfigACARSMETARSource.Size = New System.Drawing.Size(472, 20)
        Me.txtConfigACARSMETARSource.TabIndex = 16
        Me.txtConfigACARSMETARSource.Tag = "SourceMETAR"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 62)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "METAR"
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
        'TabACARSSources
        '
        Me.TabACARSSources.Controls.Add(Me.GroupBox21)
        Me.TabACARSSources.Controls.Add(Me.GroupBox20)
        Me.TabACARSSources.Controls.Add(Me.GroupBox1)
        Me.TabACARSSources.Location = New System.Drawing.Point(4, 22)
        Me.TabACARSSources.Name = "TabACARSSources"
        Me.TabACARSSources.Padding = New System.Windows.Forms.Padding(3)
        Me.TabACARSSources.Size = New System.Drawing.Size(575, 189)
        Me.TabACARSSources.TabIndex = 1
        Me.TabACARSSources.Text = "Sources"
        Me.TabACARSSources.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.Label53)
        Me.GroupBox21.Controls.Add(Me.cboConfigACARSSourceCLD)
        Me.GroupBox21.Controls.Add(Me.Label45)
        Me.GroupBox21.Controls.Add(Me.cboConfigACARSSourceATIS)
        Me.GroupBox21.Location = New System.Drawing.Point(196, 6)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(182, 177)
        Me.GroupBox21.TabIndex = 2
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "ATS"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(9, 49)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(78, 13)
        Me.Label53.TabIndex = 5
        Me.Label53.Text = "CLEARANCES"
        '
        'cboConfigACARSSourceCLD
        '
        Me.cboConfigACARSSourceCLD.FormattingEnabled = True
        Me.cboConfigACARSSourceCLD.Location = New System.Drawing.Point(102, 46)
        Me.cboConfigACARSSourceCLD.Name = "cboConfigACARSSourceCLD"
        Me.cboConfigACARSSourceCLD.Size = New System.Drawing.Size(74, 21)
        Me.cboConfigACARSSourceCLD.TabIndex = 4
        Me.cboConfigACARSSourceCLD.Tag = "SourceCLX"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(9, 22)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(31, 13)
        Me.Label45.TabIndex = 3
        Me.Label45.Text = "ATIS"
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
        'GroupBox20
        '
        Me.GroupBox20.Location = New System.Drawing.Point(387, 6)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(182, 177)
        Me.GroupBox20.TabIndex = 1
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Others"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.cboConfigACARSSourceTODCLDC)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.cboConfigACARSSourceWB)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.cboConfigACARSSourceRTEFPL)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(182, 177)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "AOC"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 73)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(63, 13)
        Me.Label39.TabIndex = 5
        Me.Label39.Text = "TODC/LDC"
        '
        'cboConfigACARSSourceTODCLDC
        '
        Me.cboConfigACARSSourceTODCLDC.FormattingEnabled = True
        Me.cboConfigACARSSourceTODCLDC.Items.AddRange(New Object() {"HOPPIE"})
        Me.cboConfigACARSSourceTODCLDC.Location = New System.Drawing.Point(99, 70)
        Me.cboConfigACARSSourceTODCLDC.Name = "cboConfigACARSSourceTODCLDC"
        Me.cboConfigACARSSourceTODCLDC.Size = New System.Drawing.Size(74, 21)
        Me.cboConfigACARSSourceTODCLDC.TabIndex = 4
        Me.cboConfigACARSSourceTODCLDC.Tag = "SourceTODCLDC"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 46)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(72, 13)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "LOADSHEET"
        '
        'cboConfigACARSSourceWB
        '
        Me.cboConfigACARSSourceWB.FormattingEnabled = True
        Me.cboConfigACARSSourceWB.Items.AddRange(New Object() {"HOPPIE", "PFPX"})
        Me.cboConfigACARSSourceWB.Location = New System.Drawing.Point(99, 43)
        Me.cboConfigACARSSourceWB.Name = "cboConfigACARSSourceWB"
        Me.cboConfigACARSSourceWB.Size = New System.Drawing.Size(74, 21)
        Me.cboConfigACARSSourceWB.TabIndex = 2
        Me.cboConfigACARSSourceWB.Tag = "SourceLOADSHEET"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 19)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(58, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "INIT / FPL"
        '
        'cboConfigACARSSourceRTEFPL
        '
        Me.cboConfigACARSSourceRTEFPL.FormattingEnabled = True
        Me.cboConfigACARSSourceRTEFPL.Location = New System.Drawing.Point(99, 16)
        Me.cboConfigACARSSourceRTEFPL.Name = "cboConfigACARSSourceRTEFPL"
        Me.cboConfigACARSSourceRTEFPL.Size = New System.Drawing.Size(74, 21)
        Me.cboConfigACARSSourceRTEFPL.TabIndex = 0
        Me.cboConfigACARSSourceRTEFPL.Tag = "SourceAOCINIT"
        '
        'tabACARSACARSMessages
        '
        Me.tabACARSACARSMessages.Controls.Add(Me.txtConfigACARSCustomACARSServer)
        Me.tabACARSACARSMessages.Controls.Add(Me.Label32)
        Me.tabACARSACARSMessages.Controls.Add(Me.GroupBox18)
        Me.tabACARSACARSMessages.Location = New System.Drawing.Point(4, 22)
        Me.tabACARSACARSMessages.Name = "tabACARSACARSMessages"
        Me.tabACARSACARSMessages.Size = New System.Drawing.Size(575, 189)
        Me.tabACARSACARSMessages.TabIndex = 2
        Me.tabACARSACARSMessages.Text = "ACARS Messages"
        Me.tabACARSACARSMessages.UseVisualStyleBackColor = True
        '
        'txtConfigACARSCustomACARSServer
        '
        Me.txtConfigACARSCustomACARSServer.Location = New System.Drawing.Point(85, 13)
        Me.txtConfigACARSCustomACARSServer.Name = "txtConfigACARSCustomACARSServer"
        Me.txtConfigACARSCustomACARSServer.Size = New System.Drawing.Size(487, 20)
        Me.txtConfigACARSCustomACARSServer.TabIndex = 13
        Me.txtConfigACARSCustomACARSServer.Tag = "CustomServerAddress"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 16)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(76, 13)
        Me.Label32.TabIndex = 12
        Me.Label32.Text = "Custom Server"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.chkConfigACARSACARSSendFuel)
        Me.GroupBox18.Controls.Add(Me.chkConfigACARSACARSSendETA)
        Me.GroupBox18.Location = New System.Drawing.Point(3, 89)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(198, 97)
        Me.GroupBox18.TabIndex = 0
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Options"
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
        'chkConfigACARSACARSSendETA
        '
        Me.chkConfigACARSACARSSendETA.AutoSize = True
        Me.chkConfigACARSACARSSendETA.Location = New System.Drawing.Point(6, 19)
        Me.chkConfigACARSACARSSendETA.Name = "chkConfigACARSACARSSendETA"
        Me.chkConfigACARSACARSSendETA.Size = New System.Drawing.Size(158, 17)
        Me.chkConfigACARSACARSSendETA.TabIndex = 0
        Me.chkConfigACARSACARSSendETA.Tag = "SendETA"
        Me.chkConfigACARSACARSSendETA.Text = "Send ETA (where available)"
        Me.chkConfigACARSACARSSendETA.UseVisualStyleBackColor = True
        '
        'tabConfigVA
        '
        Me.tabConfigVA.Controls.Add(Me.GroupBox19)
        Me.tabConfigVA.Controls.Add(Me.Label37)
        Me.tabConfigVA.Controls.Add(Me.txtConfigVAPilotID)
        Me.tabConfigVA.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigVA.Name = "tabConfigVA"
        Me.tabConfigVA.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConfigVA.Size = New System.Drawing.Size(595, 224)
        Me.tabConfigVA.TabIndex = 5
        Me.tabConfigVA.Tag = "VA"
        Me.tabConfigVA.Text = "VA"
        Me.tabConfigVA.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label41)
        Me.GroupBox19.Controls.Add(Me.Label19)
        Me.GroupBox19.Controls.Add(Me.Label18)
        Me.GroupBox19.Controls.Add(Me.txtConfigVAGetFlightPath)
        Me.GroupBox19.Controls.Add(Me.Label40)
        Me.GroupBox19.Controls.Add(Me.txtConfigVAGetMyServicePath)
        Me.GroupBox19.Location = New System.Drawing.Point(3, 32)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(583, 114)
        Me.GroupBox19.TabIndex = 14
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Path"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(88, 84)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(193, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Variables: {flightno} {departure} {arrival}"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(88, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(91, 13)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Variables: {pilotid}"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Get Flight"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigVAGetFlightPath
        '
        Me.txtConfigVAGetFlightPath.Location = New System.Drawing.Point(91, 61)
        Me.txtConfigVAGetFlightPath.Name = "txtConfigVAGetFlightPath"
        Me.txtConfigVAGetFlightPath.Size = New System.Drawing.Size(486, 20)
        Me.txtConfigVAGetFlightPath.TabIndex = 20
        Me.txtConfigVAGetFlightPath.Tag = "GetFlightPath"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(79, 13)
        Me.Label40.TabIndex = 19
        Me.Label40.Text = "Get my Service"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigVAGetMyServicePath
        '
        Me.txtConfigVAGetMyServicePath.Location = New System.Drawing.Point(91, 13)
        Me.txtConfigVAGetMyServicePath.Name = "txtConfigVAGetMyServicePath"
        Me.txtConfigVAGetMyServicePath.Size = New System.Drawing.Size(486, 20)
        Me.txtConfigVAGetMyServicePath.TabIndex = 18
        Me.txtConfigVAGetMyServicePath.Tag = "GetMyServicePath"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(10, 9)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(58, 13)
        Me.Label37.TabIndex = 17
        Me.Label37.Text = "VA Pilot ID"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigVAPilotID
        '
        Me.txtConfigVAPilotID.Location = New System.Drawing.Point(88, 6)
        Me.txtConfigVAPilotID.Name = "txtConfigVAPilotID"
        Me.txtConfigVAPilotID.Size = New System.Drawing.Size(100, 20)
        Me.txtConfigVAPilotID.TabIndex = 16
        Me.txtConfigVAPilotID.Tag = "PilotID"
        '
        'TabConfigACARSserver
        '
        Me.TabConfigACARSserver.Controls.Add(Me.GroupBox7)
        Me.TabConfigACARSserver.Controls.Add(Me.Config_ACARS)
        Me.TabConfigACARSserver.Location = New System.Drawing.Point(4, 22)
        Me.TabConfigACARSserver.Name = "TabConfigACARSserver"
        Me.TabConfigACARSserver.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfigACARSserver.Size = New System.Drawing.Size(595, 224)
        Me.TabConfigACARSserver.TabIndex = 4
        Me.TabConfigACARSserver.Text = "ACARS Server"
        Me.TabConfigACARSserver.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBox12)
        Me.GroupBox7.Controls.Add(Me.CheckBox11)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 61)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(583, 157)
        Me.GroupBox7.TabIndex = 5
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Options"
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(6, 42)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(87, 17)
        Me.CheckBox12.TabIndex = 1
        Me.CheckBox12.Text = "CheckBox12"
        Me.CheckBox12.UseVisualStyleBackColor = True
        Me.CheckBox12.Visible = False
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(6, 19)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(87, 17)
        Me.CheckBox11.TabIndex = 0
        Me.CheckBox11.Text = "CheckBox11"
        Me.CheckBox11.UseVisualStyleBackColor = True
        Me.CheckBox11.Visible = False
        '
        'Config_ACARS
        '
        Me.Config_ACARS.Controls.Add(Me.Label10)
        Me.Config_ACARS.Controls.Add(Me.txt_config_ACARS_port)
        Me.Config_ACARS.Location = New System.Drawing.Point(6, 6)
        Me.Config_ACARS.Name = "Config_ACARS"
        Me.Config_ACARS.Size = New System.Drawing.Size(583, 49)
        Me.Config_ACARS.TabIndex = 4
        Me.Config_ACARS.TabStop = False
        Me.Config_ACARS.Text = "Main"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Port"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_config_ACARS_port
        '
        Me.txt_config_ACARS_port.Location = New System.Drawing.Point(39, 19)
        Me.txt_config_ACARS_port.Name = "txt_config_ACARS_port"
        Me.txt_config_ACARS_port.Size = New System.Drawing.Size(63, 20)
        Me.txt_config_ACARS_port.TabIndex = 4
        '
        'TabConfigIVAP
        '
        Me.TabConfigIVAP.Controls.Add(Me.GroupBox6)
        Me.TabConfigIVAP.Controls.Add(Me.GroupBox3)
        Me.TabConfigIVAP.Location = New System.Drawing.Point(4, 22)
        Me.TabConfigIVAP.Name = "TabConfigIVAP"
        Me.TabConfigIVAP.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfigIVAP.Size = New System.Drawing.Size(595, 224)
        Me.TabConfigIVAP.TabIndex = 2
        Me.TabConfigIVAP.Tag = "IVAO"
        Me.TabConfigIVAP.Text = "IVAO"
        Me.TabConfigIVAP.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label43)
        Me.GroupBox6.Controls.Add(Me.txtConfigIVAOVID)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.txtConfigIVAOInfoAddress)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(583, 67)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Main"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(7, 45)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(25, 13)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "VID"
        '
        'txtConfigIVAOVID
        '
        Me.txtConfigIVAOVID.Location = New System.Drawing.Point(90, 42)
        Me.txtConfigIVAOVID.Name = "txtConfigIVAOVID"
        Me.txtConfigIVAOVID.Size = New System.Drawing.Size(100, 20)
        Me.txtConfigIVAOVID.TabIndex = 4
        Me.txtConfigIVAOVID.Tag = "VID"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(7, 19)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(77, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Status address"
        '
        'txtConfigIVAOInfoAddress
        '
        Me.txtConfigIVAOInfoAddress.Location = New System.Drawing.Point(90, 16)
        Me.txtConfigIVAOInfoAddress.Name = "txtConfigIVAOInfoAddress"
        Me.txtConfigIVAOInfoAddress.Size = New System.Drawing.Size(487, 20)
        Me.txtConfigIVAOInfoAddress.TabIndex = 2
        Me.txtConfigIVAOInfoAddress.Tag = "StatusAddress"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label55)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.txtConfigIVAPMTL)
        Me.GroupBox3.Controls.Add(Me.chkConfigIVAOIVAPEnabled)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 77)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(583, 141)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(7, 46)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(132, 13)
        Me.Label55.TabIndex = 8
        Me.Label55.Text = "FLIGHT PLAN REMARKS"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(168, 43)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(409, 20)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Tag = "RMK"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(133, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 13)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "MTL"
        '
        'txtConfigIVAPMTL
        '
        Me.txtConfigIVAPMTL.Location = New System.Drawing.Point(168, 17)
        Me.txtConfigIVAPMTL.Name = "txtConfigIVAPMTL"
        Me.txtConfigIVAPMTL.Size = New System.Drawing.Size(141, 20)
        Me.txtConfigIVAPMTL.TabIndex = 5
        Me.txtConfigIVAPMTL.Tag = "MTL"
        '
        'chkConfigIVAOIVAPEnabled
        '
        Me.chkConfigIVAOIVAPEnabled.AutoSize = True
        Me.chkConfigIVAOIVAPEnabled.Location = New System.Drawing.Point(10, 19)
        Me.chkConfigIVAOIVAPEnabled.Name = "chkConfigIVAOIVAPEnabled"
        Me.chkConfigIVAOIVAPEnabled.Size = New System.Drawing.Size(92, 17)
        Me.chkConfigIVAOIVAPEnabled.TabIndex = 4
        Me.chkConfigIVAOIVAPEnabled.Tag = "IVAPEnabled"
        Me.chkConfigIVAOIVAPEnabled.Text = "IVAP Enabled"
        Me.chkConfigIVAOIVAPEnabled.UseVisualStyleBackColor = True
        '
        'tabConfigVATSIM
        '
        Me.tabConfigVATSIM.Controls.Add(Me.GroupBox16)
        Me.tabConfigVATSIM.Controls.Add(Me.GroupBox15)
        Me.tabConfigVATSIM.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigVATSIM.Name = "tabConfigVATSIM"
        Me.tabConfigVATSIM.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConfigVATSIM.Size = New System.Drawing.Size(595, 224)
        Me.tabConfigVATSIM.TabIndex = 10
        Me.tabConfigVATSIM.Tag = "VATSIM"
        Me.tabConfigVATSIM.Text = "VATSIM"
        Me.tabConfigVATSIM.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.cboConfigVatsimClientName)
        Me.GroupBox16.Controls.Add(Me.chkConfigVatsimClientEnabled)
        Me.GroupBox16.Location = New System.Drawing.Point(6, 80)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(583, 141)
        Me.GroupBox16.TabIndex = 3
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Options"
        '
        'cboConfigVatsimClientName
        '
        Me.cboConfigVatsimClientName.FormattingEnabled = True
        Me.cboConfigVatsimClientName.Items.AddRange(New Object() {"SB", "FSINN", "vPilot"})
        Me.cboConfigVatsimClientName.Location = New System.Drawing.Point(106, 17)
        Me.cboConfigVatsimClientName.Name = "cboConfigVatsimClientName"
        Me.cboConfigVatsimClientName.Size = New System.Drawing.Size(102, 21)
        Me.cboConfigVatsimClientName.TabIndex = 3
        Me.cboConfigVatsimClientName.Tag = "ClientName"
        Me.cboConfigVatsimClientName.Text = "SB"
        '
        'chkConfigVatsimClientEnabled
        '
        Me.chkConfigVatsimClientEnabled.AutoSize = True
        Me.chkConfigVatsimClientEnabled.Location = New System.Drawing.Point(6, 19)
        Me.chkConfigVatsimClientEnabled.Name = "chkConfigVatsimClientEnabled"
        Me.chkConfigVatsimClientEnabled.Size = New System.Drawing.Size(94, 17)
        Me.chkConfigVatsimClientEnabled.TabIndex = 0
        Me.chkConfigVatsimClientEnabled.Tag = "ClientEnabled"
        Me.chkConfigVatsimClientEnabled.Text = "Client Enabled"
        Me.chkConfigVatsimClientEnabled.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label44)
        Me.GroupBox15.Controls.Add(Me.chkConfigVATSIMvPilotPlugin)
        Me.GroupBox15.Controls.Add(Me.txtConfigVATSIMCID)
        Me.GroupBox15.Controls.Add(Me.Label30)
        Me.GroupBox15.Controls.Add(Me.txtConfigVATSIMInfoAddress)
        Me.GroupBox15.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(583, 70)
        Me.GroupBox15.TabIndex = 2
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Main"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(7, 47)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(25, 13)
        Me.Label44.TabIndex = 7
        Me.Label44.Text = "CID"
        '
        'chkConfigVATSIMvPilotPlugin
        '
        Me.chkConfigVATSIMvPilotPlugin.AutoSize = True
        Me.chkConfigVATSIMvPilotPlugin.Location = New System.Drawing.Point(211, 46)
        Me.chkConfigVATSIMvPilotPlugin.Name = "chkConfigVATSIMvPilotPlugin"
        Me.chkConfigVATSIMvPilotPlugin.Size = New System.Drawing.Size(120, 17)
        Me.chkConfigVATSIMvPilotPlugin.TabIndex = 2
        Me.chkConfigVATSIMvPilotPlugin.Tag = "vPilotPlugin"
        Me.chkConfigVATSIMvPilotPlugin.Text = "Enable vPilot Plugin"
        Me.chkConfigVATSIMvPilotPlugin.UseVisualStyleBackColor = True
        '
        'txtConfigVATSIMCID
        '
        Me.txtConfigVATSIMCID.Location = New System.Drawing.Point(90, 44)
        Me.txtConfigVATSIMCID.Name = "txtConfigVATSIMCID"
        Me.txtConfigVATSIMCID.Size = New System.Drawing.Size(100, 20)
        Me.txtConfigVATSIMCID.TabIndex = 6
        Me.txtConfigVATSIMCID.Tag = "CID"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(7, 19)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(77, 13)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Status address"
        '
        'txtConfigVATSIMInfoAddress
        '
        Me.txtConfigVATSIMInfoAddress.Location = New System.Drawing.Point(90, 16)
        Me.txtConfigVATSIMInfoAddress.Name = "txtConfigVATSIMInfoAddress"
        Me.txtConfigVATSIMInfoAddress.Size = New System.Drawing.Size(487, 20)
        Me.txtConfigVATSIMInfoAddress.TabIndex = 2
        Me.txtConfigVATSIMInfoAddress.Tag = "StatusAddress"
        '
        'TabConfigHoppie
        '
        Me.TabConfigHoppie.Controls.Add(Me.GroupBox4)
        Me.TabConfigHoppie.Controls.Add(Me.config_hoppie)
        Me.TabConfigHoppie.Location = New System.Drawing.Point(4, 22)
        Me.TabConfigHoppie.Name = "TabConfigHoppie"
        Me.TabConfigHoppie.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfigHoppie.Size = New System.Drawing.Size(595, 224)
        Me.TabConfigHoppie.TabIndex = 3
        Me.TabConfigHoppie.Tag = "HOPPIE"
        Me.TabConfigHoppie.Text = "Hoppie"
        Me.TabConfigHoppie.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkConfigHOPPIEMCDUApplication)
        Me.GroupBox4.Controls.Add(Me.chkConfigHoppieSendProgress)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.cboConfigHoppieIdent)
        Me.GroupBox4.Controls.Add(Me.chkConfigHoppieADSCEnabled)
        Me.GroupBox4.Controls.Add(Me.chkConfigHoppieAcceptPosReq)
        Me.GroupBox4.Controls.Add(Me.chkConfigHoppiePosReqAutoResp)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 86)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(583, 132)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Options"
        '
        'chkConfigHOPPIEMCDUApplication
        '
        Me.chkConfigHOPPIEMCDUApplication.AutoSize = True
        Me.chkConfigHOPPIEMCDUApplication.Location = New System.Drawing.Point(9, 46)
        Me.chkConfigHOPPIEMCDUApplication.Name = "chkConfigHOPPIEMCDUApplication"
        Me.chkConfigHOPPIEMCDUApplication.Size = New System.Drawing.Size(149, 17)
        Me.chkConfigHOPPIEMCDUApplication.TabIndex = 7
        Me.chkConfigHOPPIEMCDUApplication.Tag = "MCDUApplication"
        Me.chkConfigHOPPIEMCDUApplication.Text = "Enable MCDU Application"
        Me.chkConfigHOPPIEMCDUApplication.UseVisualStyleBackColor = True
        '
        'chkConfigHoppieSendProgress
        '
        Me.chkConfigHoppieSendProgress.AutoSize = True
        Me.chkConfigHoppieSendProgress.Location = New System.Drawing.Point(187, 113)
        Me.chkConfigHoppieSendProgress.Name = "chkConfigHoppieSendProgress"
        Me.chkConfigHoppieSendProgress.Size = New System.Drawing.Size(95, 17)
        Me.chkConfigHoppieSendProgress.TabIndex = 6
        Me.chkConfigHoppieSendProgress.Tag = "SendProgress"
        Me.chkConfigHoppieSendProgress.Text = "Send Progress"
        Me.chkConfigHoppieSendProgress.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Identification"
        '
        'cboConfigHoppieIdent
        '
        Me.cboConfigHoppieIdent.FormattingEnabled = True
        Me.cboConfigHoppieIdent.Items.AddRange(New Object() {"FLIGHTID", "TAILNUMBER"})
        Me.cboConfigHoppieIdent.Location = New System.Drawing.Point(79, 19)
        Me.cboConfigHoppieIdent.Name = "cboConfigHoppieIdent"
        Me.cboConfigHoppieIdent.Size = New System.Drawing.Size(100, 21)
        Me.cboConfigHoppieIdent.TabIndex = 3
        Me.cboConfigHoppieIdent.Tag = "Identification"
        '
        'chkConfigHoppieADSCEnabled
        '
        Me.chkConfigHoppieADSCEnabled.AutoSize = True
        Me.chkConfigHoppieADSCEnabled.Location = New System.Drawing.Point(9, 113)
        Me.chkConfigHoppieADSCEnabled.Name = "chkConfigHoppieADSCEnabled"
        Me.chkConfigHoppieADSCEnabled.Size = New System.Drawing.Size(94, 17)
        Me.chkConfigHoppieADSCEnabled.TabIndex = 2
        Me.chkConfigHoppieADSCEnabled.Tag = "ADSCenabled"
        Me.chkConfigHoppieADSCEnabled.Text = "Enable ADS-C"
        Me.chkConfigHoppieADSCEnabled.UseVisualStyleBackColor = True
        '
        'chkConfigHoppieAcceptPosReq
        '
        Me.chkConfigHoppieAcceptPosReq.AutoSize = True
        Me.chkConfigHoppieAcceptPosReq.Location = New System.Drawing.Point(9, 67)
        Me.chkConfigHoppieAcceptPosReq.Name = "chkConfigHoppieAcceptPosReq"
        Me.chkConfigHoppieAcceptPosReq.Size = New System.Drawing.Size(101, 17)
        Me.chkConfigHoppieAcceptPosReq.TabIndex = 1
        Me.chkConfigHoppieAcceptPosReq.Tag = "PosReqEnabled"
        Me.chkConfigHoppieAcceptPosReq.Text = "Accept PosReq"
        Me.chkConfigHoppieAcceptPosReq.UseVisualStyleBackColor = True
        '
        'chkConfigHoppiePosReqAutoResp
        '
        Me.chkConfigHoppiePosReqAutoResp.AutoSize = True
        Me.chkConfigHoppiePosReqAutoResp.Location = New System.Drawing.Point(9, 90)
        Me.chkConfigHoppiePosReqAutoResp.Name = "chkConfigHoppiePosReqAutoResp"
        Me.chkConfigHoppiePosReqAutoResp.Size = New System.Drawing.Size(144, 17)
        Me.chkConfigHoppiePosReqAutoResp.TabIndex = 0
        Me.chkConfigHoppiePosReqAutoResp.Tag = "PosReqAutoResponder"
        Me.chkConfigHoppiePosReqAutoResp.Text = "PosReq Auto Responder"
        Me.chkConfigHoppiePosReqAutoResp.UseVisualStyleBackColor = True
        '
        'config_hoppie
        '
        Me.config_hoppie.Controls.Add(Me.cbo_config_hoppie_poll)
        Me.config_hoppie.Controls.Add(Me.Label9)
        Me.config_hoppie.Controls.Add(Me.Label3)
        Me.config_hoppie.Controls.Add(Me.txt_config_hoppie_address)
        Me.config_hoppie.Controls.Add(Me.txt_config_hoppie_logon)
        Me.config_hoppie.Controls.Add(Me.Label4)
        Me.config_hoppie.Location = New System.Drawing.Point(6, 6)
        Me.config_hoppie.Name = "config_hoppie"
        Me.config_hoppie.Size = New System.Drawing.Size(583, 74)
        Me.config_hoppie.TabIndex = 3
        Me.config_hoppie.TabStop = False
        Me.config_hoppie.Text = "Main"
        '
        'cbo_config_hoppie_poll
        '
        Me.cbo_config_hoppie_poll.FormattingEnabled = True
        Me.cbo_config_hoppie_poll.Items.AddRange(New Object() {"15", "30", "45", "60", "90", "120"})
        Me.cbo_config_hoppie_poll.Location = New System.Drawing.Point(518, 45)
        Me.cbo_config_hoppie_poll.Name = "cbo_config_hoppie_poll"
        Me.cbo_config_hoppie_poll.Size = New System.Drawing.Size(59, 21)
        Me.cbo_config_hoppie_poll.TabIndex = 12
        Me.cbo_config_hoppie_poll.Tag = "Poll"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(387, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(125, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Polling Interval (seconds)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Logon Code"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_config_hoppie_address
        '
        Me.txt_config_hoppie_address.Location = New System.Drawing.Point(88, 19)
        Me.txt_config_hoppie_address.Name = "txt_config_hoppie_address"
        Me.txt_config_hoppie_address.Size = New System.Drawing.Size(489, 20)
        Me.txt_config_hoppie_address.TabIndex = 4
        Me.txt_config_hoppie_address.Tag = "Address"
        '
        'txt_config_hoppie_logon
        '
        Me.txt_config_hoppie_logon.Location = New System.Drawing.Point(88, 45)
        Me.txt_config_hoppie_logon.Name = "txt_config_hoppie_logon"
        Me.txt_config_hoppie_logon.Size = New System.Drawing.Size(137, 20)
        Me.txt_config_hoppie_logon.TabIndex = 6
        Me.txt_config_hoppie_logon.Tag = "Logon"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "URL"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabConfigTOPCAT
        '
        Me.tabConfigTOPCAT.Controls.Add(Me.grpConfigTOPCATOptions)
        Me.tabConfigTOPCAT.Controls.Add(Me.GroupBox10)
        Me.tabConfigTOPCAT.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigTOPCAT.Name = "tabConfigTOPCAT"
        Me.tabConfigTOPCAT.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConfigTOPCAT.Size = New System.Drawing.Size(595, 224)
        Me.tabConfigTOPCAT.TabIndex = 6
        Me.tabConfigTOPCAT.Tag = "TOPCAT"
        Me.tabConfigTOPCAT.Text = "TOPCAT"
        Me.tabConfigTOPCAT.UseVisualStyleBackColor = True
        '
        'grpConfigTOPCATOptions
        '
        Me.grpConfigTOPCATOptions.Controls.Add(Me.TextBox2)
        Me.grpConfigTOPCATOptions.Controls.Add(Me.Label21)
        Me.grpConfigTOPCATOptions.Controls.Add(Me.cboConfigTOPCATWeightUnits)
        Me.grpConfigTOPCATOptions.Controls.Add(Me.cboConfigTOPCATAircraftType)
        Me.grpConfigTOPCATOptions.Controls.Add(Me.Label35)
        Me.grpConfigTOPCATOptions.Location = New System.Drawing.Point(6, 68)
        Me.grpConfigTOPCATOptions.Name = "grpConfigTOPCATOptions"
        Me.grpConfigTOPCATOptions.Size = New System.Drawing.Size(583, 73)
        Me.grpConfigTOPCATOptions.TabIndex = 3
        Me.grpConfigTOPCATOptions.TabStop = False
        Me.grpConfigTOPCATOptions.Text = "Options"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(477, 47)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Tag = "AircraftID"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(73, 13)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "Select Aircraft"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboConfigTOPCATWeightUnits
        '
        Me.cboConfigTOPCATWeightUnits.FormattingEnabled = True
        Me.cboConfigTOPCATWeightUnits.Items.AddRange(New Object() {"KG", "LB"})
        Me.cboConfigTOPCATWeightUnits.Location = New System.Drawing.Point(85, 46)
        Me.cboConfigTOPCATWeightUnits.Name = "cboConfigTOPCATWeightUnits"
        Me.cboConfigTOPCATWeightUnits.Size = New System.Drawing.Size(81, 21)
        Me.cboConfigTOPCATWeightUnits.TabIndex = 16
        Me.cboConfigTOPCATWeightUnits.Tag = "WeightUnits"
        '
        'cboConfigTOPCATAircraftType
        '
        Me.cboConfigTOPCATAircraftType.FormattingEnabled = True
        Me.cboConfigTOPCATAircraftType.Location = New System.Drawing.Point(85, 19)
        Me.cboConfigTOPCATAircraftType.Name = "cboConfigTOPCATAircraftType"
        Me.cboConfigTOPCATAircraftType.Size = New System.Drawing.Size(492, 21)
        Me.cboConfigTOPCATAircraftType.TabIndex = 0
        Me.cboConfigTOPCATAircraftType.Tag = ""
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(11, 49)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 13)
        Me.Label35.TabIndex = 17
        Me.Label35.Text = "Weight Units"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblConfigTOPCATStatus)
        Me.GroupBox10.Controls.Add(Me.Label20)
        Me.GroupBox10.Controls.Add(Me.txtConfigTOPCATPath)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(583, 58)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Main"
        '
        'lblConfigTOPCATStatus
        '
        Me.lblConfigTOPCATStatus.AutoSize = True
        Me.lblConfigTOPCATStatus.Location = New System.Drawing.Point(127, 36)
        Me.lblConfigTOPCATStatus.Name = "lblConfigTOPCATStatus"
        Me.lblConfigTOPCATStatus.Size = New System.Drawing.Size(29, 13)
        Me.lblConfigTOPCATStatus.TabIndex = 12
        Me.lblConfigTOPCATStatus.Text = "label"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(118, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "TOPCAT.EXE Location"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtConfigTOPCATPath
        '
        Me.txtConfigTOPCATPath.Location = New System.Drawing.Point(130, 13)
        Me.txtConfigTOPCATPath.Name = "txtConfigTOPCATPath"
        Me.txtConfigTOPCATPath.ReadOnly = True
        Me.txtConfigTOPCATPath.Size = New System.Drawing.Size(447, 20)
        Me.txtConfigTOPCATPath.TabIndex = 9
        '
        'tabConfigPFPX
        '
        Me.tabConfigPFPX.Controls.Add(Me.GroupBox11)
        Me.tabConfigPFPX.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigPFPX.Name = "tabConfigPFPX"
        Me.tabConfigPFPX.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConfigPFPX.Size = New System.Drawing.Size(595, 224)
        Me.tabConfigPFPX.TabIndex = 11
        Me.tabConfigPFPX.Tag = "PFPX"
        Me.tabConfigPFPX.Text = "PFPX"
        Me.tabConfigPFPX.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label16)
        Me.GroupBox11.Controls.Add(Me.Label15)
        Me.GroupBox11.Controls.Add(Me.Label14)
        Me.GroupBox11.Controls.Add(Me.cboConfigPFPXTimeFrameAfter)
        Me.GroupBox11.Controls.Add(Me.cboConfigPFPXTimeFrameBefore)
        Me.GroupBox11.Controls.Add(Me.btnConfigPFPXDataFolderBrowse)
        Me.GroupBox11.Controls.Add(Me.Label33)
        Me.GroupBox11.Controls.Add(Me.txtConfigPFPXDataFolder)
        Me.GroupBox11.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(583, 80)
        Me.GroupBox11.TabIndex = 3
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Main"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(298, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "After STD"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(130, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Auto Initialize Time Frame:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(141, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Before STD"
        '
        'cboConfigPFPXTimeFrameAfter
        '
        Me.cboConfigPFPXTimeFrameAfter.FormattingEnabled = True
        Me.cboConfigPFPXTimeFrameAfter.Items.AddRange(New Object() {"0", "1", "2", "4"})
        Me.cboConfigPFPXTimeFrameAfter.Location = New System.Drawing.Point(358, 45)
        Me.cboConfigPFPXTimeFrameAfter.Name = "cboConfigPFPXTimeFrameAfter"
        Me.cboConfigPFPXTimeFrameAfter.Size = New System.Drawing.Size(82, 21)
        Me.cboConfigPFPXTimeFrameAfter.TabIndex = 19
        Me.cboConfigPFPXTimeFrameAfter.Tag = "TimeFrameAfter"
        '
        'cboConfigPFPXTimeFrameBefore
        '
        Me.cboConfigPFPXTimeFrameBefore.FormattingEnabled = True
        Me.cboConfigPFPXTimeFrameBefore.Items.AddRange(New Object() {"0", "-1", "-2", "-4", "-6", "-12", "-24"})
        Me.cboConfigPFPXTimeFrameBefore.Location = New System.Drawing.Point(210, 45)
        Me.cboConfigPFPXTimeFrameBefore.Name = "cboConfigPFPXTimeFrameBefore"
        Me.cboConfigPFPXTimeFrameBefore.Size = New System.Drawing.Size(82, 21)
        Me.cboConfigPFPXTimeFrameBefore.TabIndex = 18
        Me.cboConfigPFPXTimeFrameBefore.Tag = "TimeFrameBefore"
        '
        'btnConfigPFPXDataFolderBrowse
        '
        Me.btnConfigPFPXDataFolderBrowse.Location = New System.Drawing.Point(518, 16)
        Me.btnConfigPFPXDataFolderBrowse.Name = "btnConfigPFPXDataFolderBrowse"
        Me.btnConfigPFPXDataFolderBrowse.Size = New System.Drawing.Size(59, 23)
        Me.btnConfigPFPXDataFolderBrowse.TabIndex = 15
        Me.btnConfigPFPXDataFolderBrowse.Text = "Browse"
        Me.btnConfigPFPXDataFolderBrowse.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(3, 22)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(92, 13)
        Me.Label33.TabIndex = 14
        Me.Label33.Text = "PFPX Data Folder"
        '
        'txtConfigPFPXDataFolder
        '
        Me.txtConfigPFPXDataFolder.Location = New System.Drawing.Point(101, 19)
        Me.txtConfigPFPXDataFolder.Name = "txtConfigPFPXDataFolder"
        Me.txtConfigPFPXDataFolder.ReadOnly = True
        Me.txtConfigPFPXDataFolder.Size = New System.Drawing.Size(411, 20)
        Me.txtConfigPFPXDataFolder.TabIndex = 13
        Me.txtConfigPFPXDataFolder.Tag = "DataFolder"
        '
        'tabConfigCPDLC
        '
        Me.tabConfigCPDLC.Controls.Add(Me.Label42)
        Me.tabConfigCPDLC.Controls.Add(Me.cboConfigACARSSourcesCPDLC)
        Me.tabConfigCPDLC.Controls.Add(Me.Label54)
        Me.tabConfigCPDLC.Controls.Add(Me.cboConfigSystemCPDLCStyle)
        Me.tabConfigCPDLC.Location = New System.Drawing.Point(4, 22)
        Me.tabConfigCPDLC.Name = "tabConfigCPDLC"
        Me.tabConfigCPDLC.Size = New System.Drawing.Size(595, 224)
        Me.tabConfigCPDLC.TabIndex = 12
        Me.tabConfigCPDLC.Tag = "CPDLC"
        Me.tabConfigCPDLC.Text = "CPDLC"
        Me.tabConfigCPDLC.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(217, 15)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(41, 13)
        Me.Label42.TabIndex = 18
        Me.Label42.Text = "Source"
        '
        'cboConfigACARSSourcesCPDLC
        '
        Me.cboConfigACARSSourcesCPDLC.FormattingEnabled = True
        Me.cboConfigACARSSourcesCPDLC.Location = New System.Drawing.Point(264, 12)
        Me.cboConfigACARSSourcesCPDLC.Name = "cboConfigACARSSourcesCPDLC"
        Me.cboConfigACARSSourcesCPDLC.Size = New System.Drawing.Size(139, 21)
        Me.cboConfigACARSSourcesCPDLC.TabIndex = 17
        Me.cboConfigACARSSourcesCPDLC.Tag = "Source"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(9, 15)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(27, 13)
        Me.Label54.TabIndex = 16
        Me.Label54.Text = "HMI"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboConfigSystemCPDLCStyle
        '
        Me.cboConfigSystemCPDLCStyle.FormattingEnabled = True
        Me.cboConfigSystemCPDLCStyle.Items.AddRange(New Object() {"ROCKWELL/COLLINS", "HONEYWELL"})
        Me.cboConfigSystemCPDLCStyle.Location = New System.Drawing.Point(56, 12)
        Me.cboConfigSystemCPDLCStyle.Name = "cboConfigSystemCPDLCStyle"
        Me.cboConfigSystemCPDLCStyle.Size = New System.Drawing.Size(139, 21)
        Me.cboConfigSystemCPDLCStyle.TabIndex = 15
        Me.cboConfigSystemCPDLCStyle.Tag = "HMI"
        '
        'TabConfigWB
        '
        Me.TabConfigWB.Controls.Add(Me.GroupBox23)
        Me.TabConfigWB.Controls.Add(Me.GroupBox12)
        Me.TabConfigWB.Location = New System.Drawing.Point(4, 22)
        Me.TabConfigWB.Name = "TabConfigWB"
        Me.TabConfigWB.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfigWB.Size = New System.Drawing.Size(595, 224)
        Me.TabConfigWB.TabIndex = 13
        Me.TabConfigWB.Tag = "WB"
        Me.TabConfigWB.Text = "Weight & Balance"
        Me.TabConfigWB.UseVisualStyleBackColor = True
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Label59)
        Me.GroupBox23.Controls.Add(Me.Label58)
        Me.GroupBox23.Controls.Add(Me.Label57)
        Me.GroupBox23.Controls.Add(Me.TextBox5)
        Me.GroupBox23.Controls.Add(Me.TextBox4)
        Me.GroupBox23.Controls.Add(Me.TextBox3)
        Me.GroupBox23.Location = New System.Drawing.Point(6, 77)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(185, 108)
        Me.GroupBox23.TabIndex = 1
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "PAX Weights"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(6, 74)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(34, 13)
        Me.Label59.TabIndex = 6
        Me.Label59.Text = "Infant"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(6, 48)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(30, 13)
        Me.Label58.TabIndex = 5
        Me.Label58.Text = "Child"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(6, 22)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(31, 13)
        Me.Label57.TabIndex = 2
        Me.Label57.Text = "Adult"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(72, 71)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(107, 20)
        Me.TextBox5.TabIndex = 4
        Me.TextBox5.Tag = "Weights.Infant"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(72, 45)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(107, 20)
        Me.TextBox4.TabIndex = 3
        Me.TextBox4.Tag = "Weights.Child"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(72, 19)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(107, 20)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Tag = "Weights.Adult"
        '
        'GroupBox12
        '
        Me.GroupBox12.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(583, 65)
        Me.GroupBox12.TabIndex = 0
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Main"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 298)
        Me.Controls.Add(Me.TabConfig)
        Me.Controls.Add(Me.btn_config_OK)
        Me.Controls.Add(Me.btn_config_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Config"
        Me.TopMost = True
        Me.TabConfigMain.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.config_main.ResumeLayout(False)
        Me.config_main.PerformLayout()
        Me.TabConfig.ResumeLayout(False)
        Me.TabConfigProsim.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.config_prosim.ResumeLayout(False)
        Me.config_prosim.PerformLayout()
        Me.TabACARS.ResumeLayout(False)
        Me.TabDLM.ResumeLayout(False)
        Me.TabACARSSystem.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.tabACARSPrinter.ResumeLayout(False)
        Me.tabACARSPrinter.PerformLayout()
        Me.grpConfigPrinterMargins.ResumeLayout(False)
        Me.grpConfigPrinterMargins.PerformLayout()
        CType(Me.txtConfigACARSPrinterMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConfigACARSPrinterMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpConfigPrinterFont.ResumeLayout(False)
        Me.grpConfigPrinterFont.PerformLayout()
        Me.grpConfigPrinterDevice.ResumeLayout(False)
        Me.grpConfigPrinterDevice.PerformLayout()
        Me.tabACARSWeather.ResumeLayout(False)
        Me.tabACARSWeather.PerformLayout()
        Me.TabACARSSources.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabACARSACARSMessages.ResumeLayout(False)
        Me.tabACARSACARSMessages.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.tabConfigVA.ResumeLayout(False)
        Me.tabConfigVA.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.TabConfigACARSserver.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Config_ACARS.ResumeLayout(False)
        Me.Config_ACARS.PerformLayout()
        Me.TabConfigIVAP.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabConfigVATSIM.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.TabConfigHoppie.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.config_hoppie.ResumeLayout(False)
        Me.config_hoppie.PerformLayout()
        Me.tabConfigTOPCAT.ResumeLayout(False)
        Me.grpConfigTOPCATOptions.ResumeLayout(False)
        Me.grpConfigTOPCATOptions.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.tabConfigPFPX.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.tabConfigCPDLC.ResumeLayout(False)
        Me.tabConfigCPDLC.PerformLayout()
        Me.TabConfigWB.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
