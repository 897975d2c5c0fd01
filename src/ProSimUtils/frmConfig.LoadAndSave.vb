' Drives the configuration form: on load it removes the tabs of disabled modules, fills the
' drop-down lists, then copies stored config values into every control whose Tag names a setting,
' walking each remaining tab page recursively. Once values are loaded it records a six-character
' string of module checkbox states. On save, after the save-and-reload call, it rebuilds that
' string and, if it differs, reinstalls the ACARS index before restarting the application.
' Checkbox handlers keep dependent controls enabled or visible in step. Option Compare Text makes
' this file's = and <> string comparisons case-insensitive.
Option Compare Text

Namespace ProSimUtils
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>All done, close up shop.</summary>
    Private Sub OnCancelClicked(sender As System.Object, e As System.EventArgs) Handles btn_config_Cancel.Click
        ' Closes without writing anything, so edits made on the form are discarded.
        Me.Close()
    End Sub

    ''' <summary>Save the config options to the XML file and re-load</summary>
    Private Sub OnSaveClicked(sender As System.Object, e As System.EventArgs) Handles btn_config_OK.Click
        Try
            ' Rejects the custom server only when the lower-cased text contains both the default
            ' host fragment and the script name; either fragment alone is allowed. Exiting here
            ' happens before anything is saved.
            If txtConfigACARSCustomACARSServer.Text.ToLower.Contains("acars-relay.example") And txtConfigACARSCustomACARSServer.Text.ToLower.Contains("send_message.php") Then
                MsgBox("Custom address cannot be the same as the default!", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' Saving comes first, so the config is written even when the module check below leads
            ' to an ACARS reinstall.
            SaveAndReloadConfig()

            'If module selections change then rebuild ACARS index
            If _loadedModuleState <> BuildModuleFlags() Then
                MsgBox("ACARS rebuild required", MsgBoxStyle.Information)
                ' Runs to completion before the restart below, so the new instance starts with the
                ' rebuilt index.
                Acars.AcarsInstaller.InstallAcars()
            End If

            ' The flag is set before Application.Restart, which closes this instance and starts a
            ' new one.
            mySYS.restart = True
            Application.Restart()

        Catch ex As Exception
            ' Any failure in the save, the reinstall or the restart lands here, so the restart is
            ' skipped and the user is told to check the log.
            Call handleException(ex, _logSource, "SaveConfig")
            MsgBox("ERROR SAVING CONFIG FILE! Check Log")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one character per module checkbox, in a fixed order: Hoppie, IVAO, TOPCAT, VATSIM,
    ''' CPDLC, SATCOM1. For example, Hoppie on, TOPCAT on, SATCOM1 on and the rest off give
    ''' "101001". The order must stay the same between the load snapshot and the save check, or the
    ''' comparison is meaningless.
    ''' </summary>
    Private Function BuildModuleFlags() As String
        Try
            Dim configSaveCheckCode As String = ""
            configSaveCheckCode = configSaveCheckCode & If(chk_config_enable_hoppie.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(chkConfigIVAOEnabled.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(chkConfigSystemTOPCATEnabled.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(chkConfigVATSIMEnabled.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(chkConfigCPDLCEnabled.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(chkConfigACARSEnableSATCOM1.Checked, "1", "0")


            Return configSaveCheckCode


        Catch ex As Exception
            mySYS.log.addlog("checkModules" & vbCrLf & ex.ToString, clsLog.Level.FATAL, _logSource)
            ' An empty result differs from any six-character snapshot, so a failure here makes the
            ' save path request an ACARS rebuild.
            Return ""

        End Try
    End Function

    ''' <summary>Loads the configuration values into the tagged controls</summary>
    Private Sub LoadControlValues(ByVal sTagText As String, ByRef oControl As Control)
        ' The key is the tab's prefix plus the control's Tag: a tab tagged "ACARS" holding a box
        ' tagged "Printer" gives "ACARS.Printer". The same prefix is passed down through nested
        ' panels and group boxes, so containers add nothing to the key.
        Dim sConfigElement As String = ""

        ' Every child is visited whether or not it has a tag. Untagged controls are skipped
        ' because a Nothing Tag compares equal to "". Tagged controls of other types match a key
        ' but are not assigned.
        For Each oc As Control In oControl.Controls

            '------------------------------------------------------------------------------------------------------------------------
            'we have a config tag
            '------------------------------------------------------------------------------------------------------------------------
            If oc.Tag <> "" Then

                'create config item name
                sConfigElement = sTagText & "." & oc.Tag

                ' A missing key only logs a warning and leaves the control showing its designer
                ' value.
                If mySYS.config.configurationElements.ContainsKey(sConfigElement) Then
                    If TypeOf oc Is TextBox Then
                        CType(oc, TextBox).Text = mySYS.config.hx(sConfigElement)
                    End If
                    If TypeOf oc Is CheckBox Then
                        ' Relies on VB's implicit conversion of the stored value to Boolean.
                        CType(oc, CheckBox).Checked = mySYS.config.hx(sConfigElement)
                    End If
                    If TypeOf oc Is ComboBox Then
                        CType(oc, ComboBox).Text = mySYS.config.hx(sConfigElement)
                    End If
                    If TypeOf oc Is NumericUpDown Then
                        CType(oc, NumericUpDown).Text = mySYS.config.hx(sConfigElement)
                    End If
                Else
                    mySYS.log.addlog("Config element " & sConfigElement & " not found in configuration dictionary.", clsLog.Level.WARN, _logSource)
                End If

            End If
            '------------------------------------------------------------------------------------------------------------------------
            '------------------------------------------------------------------------------------------------------------------------

            ' Iterate into a child control that has own children.
            If oc.HasChildren Then LoadControlValues(sTagText, oc)
        Next
    End Sub


    ''' <summary>Open the config screen and load details from config file</summary>
    Private Sub OnFormLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Steps are ordered: tabs are removed and lists filled before the tab loop, because only
        ' pages still in TabConfig get values loaded, and a combo's list must exist for an
        ' assigned Text to match an item.
        Try
            'clean up
            TabConfig.TabPages.Remove(TabConfigWB)

            'set tooltips
            With MainToolTip
                .SetToolTip(chk_config_enable_hoppie, "Check to enable Hoppie Module")
                .SetToolTip(chk_config_enable_acars_server, "Check to enable ACARS server")
                .SetToolTip(chkConfigIVAOEnabled, "Check to enable IVAP Module")
                .SetToolTip(chkConfigSystemTOPCATEnabled, "Check to enable TOPCAT Module")
                .SetToolTip(chk_config_prosim_sync_doors, "Sync Prosim doors with FS doors")
            End With

            'load logging levels
            cbo_config_main_loglevel.DataSource = mySYS.config.configurationElements("General.LogLevel").valueList

            'load IP listener options
            mySYS.WWWServer.myIPs.Add("127.0.0.1")
            ' Bound before values are loaded so the stored listener address can be matched against
            ' the list.
            cboConfigServerIPAddress.DataSource = mySYS.WWWServer.myIPs

            'setup some of the drop down and check boxes... 
            PopulateNetworkLists()
            UpdateSourceOptions()
            LoadPrinters()
            UpdateSectionState()

            'populate data communications medium
            For Each comMedium As String In mySYS.config.ACARS.dataComList
                cboConfigACARSDefaultCom.Items.Add(comMedium)
            Next

            'enable PHP URL
            If mySYS.config.hx("ACARS.SendToCustomServer") Then
                txtConfigACARSCustomACARSServer.Enabled = True
            Else
                txtConfigACARSCustomACARSServer.Enabled = False
            End If

            'disable/remove HOPPIE tab
            If Not mySYS.config.hx("General.HOPPIEEnabled") Then
                TabConfig.TabPages.Remove(TabConfigHoppie)
            End If

            'disable IVAP Airport selection tickboxes if IVAP not selected
            If chkConfigHoppieAcceptPosReq.Checked = False Then
                chkConfigHoppiePosReqAutoResp.Checked = False
                chkConfigHoppiePosReqAutoResp.Enabled = False
            End If

            'disable/remove IVAO tab
            If Not mySYS.config.hx("General.IVAOEnabled") Then
                TabConfig.TabPages.Remove(TabConfigIVAP)
            End If

            'enable IVAP TAB
            If mySYS.config.hx("IVAO.IVAPEnabled") Then
                TabConfigIVAP.Enabled = True
            Else
                TabConfigIVAP.Enabled = False
            End If

            'disable/remove VATSIM tab
            If Not mySYS.config.hx("General.VATSIMEnabled") Then
                TabConfig.TabPages.Remove(tabConfigVATSIM)
            End If

            'enable TOPCAT
            cboConfigVatsimClientName.Visible = chkConfigVatsimClientEnabled.Checked

            'disable/remove TOPCAT and PFPX tab
            TabConfig.TabPages.Remove(TabConfigACARSserver)

            If Not mySYS.config.hx("General.TOPCATEnabled") Then
                TabConfig.TabPages.Remove(tabConfigTOPCAT)
            End If

            ' CheckTopcatVersion fills the aircraft combo, so it must run before FindString
            ' searches it.
            If mySYS.config.hx("General.TOPCATEnabled") Then
                'get topcat path
                mySYS.TOPCAT.GetPath()
                Dim curTPath As String = mySYS.TOPCAT.Info.path

                'set topcat path textbox
                txtConfigTOPCATPath.Text = curTPath

                'check topcat ver
                CheckTopcatVersion(curTPath)

                'set unit
                cboConfigTOPCATWeightUnits.Text = mySYS.config.hx("TOPCAT.WeightUnits")

                'lb File Format == \n*type*
                If mySYS.config.hx("TOPCAT.AircraftID") <> -1 Then
                    ' FindString matches the first item that starts with the given text,
                    ' case-insensitively, and returns -1 when none does, which clears the
                    ' selection.
                    Dim sType As String = vbLf & mySYS.config.hx("TOPCAT.AircraftID")
                    Dim idxType As Integer = cboConfigTOPCATAircraftType.FindString(sType)
                    cboConfigTOPCATAircraftType.SelectedIndex = idxType

                End If
            End If

            If Not mySYS.config.hx("General.PFPXEnabled") Then
                TabConfig.TabPages.Remove(tabConfigPFPX)
            End If

            If Not mySYS.config.hx("General.VAEnabled") Then
                TabConfig.TabPages.Remove(tabConfigVA)
            End If


            If Not mySYS.config.hx("General.CPDLCEnabled") Then
                TabConfig.TabPages.Remove(tabConfigCPDLC)
            End If

            'get config data for each tab
            Dim tbPage As TabPage
            ' Each page's Tag is the section prefix for the setting keys of the controls on that
            ' page.
            For Each tbPage In TabConfig.TabPages
                LoadControlValues(tbPage.Tag, tbPage)
            Next tbPage

            'set the aircraft type... this is a bit of a faff. cbo works index from '0'... 0 doesn't exist in ACFT.XML file 
            'and so we have to work from a negative, we'll force it to '-1' if -1 or ""
            cboConfigTOPCATAircraftType.SelectedIndex = If(TextBox2.Text = "", -1, TextBox2.Text)

            'set last save code
            _loadedModuleState = BuildModuleFlags()

        Catch ex As Exception
            mySYS.log.addlog("Cannot load config! " & vbCrLf & ex.ToString, clsLog.Level.FATAL, _logSource)
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>Load the connected printers into the config screen</summary>
    Private Sub LoadPrinters()

        'get the printers attached to this system and add them
        Dim sDummy As String
        ' InstalledPrinters holds printer names as strings, appended in the order the system
        ' reports them.
        For cnt As Integer = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            sDummy = Printing.PrinterSettings.InstalledPrinters.Item(cnt)
            cboConfigACARSPrinter.Items.Add(sDummy)
        Next cnt

    End Sub

    Private Sub chk_config_enable_hoppie_CheckedChanged(sender As Object, e As EventArgs) Handles chk_config_enable_hoppie.CheckedChanged
        ' The Hoppie options group is usable only while the module is ticked.
        If chk_config_enable_hoppie.Checked Then
            config_hoppie.Enabled = True
        Else
            config_hoppie.Enabled = False
        End If
    End Sub

    Private Sub chkConfigHoppieAcceptPosReq_CheckedChanged(sender As Object, e As EventArgs) Handles chkConfigHoppieAcceptPosReq.CheckedChanged
        ' Auto-respond cannot stay on without accepting position requests, so unticking accept
        ' also clears and locks auto-respond.
        If chkConfigHoppieAcceptPosReq.Checked = False Then
            chkConfigHoppiePosReqAutoResp.Checked = False
        End If
        chkConfigHoppiePosReqAutoResp.Enabled = chkConfigHoppieAcceptPosReq.Checked
    End Sub


    ''' <summary>Open a dialog box for the user to select the ProSim737 folder</summary>
    Private Sub btn_config_prosimFolder_Click(sender As Object, e As EventArgs) Handles btn_config_prosimFolder.Click
        ' A cancelled dialog leaves the folder text unchanged.
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then txt_config_prosimFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>Check which TOPCAT version is installed and warn if it's not the correct version</summary>
    Private Sub CheckTopcatVersion(ByVal sPath As String)
        ' Three outcomes: no file gives a red status and a disabled options group; a file with an
        ' unaccepted version gives a yellow warning; an accepted version gives green, enables the
        ' options and fills the aircraft list.
        Try

            'set the topcat version
            If IO.File.Exists(sPath) Then
                ' curVersion must be set before checkVersion runs, and validVersion is read only
                ' after it.
                mySYS.TOPCAT.Info.curVersion = mySYS.TOPCAT.GetTOPCATFileVersion(sPath)

                'get topcat ver val status
                mySYS.TOPCAT.Info.checkVersion()

                'notify user
                If mySYS.TOPCAT.Info.validVersion Then
                    lblConfigTOPCATStatus.Text = "TOPCAT Version " & mySYS.TOPCAT.Info.curVersion & " found!"
                    lblConfigTOPCATStatus.BackColor = Color.Green
                    lblConfigTOPCATStatus.ForeColor = Color.White

                    'enable gross weights
                    grpConfigTOPCATOptions.Enabled = True

                    Dim listDispStr As String = ""
                    ' Each entry is tab-separated with at least four fields: "A<tab>B<tab>C<tab>D"
                    ' becomes "A -> B (C D)". An entry with fewer fields throws, the catch below
                    ' logs it, and the list keeps only the entries added so far.
                    For Each aircraftLB As String In mySYS.TOPCAT.GetAircraftList
                        listDispStr = aircraftLB.Split(vbTab)(0)
                        listDispStr = listDispStr & " -> " & aircraftLB.Split(vbTab)(1)
                        listDispStr = listDispStr & " (" & aircraftLB.Split(vbTab)(2)
                        listDispStr = listDispStr & " " & aircraftLB.Split(vbTab)(3)
                        listDispStr = listDispStr & ")"
                        cboConfigTOPCATAircraftType.Items.Add(listDispStr)
                    Next
                    ' Preselects the first aircraft; form load may later replace this choice.
                    If cboConfigTOPCATAircraftType.Items.Count > 0 Then cboConfigTOPCATAircraftType.SelectedIndex = 0

                Else
                    lblConfigTOPCATStatus.Text = "Warning. TOPCAT version " & mySYS.TOPCAT.Info.curVersion & " found! You must have TOPCAT version " & mySYS.TOPCAT.Info.reqVersion & "!"
                    lblConfigTOPCATStatus.BackColor = Color.Yellow
                    lblConfigTOPCATStatus.ForeColor = Color.Black

                    'disable gross weights
                    grpConfigTOPCATOptions.Enabled = False

                End If

            Else
                lblConfigTOPCATStatus.Text = "TOPCAT.EXE not found"
                lblConfigTOPCATStatus.BackColor = Color.Red
                lblConfigTOPCATStatus.ForeColor = Color.White

                'disable gross weights
                grpConfigTOPCATOptions.Enabled = False

            End If

        Catch ex As Exception
            handleException(ex, _logSource, "CheckTOPCAT")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the URL box editable only while the custom server is ticked.
    ''' </summary>
    Private Sub OnCustomServerCheckedChanged(sender As Object, e As EventArgs) Handles chkConfigACARSCustomServerEnabled.CheckedChanged
        If chkConfigACARSCustomServerEnabled.Checked = True Then
            txtConfigACARSCustomACARSServer.Enabled = True
        Else
            txtConfigACARSCustomACARSServer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The client name list shows only while the client box is ticked, and the vPilot plugin box is
    ''' always set to the opposite state, so ticking one clears the other.
    ''' </summary>
    Private Sub chkConfigVatsimClientEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkConfigVatsimClientEnabled.CheckedChanged
        cboConfigVatsimClientName.Visible = chkConfigVatsimClientEnabled.Checked

        chkConfigVATSIMvPilotPlugin.Checked = Not chkConfigVatsimClientEnabled.Checked
    End Sub

    Private Sub btnConfigPFPXDataFolderBrowse_Click(sender As Object, e As EventArgs) Handles btnConfigPFPXDataFolderBrowse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then txtConfigPFPXDataFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on SelectedIndexChanged, so the dependent fields follow every
    ''' change of weather source.
    ''' </summary>
    Private Sub cbo_ACARS_Weather_Client_Source_Click(sender As Object, e As EventArgs) Handles cboConfigACARSWeatherSource.SelectedIndexChanged
        UpdateSourceOptions()
    End Sub

    ''' <summary>
    ''' Lower-casing makes the match independent of how the item is cased. "online" enables the TAF
    ''' and METAR source fields; "activesky" enables only the program folder and adds tooltips
    ''' naming the snapshot file; any other text, including empty, disables all three.
    ''' </summary>
    Private Sub UpdateSourceOptions()
        Dim activeSystem As String
        activeSystem = cboConfigACARSWeatherSource.Text.ToLower
        If activeSystem = "online" Then
            txtConfigACARSTAFSource.Enabled = True
            txtConfigACARSMETARSource.Enabled = True
            txtConfigACARSWeatherProgramFolder.Enabled = False

            ' The label is reset here so switching away from Active Sky removes its specific
            ' caption.
            lblConfigDLMProgramFolder.Text = "Program Folder"

            MainToolTip.SetToolTip(lblConfigDLMProgramFolder, "")
            MainToolTip.SetToolTip(txtConfigACARSWeatherProgramFolder, "")

        ElseIf activeSystem = "activesky" Then
            txtConfigACARSTAFSource.Enabled = False
            txtConfigACARSMETARSource.Enabled = False
            txtConfigACARSWeatherProgramFolder.Enabled = True

            lblConfigDLMProgramFolder.Text = "Active Sky folder"

            MainToolTip.SetToolTip(lblConfigDLMProgramFolder, "Set the location for the file: current_wx_snapshot.txt")
            MainToolTip.SetToolTip(txtConfigACARSWeatherProgramFolder, "Set the location for the file: current_wx_snapshot.txt")
        Else
            txtConfigACARSTAFSource.Enabled = False
            txtConfigACARSMETARSource.Enabled = False
            txtConfigACARSWeatherProgramFolder.Enabled = False

            lblConfigDLMProgramFolder.Text = "Program Folder"

            MainToolTip.SetToolTip(lblConfigDLMProgramFolder, "")
            MainToolTip.SetToolTip(txtConfigACARSWeatherProgramFolder, "")

        End If
    End Sub
End Class
End Namespace
