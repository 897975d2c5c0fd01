Option Compare Text

Namespace ProSimUtils
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents FirstButton As System.Windows.Forms.Button
    Friend WithEvents SecondButton As System.Windows.Forms.Button
    Friend WithEvents FirstTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FirstGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FirstCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SecondCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ThirdCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SecondTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ThirdGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FirstLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdButton As System.Windows.Forms.Button
    Friend WithEvents FirstTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents SecondLabel As System.Windows.Forms.Label
    Friend WithEvents SecondTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ThirdLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ThirdTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FourthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FifthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SixthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SeventhCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EighthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SecondGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NinthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FourthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FourthTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FifthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SixthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FirstComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FourthLabel As System.Windows.Forms.Label
    Friend WithEvents FifthLabel As System.Windows.Forms.Label
    Friend WithEvents FourthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FifthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SixthLabel As System.Windows.Forms.Label
    Friend WithEvents SeventhGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SecondComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SeventhLabel As System.Windows.Forms.Label
    Friend WithEvents EighthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EleventhCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwelfthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SixthTabPage As System.Windows.Forms.TabPage
    Friend WithEvents NinthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents EighthLabel As System.Windows.Forms.Label
    Friend WithEvents SixthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TenthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ThirteenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FourteenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NinthLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents EleventhGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SixteenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SeventeenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EighteenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FifthTabPage As System.Windows.Forms.TabPage
    Friend WithEvents TwelfthGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TenthLabel As System.Windows.Forms.Label
    Friend WithEvents SeventhTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SeventhTabPage As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents SettingsGroupTitle As System.Windows.Forms.Label
    Friend WithEvents SettingsInput As System.Windows.Forms.TextBox
    Friend WithEvents SettingsInputLabel As System.Windows.Forms.Label
    Friend WithEvents SettingsHintLabel As System.Windows.Forms.Label
    Friend WithEvents ProfileSelector As System.Windows.Forms.ComboBox
    Friend WithEvents GeneralTab As System.Windows.Forms.TabPage
    Friend WithEvents ConfigTabs As System.Windows.Forms.TabControl
    Friend WithEvents AdvancedTab As System.Windows.Forms.TabPage
    Friend WithEvents AdvancedGroup As System.Windows.Forms.GroupBox
    Friend WithEvents AdvancedGroupTitle As System.Windows.Forms.Label
    Friend WithEvents UnitSelector As System.Windows.Forms.ComboBox
    Friend WithEvents UnitLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleSelector As System.Windows.Forms.ComboBox
    Friend WithEvents EnableLoggingCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ShowWarningsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AutoSaveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ExportOnCloseCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OutputGroup As System.Windows.Forms.GroupBox
    Friend WithEvents OutputPathBox As System.Windows.Forms.TextBox
    Friend WithEvents OutputPathLabel As System.Windows.Forms.Label
    Friend WithEvents txtConfigACARSICAO As System.Windows.Forms.TextBox
    Friend WithEvents OutputPrefixLabel As System.Windows.Forms.Label
    Friend WithEvents OutputSuffixLabel As System.Windows.Forms.Label
    Friend WithEvents OutputSuffixBox As System.Windows.Forms.TextBox
    Friend WithEvents OutputTab As System.Windows.Forms.TabPage
    Friend WithEvents ViewTab As System.Windows.Forms.TabPage
    Friend WithEvents ViewLabel As System.Windows.Forms.Label
    Friend WithEvents ViewFilterBox As System.Windows.Forms.TextBox
    Friend WithEvents ViewGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ShowGridCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ShowLegendCheck As System.Windows.Forms.CheckBox
    Friend WithEvents LegendGroup As System.Windows.Forms.GroupBox
    Friend WithEvents VatsimStatusLabel As System.Windows.Forms.Label
    Friend WithEvents LegendTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HighlightSelectionCheck As System.Windows.Forms.CheckBox
    Friend WithEvents HighlightGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ZoomToFitCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ZoomTab As System.Windows.Forms.TabPage
    Friend WithEvents ZoomGroup As System.Windows.Forms.GroupBox
    Friend WithEvents chkConfigACARSACARSSendFuel As System.Windows.Forms.CheckBox
    Friend WithEvents ZoomResetCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ZoomSnapCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ZoomLevelSelector As System.Windows.Forms.ComboBox
    Friend WithEvents ZoomLevelLabel As System.Windows.Forms.Label
    Friend WithEvents ThemeSelector As System.Windows.Forms.ComboBox
    Friend WithEvents ThemeTab As System.Windows.Forms.TabPage
    Friend WithEvents ThemeLabel As System.Windows.Forms.Label
    Friend WithEvents ThemeNameBox As System.Windows.Forms.TextBox
    Friend WithEvents ThemeNameLabel As System.Windows.Forms.Label
    Friend WithEvents ThemeColorBox As System.Windows.Forms.TextBox
    Friend WithEvents LanguageSelector As System.Windows.Forms.ComboBox
    Friend WithEvents LanguageCodeBox As System.Windows.Forms.TextBox
    Friend WithEvents LanguageLabel As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LanguageGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FontSelector As System.Windows.Forms.ComboBox
    Friend WithEvents FontSizeBox As System.Windows.Forms.TextBox
    Friend WithEvents FontSizeLabel As System.Windows.Forms.Label
    Friend WithEvents FontPreviewLabel As System.Windows.Forms.Label
    Friend WithEvents FontNoteLabel As System.Windows.Forms.Label
    Friend WithEvents ComboBox01 As System.Windows.Forms.ComboBox
    Friend WithEvents Label02 As System.Windows.Forms.Label
    Friend WithEvents ComboBox03 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents Label05 As System.Windows.Forms.Label
    Friend WithEvents TextBox06 As System.Windows.Forms.TextBox
    Friend WithEvents Label07 As System.Windows.Forms.Label
    Friend WithEvents TextBox08 As System.Windows.Forms.TextBox
    Friend WithEvents Label09 As System.Windows.Forms.Label
    Friend WithEvents txtConfigIVAPMTL As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboConfigACARSSourceATIS As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents ComboBox31 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage32 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents GroupBox37 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox38 As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents CheckBox42 As System.Windows.Forms.CheckBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents FontDialog44 As System.Windows.Forms.FontDialog
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox48 As System.Windows.Forms.GroupBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown51 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown52 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox53 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage54 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox55 As System.Windows.Forms.GroupBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents ComboBox59 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox60 As System.Windows.Forms.ComboBox
    Friend WithEvents Button61 As System.Windows.Forms.Button
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents TextBox63 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents AcarsSourceCld As System.Windows.Forms.ComboBox
    Friend WithEvents CpdlcTab As System.Windows.Forms.TabPage
    Friend WithEvents CpdlcSourceLabel As System.Windows.Forms.Label
    Friend WithEvents CpdlcSourceCombo As System.Windows.Forms.ComboBox
    Friend WithEvents CpdlcStyleLabel As System.Windows.Forms.Label
    Friend WithEvents CpdlcStyleCombo As System.Windows.Forms.ComboBox
    Friend WithEvents CpdlcPathLabel As System.Windows.Forms.Label
    Friend WithEvents FirstTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ServerLabel As System.Windows.Forms.Label
    Friend WithEvents SecondTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WbTab As System.Windows.Forms.TabPage
    Friend WithEvents WbGroup As System.Windows.Forms.GroupBox
    Friend WithEvents WbLabelA As System.Windows.Forms.Label
    Friend WithEvents WbLabelB As System.Windows.Forms.Label
    Friend WithEvents WbLabelC As System.Windows.Forms.Label
    Friend WithEvents FifthTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents FourthTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ThirdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SourceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FifteenthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip

    Private _loadedModuleState As String = ""
    Private _logSource As String = "CONFIG"

    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
