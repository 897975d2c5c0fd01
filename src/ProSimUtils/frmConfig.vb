' Declares the controls and the construction and disposal steps of a settings dialog built on
' Windows Forms, as one part of a partial class. Every control is held in a Friend WithEvents
' field. Other code in the assembly can reach these fields, and Handles clauses stay bound to
' whatever instance a field currently holds. The constructor runs the base constructor, then the
' field initialisers, then InitializeComponent, and the fields hold live controls only after that
' last step. Dispose frees the component container first and the base form second. Option Compare
' Text makes the = and Like string comparisons written in this file case-insensitive.
Option Compare Text

Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach through Handles clauses. When a new instance is
    ''' assigned to such a field, VB detaches those handlers from the old control and attaches them
    ''' to the new one, so reassigning a field moves its event wiring with it.
    ''' </summary>
    Friend WithEvents btn_config_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_config_OK As System.Windows.Forms.Button
    Friend WithEvents TabConfigMain As System.Windows.Forms.TabPage
    Friend WithEvents config_main As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Declaring a TabControl, TabPage or GroupBox field only reserves a reference. Which container
    ''' holds a control is decided when the controls are created and added, so the order of these
    ''' declarations says nothing about layout, nesting or tab order.
    ''' </summary>
    Friend WithEvents TabConfig As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Common dialogs such as this one are modal. ShowDialog blocks until the user closes the
    ''' dialog and returns a DialogResult, and the chosen folder is read from SelectedPath only
    ''' after that call returns OK.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chk_config_enable_hoppie As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigIVAOEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chk_config_enable_acars_server As System.Windows.Forms.CheckBox
    Friend WithEvents TabConfigProsim As System.Windows.Forms.TabPage
    Friend WithEvents config_prosim As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btn_config_prosimFolder As System.Windows.Forms.Button
    Friend WithEvents txt_config_prosimFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Port and address values are entered in plain TextBox controls, which accept any text. No
    ''' numeric format or range is enforced by the control itself, so code reading this value
    ''' receives whatever characters were typed.
    ''' </summary>
    Friend WithEvents txt_config_prosim_port As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_config_prosim_address As System.Windows.Forms.TextBox
    Friend WithEvents TabConfigIVAP As System.Windows.Forms.TabPage
    Friend WithEvents chkConfigCPDLCEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigVAEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigVATSIMEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigSystemTOPCATEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigMainFDR As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_config_prosim_sync_doors As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TabConfigHoppie As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents config_hoppie As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Whether a ComboBox allows free text depends on its DropDownStyle, which is set when it is
    ''' built. With the DropDown style, Text can differ from every listed item and SelectedItem is
    ''' then Nothing. With DropDownList, Text always matches an item or is empty.
    ''' </summary>
    Friend WithEvents cbo_config_hoppie_poll As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_config_hoppie_address As System.Windows.Forms.TextBox
    Friend WithEvents txt_config_hoppie_logon As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbo_config_main_loglevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkConfigHoppieADSCEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigHoppieAcceptPosReq As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigHoppiePosReqAutoResp As System.Windows.Forms.CheckBox
    Friend WithEvents TabConfigACARSserver As System.Windows.Forms.TabPage
    Friend WithEvents Config_ACARS As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_config_ACARS_port As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboConfigHoppieIdent As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents chkConfigSaveWindowPOS As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigWarnWhenClose As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigMainStartMinimized As System.Windows.Forms.CheckBox
    Friend WithEvents tabConfigVA As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtConfigProsimCduOffset As System.Windows.Forms.TextBox
    Friend WithEvents tabConfigTOPCAT As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtConfigTOPCATPath As System.Windows.Forms.TextBox
    Friend WithEvents lblConfigTOPCATStatus As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboConfigTOPCATAircraftType As System.Windows.Forms.ComboBox
    Friend WithEvents TabACARS As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A second TabControl. Each TabControl keeps its own SelectedIndex, so changing the visible
    ''' page in one does not change the page shown in the other.
    ''' </summary>
    Friend WithEvents TabDLM As System.Windows.Forms.TabControl
    Friend WithEvents TabACARSSystem As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSVHFDelay As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSDefaultCom As System.Windows.Forms.ComboBox
    Friend WithEvents chkConfigACARSEnableSATCOM1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigACARSEnableHF1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigACARSEnableVHF3 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkConfigACARSApplyDelay As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents txtConfigACARSIATA As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSICAO As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents TabACARSSources As System.Windows.Forms.TabPage
    Friend WithEvents tabConfigVATSIM As System.Windows.Forms.TabPage
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtConfigIVAOInfoAddress As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents chkConfigVATSIMvPilotPlugin As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigVatsimClientEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtConfigVATSIMInfoAddress As System.Windows.Forms.TextBox
    Friend WithEvents chkConfigIVAOIVAPEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents chkConfigACARSCustomServerEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents tabACARSACARSMessages As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents chkConfigACARSACARSSendFuel As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigACARSACARSSendETA As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigHoppieSendProgress As System.Windows.Forms.CheckBox
    Friend WithEvents cboConfigVatsimClientName As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cboConfigTOPCATWeightUnits As System.Windows.Forms.ComboBox
    Friend WithEvents tabACARSWeather As System.Windows.Forms.TabPage
    Friend WithEvents lblConfigDLMProgramFolder As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSWeatherProgramFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSTAFSource As System.Windows.Forms.TextBox
    Friend WithEvents cboConfigACARSWeatherSource As System.Windows.Forms.ComboBox
    Friend WithEvents txtConfigACARSMETARSource As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboConfigACARSSourceRTEFPL As System.Windows.Forms.ComboBox
    Friend WithEvents txtConfigACARSCustomACARSServer As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSSourceTODCLDC As System.Windows.Forms.ComboBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSSourceWB As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtConfigVAGetMyServicePath As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtConfigVAPilotID As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtConfigIVAPMTL As System.Windows.Forms.TextBox
    Friend WithEvents chkConfigHOPPIEMCDUApplication As System.Windows.Forms.CheckBox
    Friend WithEvents grpConfigTOPCATOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtConfigVAGetFlightPath As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents txtConfigIVAOVID As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtConfigVATSIMCID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSSourceATIS As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtConfigAPPServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtConfigHTTPServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    ''' <summary>
    ''' If this list is filled at run time and ends up with no items, SelectedIndex is -1 and
    ''' SelectedItem is Nothing. Code reading the choice sees no selection rather than an exception.
    ''' </summary>
    Friend WithEvents cboConfigServerIPAddress As System.Windows.Forms.ComboBox
    Friend WithEvents tabACARSPrinter As System.Windows.Forms.TabPage
    Friend WithEvents grpConfigPrinterFont As System.Windows.Forms.GroupBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSPrinterFontSize As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents grpConfigPrinterDevice As System.Windows.Forms.GroupBox
    Friend WithEvents cboConfigACARSPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSPrinterColumns As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents chkConfigACARSPrinterEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    ''' <summary>
    ''' After ShowDialog returns OK, the picked font is available through the dialog's Font
    ''' property. The separate name, style and size text boxes are independent controls, so they
    ''' show a new font only when code copies its values into them.
    ''' </summary>
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtConfigACARSPrinterFontName As System.Windows.Forms.TextBox
    Friend WithEvents txtConfigACARSPrinterFontStyle As System.Windows.Forms.TextBox
    Friend WithEvents grpConfigPrinterMargins As System.Windows.Forms.GroupBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    ''' <summary>
    ''' The print margins use NumericUpDown rather than TextBox, so Value is a Decimal kept inside
    ''' Minimum to Maximum. For example, with the default Maximum of 100, typing 250 leaves Value at
    ''' 100 once the control validates the entry.
    ''' </summary>
    Friend WithEvents txtConfigACARSPrinterMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtConfigACARSPrinterMarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkConfigSystemPFPXEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents tabConfigPFPX As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboConfigPFPXTimeFrameAfter As System.Windows.Forms.ComboBox
    Friend WithEvents cboConfigPFPXTimeFrameBefore As System.Windows.Forms.ComboBox
    Friend WithEvents btnConfigPFPXDataFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtConfigPFPXDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSSourceCLD As System.Windows.Forms.ComboBox
    Friend WithEvents tabConfigCPDLC As System.Windows.Forms.TabPage
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSSourcesCPDLC As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents cboConfigSystemCPDLCStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TabConfigWB As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ToolTip is a component rather than a child control, so it is not released through the
    ''' form's Controls collection. It is disposed with the form only when it was registered in a
    ''' container such as _components, which the Dispose override below frees.
    ''' </summary>
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Starts as an empty string rather than Nothing. String members called on it before any other
    ''' assignment therefore cannot throw a null reference error. Field initialisers like this run
    ''' right after MyBase.New and before InitializeComponent.
    ''' </summary>
    Private _loadedModuleState As String = ""
    ''' <summary>
    ''' Set per instance when the form is created. Because it is a field rather than a Const, its
    ''' value could be reassigned at run time.
    ''' </summary>
    Private _logSource As String = "CONFIG"

    ''' <summary>
    ''' Creating the form builds all of its controls but displays none of them. A caller can
    ''' therefore set values on these Friend fields between construction and Show or ShowDialog, and
    ''' the user sees those values when the dialog opens.
    ''' </summary>
    Public Sub New()

        ' The base constructor call must be the first statement in a VB constructor. Field
        ' initialisers such as _loadedModuleState and _logSource run immediately after it, so they
        ' are already set when InitializeComponent runs.
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form disposal run even if freeing the component container
        ' throws. Window handles and child controls are still released when the component cleanup
        ' fails.
        Try
            ' disposing is True for an explicit Dispose call and False on the finalizer path.
            ' Managed components are freed only in the first case, because during finalization
            ' they may already have been finalized. AndAlso short-circuits, so a form whose
            ' container was never created skips the call without a null reference error.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Base disposal runs last and receives the same flag. In this step Form disposes the
            ' controls in its Controls collection, which covers the child controls whether or not
            ' they were also registered in _components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
