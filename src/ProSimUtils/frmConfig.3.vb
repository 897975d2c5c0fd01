Option Compare Text

Namespace ProSimUtils
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>All done, close up shop.</summary>
    Private Sub OnCancelClicked(sender As System.Object, e As System.EventArgs) Handles FirstButton.Click
        Me.Close()
    End Sub

    ''' <summary>Save the config options to the XML file and re-load</summary>
    Private Sub OnSaveClicked(sender As System.Object, e As System.EventArgs) Handles SecondButton.Click
        Try
            If FontSizeBox.Text.ToLower.Contains("acars-relay.example") And FontSizeBox.Text.ToLower.Contains("send_message.php") Then
                MsgBox("Custom address cannot be the same as the default!", MsgBoxStyle.Information)
                Exit Sub
            End If

            SaveAndReloadConfig()

            'If module selections change then rebuild ACARS index
            If _loadedModuleState <> BuildModuleFlags() Then
                MsgBox("ACARS rebuild required", MsgBoxStyle.Information)
                Acars.AcarsInstaller.InstallAcars()
            End If

            mySYS.restart = True
            Application.Restart()

        Catch ex As Exception
            Call handleException(ex, _logSource, "SaveConfig")
            MsgBox("ERROR SAVING CONFIG FILE! Check Log")
        End Try
    End Sub

    Private Function BuildModuleFlags() As String
        Try
            Dim configSaveCheckCode As String = ""
            configSaveCheckCode = configSaveCheckCode & If(FirstCheckBox.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(SecondCheckBox.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(SeventhCheckBox.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(SixthCheckBox.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(FourthCheckBox.Checked, "1", "0")
            configSaveCheckCode = configSaveCheckCode & If(EnableLoggingCheck.Checked, "1", "0")


            Return configSaveCheckCode


        Catch ex As Exception
            mySYS.log.addlog("checkModules" & vbCrLf & ex.ToString, clsLog.Level.FATAL, _logSource)
            Return ""

        End Try
    End Function

    ''' <summary>Loads the configuration values into the tagged controls</summary>
    Private Sub LoadControlValues(ByVal sTagText As String, ByRef oControl As Control)
        Dim sConfigElement As String = ""

        For Each oc As Control In oControl.Controls

            '------------------------------------------------------------------------------------------------------------------------
            'we have a config tag
            '------------------------------------------------------------------------------------------------------------------------
            If oc.Tag <> "" Then

                'create config item name
                sConfigElement = sTagText & "." & oc.Tag

                If mySYS.config.configurationElements.ContainsKey(sConfigElement) Then
                    If TypeOf oc Is TextBox Then
                        CType(oc, TextBox).Text = mySYS.config.hx(sConfigElement)
                    End If
                    If TypeOf oc Is CheckBox Then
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
        Try
            'clean up
            MainTabControl.TabPages.Remove(WbTab)

            'set tooltips
            With MainToolTip
                .SetToolTip(FirstCheckBox, "Check to enable Hoppie Module")
                .SetToolTip(ThirdCheckBox, "Check to enable ACARS server")
                .SetToolTip(SecondCheckBox, "Check to enable IVAP Module")
                .SetToolTip(SeventhCheckBox, "Check to enable TOPCAT Module")
                .SetToolTip(NinthCheckBox, "Sync Prosim doors with FS doors")
            End With

            'load logging levels
            SecondComboBox.DataSource = mySYS.config.configurationElements("General.LogLevel").valueList

            'load IP listener options
            mySYS.WWWServer.myIPs.Add("127.0.0.1")
            ComboBox31.DataSource = mySYS.WWWServer.myIPs

            'setup some of the drop down and check boxes... 
            PopulateNetworkLists()
            UpdateSourceOptions()
            LoadPrinters()
            UpdateSectionState()

            'populate data communications medium
            For Each comMedium As String In mySYS.config.ACARS.dataComList
                ScaleSelector.Items.Add(comMedium)
            Next

            'enable PHP URL
            If mySYS.config.hx("ACARS.SendToCustomServer") Then
                FontSizeBox.Enabled = True
            Else
                FontSizeBox.Enabled = False
            End If

            'disable/remove HOPPIE tab
            If Not mySYS.config.hx("General.HOPPIEEnabled") Then
                MainTabControl.TabPages.Remove(FourthTabPage)
            End If

            'disable IVAP Airport selection tickboxes if IVAP not selected
            If EleventhCheckBox.Checked = False Then
                TwelfthCheckBox.Checked = False
                TwelfthCheckBox.Enabled = False
            End If

            'disable/remove IVAO tab
            If Not mySYS.config.hx("General.IVAOEnabled") Then
                MainTabControl.TabPages.Remove(ThirdTabPage)
            End If

            'enable IVAP TAB
            If mySYS.config.hx("IVAO.IVAPEnabled") Then
                ThirdTabPage.Enabled = True
            Else
                ThirdTabPage.Enabled = False
            End If

            'disable/remove VATSIM tab
            If Not mySYS.config.hx("General.VATSIMEnabled") Then
                MainTabControl.TabPages.Remove(ViewTab)
            End If

            'enable TOPCAT
            ZoomLevelSelector.Visible = ShowLegendCheck.Checked

            'disable/remove TOPCAT and PFPX tab
            MainTabControl.TabPages.Remove(SixthTabPage)

            If Not mySYS.config.hx("General.TOPCATEnabled") Then
                MainTabControl.TabPages.Remove(SeventhTabPage)
            End If

            If mySYS.config.hx("General.TOPCATEnabled") Then
                'get topcat path
                mySYS.TOPCAT.GetPath()
                Dim curTPath As String = mySYS.TOPCAT.Info.path

                'set topcat path textbox
                SettingsInput.Text = curTPath

                'check topcat ver
                CheckTopcatVersion(curTPath)

                'set unit
                ThemeSelector.Text = mySYS.config.hx("TOPCAT.WeightUnits")

                'lb File Format == \n*type*
                If mySYS.config.hx("TOPCAT.AircraftID") <> -1 Then
                    Dim sType As String = vbLf & mySYS.config.hx("TOPCAT.AircraftID")
                    Dim idxType As Integer = ProfileSelector.FindString(sType)
                    ProfileSelector.SelectedIndex = idxType

                End If
            End If

            If Not mySYS.config.hx("General.PFPXEnabled") Then
                MainTabControl.TabPages.Remove(TabPage54)
            End If

            If Not mySYS.config.hx("General.VAEnabled") Then
                MainTabControl.TabPages.Remove(FifthTabPage)
            End If


            If Not mySYS.config.hx("General.CPDLCEnabled") Then
                MainTabControl.TabPages.Remove(CpdlcTab)
            End If

            'get config data for each tab
            Dim tbPage As TabPage
            For Each tbPage In MainTabControl.TabPages
                LoadControlValues(tbPage.Tag, tbPage)
            Next tbPage

            'set the aircraft type... this is a bit of a faff. cbo works index from '0'... 0 doesn't exist in ACFT.XML file 
            'and so we have to work from a negative, we'll force it to '-1' if -1 or ""
            ProfileSelector.SelectedIndex = If(SecondTextBox.Text = "", -1, SecondTextBox.Text)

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
        For cnt As Integer = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            sDummy = Printing.PrinterSettings.InstalledPrinters.Item(cnt)
            ComboBox38.Items.Add(sDummy)
        Next cnt

    End Sub

    Private Sub OnCpdlcCheckedChanged(sender As Object, e As EventArgs) Handles FirstCheckBox.CheckedChanged
        If FirstCheckBox.Checked Then
            SixthGroupBox.Enabled = True
        Else
            SixthGroupBox.Enabled = False
        End If
    End Sub

    Private Sub OnDependentCheckedChanged(sender As Object, e As EventArgs) Handles EleventhCheckBox.CheckedChanged
        If EleventhCheckBox.Checked = False Then
            TwelfthCheckBox.Checked = False
        End If
        TwelfthCheckBox.Enabled = EleventhCheckBox.Checked
    End Sub


    ''' <summary>Open a dialog box for the user to select the location of the TOPCAT file</summary>
    Private Sub OnBrowseClicked(sender As Object, e As EventArgs) Handles ThirdButton.Click
        If FolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then FirstTextBox2.Text = FolderBrowser.SelectedPath
    End Sub

    ''' <summary>Check which TOPCAT version is installed and warn if it's not the correct version</summary>
    Private Sub CheckTopcatVersion(ByVal sPath As String)
        Try

            'set the topcat version
            If IO.File.Exists(sPath) Then
                mySYS.TOPCAT.Info.curVersion = mySYS.TOPCAT.GetTOPCATFileVersion(sPath)

                'get topcat ver val status
                mySYS.TOPCAT.Info.checkVersion()

                'notify user
                If mySYS.TOPCAT.Info.validVersion Then
                    SettingsInputLabel.Text = "TOPCAT Version " & mySYS.TOPCAT.Info.curVersion & " found!"
                    SettingsInputLabel.BackColor = Color.Green
                    SettingsInputLabel.ForeColor = Color.White

                    'enable gross weights
                    GroupBox12.Enabled = True

                    Dim listDispStr As String = ""
                    For Each aircraftLB As String In mySYS.TOPCAT.GetAircraftList
                        listDispStr = aircraftLB.Split(vbTab)(0)
                        listDispStr = listDispStr & " -> " & aircraftLB.Split(vbTab)(1)
                        listDispStr = listDispStr & " (" & aircraftLB.Split(vbTab)(2)
                        listDispStr = listDispStr & " " & aircraftLB.Split(vbTab)(3)
                        listDispStr = listDispStr & ")"
                        ProfileSelector.Items.Add(listDispStr)
                    Next
                    If ProfileSelector.Items.Count > 0 Then ProfileSelector.SelectedIndex = 0

                Else
                    SettingsInputLabel.Text = "Warning. TOPCAT version " & mySYS.TOPCAT.Info.curVersion & " found! You must have TOPCAT version " & mySYS.TOPCAT.Info.reqVersion & "!"
                    SettingsInputLabel.BackColor = Color.Yellow
                    SettingsInputLabel.ForeColor = Color.Black

                    'disable gross weights
                    GroupBox12.Enabled = False

                End If

            Else
                SettingsInputLabel.Text = "TOPCAT.EXE not found"
                SettingsInputLabel.BackColor = Color.Red
                SettingsInputLabel.ForeColor = Color.White

                'disable gross weights
                GroupBox12.Enabled = False

            End If

        Catch ex As Exception
            handleException(ex, _logSource, "CheckTOPCAT")
        End Try
    End Sub

    Private Sub OnCustomServerCheckedChanged(sender As Object, e As EventArgs) Handles ZoomToFitCheck.CheckedChanged
        If ZoomToFitCheck.Checked = True Then
            FontSizeBox.Enabled = True
        Else
            FontSizeBox.Enabled = False
        End If
    End Sub

    Private Sub OnSyncVisibilityChanged(sender As Object, e As EventArgs) Handles ShowLegendCheck.CheckedChanged
        ZoomLevelSelector.Visible = ShowLegendCheck.Checked

        ShowGridCheck.Checked = Not ShowLegendCheck.Checked
    End Sub

    Private Sub OnTopcatBrowseClicked(sender As Object, e As EventArgs) Handles Button61.Click
        If FolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then TextBox63.Text = FolderBrowser.SelectedPath
    End Sub

    Private Sub cbo_ACARS_Weather_Client_Source_Click(sender As Object, e As EventArgs) Handles LanguageSelector.SelectedIndexChanged
        UpdateSourceOptions()
    End Sub

    Private Sub UpdateSourceOptions()
        Dim activeSystem As String
        activeSystem = LanguageSelector.Text.ToLower
        If activeSystem = "online" Then
            ThemeColorBox.Enabled = True
            LanguageCodeBox.Enabled = True
            ThemeNameBox.Enabled = False

            ThemeLabel.Text = "Program Folder"

            MainToolTip.SetToolTip(ThemeLabel, "")
            MainToolTip.SetToolTip(ThemeNameBox, "")

        ElseIf activeSystem = "activesky" Then
            ThemeColorBox.Enabled = False
            LanguageCodeBox.Enabled = False
            ThemeNameBox.Enabled = True

            ThemeLabel.Text = "Active Sky folder"

            MainToolTip.SetToolTip(ThemeLabel, "Set the location for the file: current_wx_snapshot.txt")
            MainToolTip.SetToolTip(ThemeNameBox, "Set the location for the file: current_wx_snapshot.txt")
        Else
            ThemeColorBox.Enabled = False
            LanguageCodeBox.Enabled = False
            ThemeNameBox.Enabled = False

            ThemeLabel.Text = "Program Folder"

            MainToolTip.SetToolTip(ThemeLabel, "")
            MainToolTip.SetToolTip(ThemeNameBox, "")

        End If
    End Sub
End Class
End Namespace
