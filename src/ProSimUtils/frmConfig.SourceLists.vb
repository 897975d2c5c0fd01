' Fills the configuration form's source combo boxes from feature flags read through
' mySYS.config.hx, and wires checkbox handlers that enable, hide or toggle dependent controls.
' PopulateNetworkLists builds a fresh ArrayList per combo and binds it as the DataSource, so a
' combo offers only its fixed entries plus the sources whose flag is set. The font button seeds a
' FontDialog from the stored ACARS font settings and copies the user's choice back into text
' boxes. SaveAndReloadConfig pushes form values into the config dictionary, saves, then reloads,
' in that order. Option Compare Text makes string comparisons here case-insensitive.
Option Compare Text
Imports System.IO
Imports ProSim
Imports FSUIPC

Namespace ProSimUtils
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    'INITIALIZE COMBOS WITH ACCEPTED VALUES
    Private Sub PopulateNetworkLists()
        cboConfigACARSWeatherSource.Items.Clear()

        'SET AVAILABLE STATUS COMBOS WITH OPTIONS BASED ON SYSTEM CONFIGURATION IN .INI FILE
        Dim atcs As ArrayList
        Dim atcs2, acars2, msgcons2, msgcons As ArrayList

        'define available sources based on configuration
        atcs = New ArrayList
        atcs.Add("Online")
        atcs.Add("ActiveSky")
        ' Networks are appended after the two fixed entries, so with only VATSIM enabled the list
        ' is Online, ActiveSky, VATSIM.
        If mySYS.config.hx("General.IVAOEnabled") Then atcs.Add("IVAO")
        If mySYS.config.hx("General.VATSIMEnabled") Then atcs.Add("VATSIM")
        cboConfigACARSWeatherSource.DataSource = atcs

        'ACARS MODULE USERS
        acars2 = New ArrayList
        ' This list has no fixed entry, so with none of these four flags set the combo is bound to
        ' an empty list.
        If mySYS.config.hx("General.VAEnabled") Then acars2.Add("VA")
        If mySYS.config.hx("General.IVAOEnabled") Then acars2.Add("IVAO")
        If mySYS.config.hx("General.VATSIMEnabled") Then acars2.Add("VATSIM")
        If mySYS.config.hx("General.PFPXEnabled") Then acars2.Add("PFPX")
        cboConfigACARSSourceRTEFPL.DataSource = acars2

        atcs2 = New ArrayList
        If mySYS.config.hx("General.HOPPIEEnabled") Then atcs2.Add("HOPPIE")
        If mySYS.config.hx("General.PFPXEnabled") Then atcs2.Add("PFPX")
        cboConfigACARSSourceWB.DataSource = atcs2

        'cboWarningsMessageTarget
        msgcons2 = New ArrayList
        If mySYS.config.hx("General.HOPPIEEnabled") Then msgcons2.Add("HOPPIE")
        If mySYS.config.hx("General.TOPCATEnabled") Then msgcons2.Add("TOPCAT")
        cboConfigACARSSourceTODCLDC.DataSource = msgcons2

        ' Bound to the ATIS source combo below; WEATHER is always present and first.
        msgcons = New ArrayList
        'Initialize METAR Source combo
        msgcons.Add("WEATHER")
        If mySYS.config.hx("General.VATSIMEnabled") Then msgcons.Add("VATSIM")
        If mySYS.config.hx("General.IVAOEnabled") Then msgcons.Add("IVAO")
        cboConfigACARSSourceATIS.DataSource = msgcons

        Dim pll As ArrayList
        pll = New ArrayList
        pll.Add("SELF")
        If mySYS.config.hx("General.HOPPIEEnabled") Then pll.Add("HOPPIE")
        If mySYS.config.hx("General.VATSIMEnabled") Then pll.Add("VATSIM")
        If mySYS.config.hx("General.IVAOEnabled") Then pll.Add("IVAO")
        cboConfigACARSSourceCLD.DataSource = pll

        Dim acarsll As ArrayList
        acarsll = New ArrayList
        If mySYS.config.hx("General.HOPPIEEnabled") Then acarsll.Add("HOPPIE")
        ' The CPDLC list checks IVAO.IVAPEnabled and VATSIM.ClientEnabled rather than the General
        ' flags used above, so a network enabled under General can still be missing here.
        If mySYS.config.hx("IVAO.IVAPEnabled") Then acarsll.Add("IVAO")
        If mySYS.config.hx("VATSIM.ClientEnabled") Then acarsll.Add("VATSIM")
        cboConfigACARSSourcesCPDLC.DataSource = acarsll
    End Sub

    Private Sub chkConfigIVAOIVAPEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkConfigIVAOIVAPEnabled.CheckedChanged
        ' The IVAP text box is editable only while IVAP is enabled.
        txtConfigIVAPMTL.Enabled = chkConfigIVAOIVAPEnabled.Checked
    End Sub

    Private Sub chkConfigCPDLCEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkConfigCPDLCEnabled.CheckedChanged
        ' Both CPDLC settings follow the CPDLC checkbox.
        cboConfigACARSSourcesCPDLC.Enabled = chkConfigCPDLCEnabled.Checked
        cboConfigSystemCPDLCStyle.Enabled = chkConfigCPDLCEnabled.Checked
    End Sub

    Private Sub btnChangeACARSFont_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim style As System.Drawing.FontStyle
        Try
            ' Only the single-flag codes 1, 2, 4 and 8 map to a style; any other stored value,
            ' including a combination such as 3, opens the dialog as Regular.
            Select Case mySYS.config.hx("ACARS.FontStyle")
                Case 1
                    style = FontStyle.Bold
                Case 2
                    style = FontStyle.Italic
                Case 4
                    style = FontStyle.Underline
                Case 8
                    style = FontStyle.Strikeout
                Case Else
                    style = FontStyle.Regular
            End Select

            ' A missing or non-numeric stored size makes Convert.ToSingle throw, which lands in
            ' the Catch below.
            FontDialog1.Font = New System.Drawing.Font(mySYS.config.hx("ACARS.FontName").ToString(), Convert.ToSingle(mySYS.config.hx("ACARS.FontSize")), style)
            FontDialog1.ShowEffects = False
            FontDialog1.AllowScriptChange = False
            ' Any result other than Cancel is taken as acceptance.
            If (FontDialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel) Then
                txtConfigACARSPrinterFontName.Text = FontDialog1.Font.Name
                txtConfigACARSPrinterFontSize.Text = FontDialog1.Font.Size
                ' The FontStyle enum converts to its numeric value, so Bold is stored as 1,
                ' matching the codes read above; Bold plus Italic becomes 3, which reopens as
                ' Regular.
                txtConfigACARSPrinterFontStyle.Text = FontDialog1.Font.Style
            End If

        Catch ex As Exception
            MsgBox("Error opening font dialog!" & ex.ToString())
            ' The failure is both shown to the user and logged at FATAL level.
            mySYS.log.addlog("Could not open font dialog: " & ex.ToString(), clsLog.Level.FATAL, "SYSTEM")
        End Try
    End Sub

    Private Sub chkConfigACARSPrinterEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkConfigACARSPrinterEnabled.CheckedChanged
        UpdateSectionState()
    End Sub

    Private Sub UpdateSectionState()
        Dim enabled As Boolean = chkConfigACARSPrinterEnabled.Checked
        ' Unchecking printing hides the printer combo and disables the device, font and margin
        ' groups together.
        cboConfigACARSPrinter.Visible = enabled
        grpConfigPrinterDevice.Enabled = enabled
        grpConfigPrinterFont.Enabled = enabled
        grpConfigPrinterMargins.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Form values must reach the dictionary before saving, and the reload must follow the save so
    ''' program variables match what was written.
    ''' </summary>
    Private Sub SaveAndReloadConfig()
        'save current form status and object values
        mySYS.config.updateConfigurationDictionary(Me)

        'save changes
        mySYS.config.saveConfig()

        'reload config back to program variable
        mySYS.config.reloadConfig()
    End Sub

    ''' <summary>The tab control whose pages hold the tagged config controls</summary>
    Public Function GetMainTabControl() As TabControl
        Return TabConfig
    End Function

    Private Sub cboConfigTOPCATAircraftType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboConfigTOPCATAircraftType.SelectedIndexChanged
        ' Shows the raw selected index, which is -1 when nothing is selected.
        TextBox2.Text = cboConfigTOPCATAircraftType.SelectedIndex
    End Sub

    Private Sub chkConfigVATSIMvPilotPlugin_CheckedChanged(sender As Object, e As EventArgs) Handles chkConfigVATSIMvPilotPlugin.CheckedChanged
        ' Keeps the vPilot plugin and the VATSIM client checkbox opposite: checking one unchecks
        ' the other, and unchecking re-checks it.
        chkConfigVatsimClientEnabled.Checked = Not chkConfigVATSIMvPilotPlugin.Checked
    End Sub

End Class
End Namespace
