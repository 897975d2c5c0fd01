Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.Timer_main = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblOOOI = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLocatTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblUTCTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer_FS_Monitor = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2Seconds = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ADSC = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstallACARSFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TemplatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACARSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTemplatesACARSSetDefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ATISToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurgeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BothToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OtherToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MessagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACARSMessagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlightMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlightTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1Second = New System.Windows.Forms.Timer(Me.components)
        Me.Timer10Seconds = New System.Windows.Forms.Timer(Me.components)
        Me.Timer30Seconds = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer_main
        '
        Me.Timer_main.Interval = 1000
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblOOOI, Me.lblDate, Me.lblLocatTime, Me.lblUTCTime})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 290)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(697, 24)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblOOOI
        '
        Me.lblOOOI.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblOOOI.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblOOOI.Name = "lblOOOI"
        Me.lblOOOI.Size = New System.Drawing.Size(54, 19)
        Me.lblOOOI.Text = "lblOOOI"
        '
        'lblDate
        '
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(477, 19)
        Me.lblDate.Spring = True
        Me.lblDate.Text = "lblDate"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLocatTime
        '
        Me.lblLocatTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblLocatTime.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblLocatTime.Name = "lblLocatTime"
        Me.lblLocatTime.Size = New System.Drawing.Size(80, 19)
        Me.lblLocatTime.Text = "lblLocatTime"
        Me.lblLocatTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUTCTime
        '
        Me.lblUTCTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblUTCTime.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblUTCTime.Name = "lblUTCTime"
        Me.lblUTCTime.Size = New System.Drawing.Size(71, 19)
        Me.lblUTCTime.Text = "lblUTCtime"
        Me.lblUTCTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer_FS_Monitor
        '
        Me.Timer_FS_Monitor.Enabled = True
        Me.Timer_FS_Monitor.Interval = 1000
        '
        'Timer2Seconds
        '
        Me.Timer2Seconds.Interval = 2000
        '
        'Timer_ADSC
        '
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.MessagesToolStripMenuItem, Me.OnlineToolStripMenuItem, Me.DebugOnlyToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(697, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigurationToolStripMenuItem, Me.InstallACARSFilesToolStripMenuItem, Me.TemplatesToolStripMenuItem, Me.LogToolStripMenuItem, Me.FDRToolStripMenuItem, Me.DatabaseToolStripMenuItem, Me.OtherToolsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'ConfigurationToolStripMenuItem
        '
        Me.ConfigurationToolStripMenuItem.Name = "ConfigurationToolStripMenuItem"
        Me.ConfigurationToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ConfigurationToolStripMenuItem.Text = "&Configuration"
        '
        'InstallACARSFilesToolStripMenuItem
        '
        Me.InstallACARSFilesToolStripMenuItem.Name = "InstallACARSFilesToolStripMenuItem"
        Me.InstallACARSFilesToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.InstallACARSFilesToolStripMenuItem.Text = "Rebuild &ACARS Profile"
        '
        'TemplatesToolStripMenuItem
        '
        Me.TemplatesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFolderToolStripMenuItem, Me.ACARSToolStripMenuItem, Me.ATISToolStripMenuItem})
        Me.TemplatesToolStripMenuItem.Name = "TemplatesToolStripMenuItem"
        Me.TemplatesToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.TemplatesToolStripMenuItem.Text = "&Templates"
        '
        'OpenFolderToolStripMenuItem
        '
        Me.OpenFolderToolStripMenuItem.Name = "OpenFolderToolStripMenuItem"
        Me.OpenFolderToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.OpenFolderToolStripMenuItem.Text = "Open Folder"
        '
        'ACARSToolStripMenuItem
        '
        Me.ACARSToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTemplatesACARSSetDefaultToolStripMenuItem})
        Me.ACARSToolStripMenuItem.Name = "ACARSToolStripMenuItem"
        Me.ACARSToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ACARSToolStripMenuItem.Text = "ACARS"
        '
        'mnuTemplatesACARSSetDefaultToolStripMenuItem
        '
        Me.mnuTemplatesACARSSetDefaultToolStripMenuItem.Name = "mnuTemplatesACARSSetDefaultToolStripMenuItem"
        Me.mnuTemplatesACARSSetDefaultToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.mnuTemplatesACARSSetDefaultToolStripMenuItem.Text = "Set Default"
        '
        'ATISToolStripMenuItem
        '
        Me.ATISToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem})
        Me.ATISToolStripMenuItem.Name = "ATISToolStripMenuItem"
        Me.ATISToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ATISToolStripMenuItem.Text = "ATIS"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'LogToolStripMenuItem
        '
        Me.LogToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewLogToolStripMenuItem, Me.PurgeToolStripMenuItem})
        Me.LogToolStripMenuItem.Name = "LogToolStripMenuItem"
        Me.LogToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.LogToolStripMenuItem.Text = "&Log"
        '
        'ViewLogToolStripMenuItem
        '
        Me.ViewLogToolStripMenuItem.Name = "ViewLogToolStripMenuItem"
        Me.ViewLogToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.ViewLogToolStripMenuItem.Text = "&View Log"
        '
        'PurgeToolStripMenuItem
        '
        Me.PurgeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogFilesToolStripMenuItem, Me.DebugFilesToolStripMenuItem, Me.BothToolStripMenuItem})
        Me.PurgeToolStripMenuItem.Name = "PurgeToolStripMenuItem"
        Me.PurgeToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.PurgeToolStripMenuItem.Text = "Purge Files"
        '
        'LogFilesToolStripMenuItem
        '
        Me.LogFilesToolStripMenuItem.Name = "LogFilesToolStripMenuItem"
        Me.LogFilesToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.LogFilesToolStripMenuItem.Text = "&Log files"
        '
        'DebugFilesToolStripMenuItem
        '
        Me.DebugFilesToolStripMenuItem.Name = "DebugFilesToolStripMenuItem"
        Me.DebugFilesToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.DebugFilesToolStripMenuItem.Text = "&Debug Files"
        '
        'BothToolStripMenuItem
        '
        Me.BothToolStripMenuItem.Name = "BothToolStripMenuItem"
        Me.BothToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.BothToolStripMenuItem.Text = "&Both"
        '
        'FDRToolStripMenuItem
        '
        Me.FDRToolStripMenuItem.Name = "FDRToolStripMenuItem"
        Me.FDRToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.FDRToolStripMenuItem.Text = "&FDR"
        Me.FDRToolStripMenuItem.Visible = False
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportToolStripMenuItem})
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        Me.DatabaseToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.DatabaseToolStripMenuItem.Text = "&Database"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.ImportToolStripMenuItem.Text = "&Import"
        '
        'OtherToolsToolStripMenuItem
        '
        Me.OtherToolsToolStripMenuItem.Name = "OtherToolsToolStripMenuItem"
        Me.OtherToolsToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.OtherToolsToolStripMenuItem.Text = "NavdataMOD"
        '
        'MessagesToolStripMenuItem
        '
        Me.MessagesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem})
        Me.MessagesToolStripMenuItem.Name = "MessagesToolStripMenuItem"
        Me.MessagesToolStripMenuItem.Size = New System.Drawing.Size(70, 20)
        Me.MessagesToolStripMenuItem.Text = "&Messages"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'OnlineToolStripMenuItem
        '
        Me.OnlineToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ACARSMessagesToolStripMenuItem, Me.FlightMapToolStripMenuItem, Me.FlightTableToolStripMenuItem})
        Me.OnlineToolStripMenuItem.Name = "OnlineToolStripMenuItem"
        Me.OnlineToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.OnlineToolStripMenuItem.Text = "Online"
        '
        'ACARSMessagesToolStripMenuItem
        '
        Me.ACARSMessagesToolStripMenuItem.Name = "ACARSMessagesToolStripMenuItem"
        Me.ACARSMessagesToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ACARSMessagesToolStripMenuItem.Text = "ACARS messages"
        '
        'FlightMapToolStripMenuItem
        '
        Me.FlightMapToolStripMenuItem.Name = "FlightMapToolStripMenuItem"
        Me.FlightMapToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FlightMapToolStripMenuItem.Text = "FlightMap"
        '
        'FlightTableToolStripMenuItem
        '
        Me.FlightTableToolStripMenuItem.Name = "FlightTableToolStripMenuItem"
        Me.FlightTableToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FlightTableToolStripMenuItem.Text = "Flight Table"
        '
        'DebugOnlyToolStripMenuItem
        '
        Me.DebugOnlyToolStripMenuItem.Name = "DebugOnlyToolStripMenuItem"
        Me.DebugOnlyToolStripMenuItem.Size = New System.Drawing.Size(79, 20)
        Me.DebugOnlyToolStripMenuItem.Text = "debug only"
        Me.DebugOnlyToolStripMenuItem.Visible = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FToolStripMenuItem, Me.DocumentationToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'FToolStripMenuItem
        '
        Me.FToolStripMenuItem.Name = "FToolStripMenuItem"
        Me.FToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FToolStripMenuItem.Text = "Support"
        '
        'DocumentationToolStripMenuItem
        '
        Me.DocumentationToolStripMenuItem.Name = "DocumentationToolStripMenuItem"
        Me.DocumentationToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.DocumentationToolStripMenuItem.Text = "Documentation"
        '
        'Timer1Second
        '
        '
        'Timer10Seconds
        '
        '
        'Timer30Seconds
        '
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(697, 314)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prosim Utils"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer_main As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Timer_FS_Monitor As System.Windows.Forms.Timer
    Friend WithEvents Timer2Seconds As System.Windows.Forms.Timer
    Friend WithEvents Timer_ADSC As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstallACARSFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurgeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BothToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public lblStatusProsim As New System.Windows.Forms.Label
    Public lblStatusFMS As New System.Windows.Forms.Label
    Public lblStatusHoppie As New System.Windows.Forms.Label
    Public lblStatusFS As New System.Windows.Forms.Label
    Public lblStatusServer As New System.Windows.Forms.Label
    Public lblStatusIVAO As New System.Windows.Forms.Label
    Public lblStatusVATSIM As New System.Windows.Forms.Label
    Public lblStatusTOPCAT As New System.Windows.Forms.Label
    Public lblStatusPFPX As New System.Windows.Forms.Label
    Public lblStatusADSC As New System.Windows.Forms.Label
    Public lblStatusCPDLC As New System.Windows.Forms.Label
    Public lblStatusSATCOM As New System.Windows.Forms.Label
    Public lblStatusATIS As New System.Windows.Forms.Label
    Public lblStatusIVAP As New System.Windows.Forms.Label
    Public lblStatusVATClient As New System.Windows.Forms.Label
    Public lblStatusVPILOT As New System.Windows.Forms.Label
    Public lblStatusAcarsServer As New System.Windows.Forms.Label
    Public picStatusServer As New System.Windows.Forms.PictureBox
    Public picStatusProSim As New System.Windows.Forms.PictureBox
    Public picStatusFMS As New System.Windows.Forms.PictureBox
    Public picStatusFS As New System.Windows.Forms.PictureBox
    Public picStatusHoppie As New System.Windows.Forms.PictureBox
    Public WithEvents picStatusIVAO As New System.Windows.Forms.PictureBox
    Public WithEvents picStatusVATSIM As New System.Windows.Forms.PictureBox
    Public picStatusTOPCAT As New System.Windows.Forms.PictureBox
    Public picStatusPFPX As New System.Windows.Forms.PictureBox
    Public picStatusADSC As New System.Windows.Forms.PictureBox
    Public picStatusCPDLC As New System.Windows.Forms.PictureBox
    Public picStatusSATCOM As New System.Windows.Forms.PictureBox
    Public picStatusATIS As New System.Windows.Forms.PictureBox
    Public picStatusIVAP As New System.Windows.Forms.PictureBox
    Public picStatusVATClient As New System.Windows.Forms.PictureBox
    Public picStatusVPILOT As New System.Windows.Forms.PictureBox
    Public picStatusAcarsServer As New System.Windows.Forms.PictureBox
    Private GroupFS As New System.Windows.Forms.GroupBox

    Friend WithEvents lblOOOI As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblUTCTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLocatTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1Second As System.Windows.Forms.Timer
    Friend WithEvents Timer10Seconds As System.Windows.Forms.Timer
    Friend WithEvents Timer30Seconds As System.Windows.Forms.Timer

    Friend WithEvents TemplatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACARSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTemplatesACARSSetDefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ATISToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugOnlyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DocumentationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MessagesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OnlineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ACARSMessagesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FlightMapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FlightTableToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OtherToolsToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
