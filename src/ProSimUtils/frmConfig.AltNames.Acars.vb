' Declares the controls of part of a configuration form as fields, with no logic of its own: text
' boxes and labels for paths, codes and server and weather sources, check boxes for on/off
' options, combo boxes for choices, and group boxes and tab pages to arrange them. Every field is
' WithEvents, so any Handles clause elsewhere in the class can bind to its events. The class is
' partial and inherits Form, so these fields join the rest of the same form class.
Namespace ProSimUtils
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend scope lets other code in the same assembly reach each control directly; WithEvents
    ''' means that assigning a new instance to a field moves any Handles-bound handlers from the old
    ''' control to the new one.
    ''' </summary>
    Friend WithEvents topcatGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents topcatPathLabel As System.Windows.Forms.Label
    Friend WithEvents topcatPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents topcatStatusLabel As System.Windows.Forms.Label
    Friend WithEvents topcatAircraftLabel As System.Windows.Forms.Label
    Friend WithEvents topcatAircraftComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents acarsTabPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A TabPage appears only after it is added to a TabControl's TabPages collection; declaring
    ''' the fields sets up no parent and child link between them.
    ''' </summary>
    Friend WithEvents dlmTabControl As System.Windows.Forms.TabControl
    Friend WithEvents acarsSystemTabPage As System.Windows.Forms.TabPage
    Friend WithEvents acarsVhfGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents vhfDelayLabel As System.Windows.Forms.Label
    Friend WithEvents vhfDelayComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents defaultComLabel As System.Windows.Forms.Label
    Friend WithEvents defaultComComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents satcomEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents hfEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents vhf3EnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents applyDelayCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A GroupBox field only holds a reference; the controls it frames show inside it only once
    ''' they are added to its Controls collection.
    ''' </summary>
    Friend WithEvents iataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents iataTextBox As System.Windows.Forms.TextBox
    Friend WithEvents iataLabel As System.Windows.Forms.Label
    Friend WithEvents icaoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents icaoLabel As System.Windows.Forms.Label
    Friend WithEvents companyNameLabel As System.Windows.Forms.Label
    Friend WithEvents companyNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents acarsSourcesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents vatsimTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ivaoInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ivaoInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents vatsimOptionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents vpilotPluginCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents vatsimClientEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents vatsimGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents vatsimInfoLabel As System.Windows.Forms.Label
    Friend WithEvents vatsimInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ivapEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents customServerGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents customServerEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents acarsMessagesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents sendOptionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents sendFuelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents sendEtaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents sendProgressCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ComboBox reports SelectedIndex as -1 when nothing is chosen, so code that reads these
    ''' selections has to allow for that case.
    ''' </summary>
    Friend WithEvents vatsimClientComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents vatsimClientLabel As System.Windows.Forms.Label
    Friend WithEvents topcatWeightUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents weatherTabPage As System.Windows.Forms.TabPage
    Friend WithEvents dlmProgramFolderLabel As System.Windows.Forms.Label
    Friend WithEvents weatherProgramFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents tafSourceLabel As System.Windows.Forms.Label
    Friend WithEvents tafSourceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents weatherSourceComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents metarSourceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents metarSourceLabel As System.Windows.Forms.Label
    Friend WithEvents weatherLabel As System.Windows.Forms.Label
    Friend WithEvents flightPlanGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents rteFplComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents customAcarsServerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents customServerLabel As System.Windows.Forms.Label
    Friend WithEvents todClDcLabel As System.Windows.Forms.Label
    Friend WithEvents wbLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' All these fields stay Nothing until the controls are constructed, so code that touches them
    ''' earlier would raise a NullReferenceException.
    ''' </summary>
    Friend WithEvents todClDcComboBox As System.Windows.Forms.ComboBox

End Class
End Namespace
