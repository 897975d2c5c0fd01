' Builds and refreshes the main window's status dashboard and runs its periodic polling.
' frmMain_Load calls DrawFrontEndStatus once to create a group box per module, each with an icon,
' a status label and a status picture kept in form fields, then starts the timers. Timer1Second
' then calls updateTimers and updateFrontEndStatus, which copy each module's Info.lblStatus and
' Info.status from the shared mySYS object into those fields. Slower timers drive sensors, OOOI,
' ETA, ADSC reports and client handle polling, and FormClosing shuts the services down. Option
' Compare Text makes every =, <> and Select Case string test in this file ignore case.
Option Compare Text

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports ProsimSdk
Imports System.Timers
Imports ProSimUtils.clsVATSIM.clsvPilot
Imports Newtonsoft.Json.Linq
Imports Acars

Namespace ProSimUtils
Partial Public Class frmMain

    ''' <summary>
    ''' Module tag passed to handleException and to the log calls in this form so entries can be
    ''' attributed to it; FormClosing writes the same tag as a literal.
    ''' </summary>
    Private thisModule As String = "SYSTEM"

    ''' <summary>
    ''' Creates every status group and lays them out in rows: row one is fixed, rows two to four
    ''' hold only the groups whose config flag is on. It must run before updateFrontEndStatus,
    ''' because it assigns the lblStatus and picStatus fields that the refresh reads. Groups whose
    ''' flag is off are still built but never added to the form, and calling it again would add a
    ''' second set of controls.
    ''' </summary>
    Public Sub DrawFrontEndStatus()
        Try
            'group dimensions
            Dim groupWidth As Integer = 200
            Dim groupHeigth As Integer = 100
            Dim groupSize As Size = New Size(groupWidth, groupHeigth)
            Dim groupMaxNumberInline As Integer = 4
            Dim networkGroupCount As Integer = 0
            Dim serviceGroupcount As Integer = 0
            Dim groupSeparator As Integer = 10
            ' Step between slots is the 200 px box plus the 10 px gap, so X advances 210 per group
            ' and Y 110 per row; with the 10 px left margin, slots sit at X = 10, 220, 430, 640
            ' and so on.
            Dim groupLocationX1 As Integer = groupSeparator + groupWidth
            Dim groupLocationY1 As Integer = groupSeparator + groupHeigth

            'Server Groups
            Dim groupLocationX_StartServer As Integer
            groupLocationX_StartServer = groupSeparator
            ' Y of the current row: the first row starts at 30 (20 plus the separator), and each
            ' later row adds groupLocationY1, giving 140, 250 and 360.
            Dim groupLocationY_LikeServer As Integer

            '1st line

            'Server Status
            groupLocationY_LikeServer = 20 + groupSeparator
            Dim groupServer As New GroupBox
            groupServer.Name = "SERVERGroup"
            groupServer.Size = groupSize
            groupServer.Text = "SERVER"
            ' The picture name becomes the control's Name, which is the key code can later use to
            ' fetch a picture from its group's Controls collection.
            groupServer.Controls.Add(DrawPicture("picSERVER", ResourceStrings.ProSimUtilsIcon.ToBitmap))
            lblStatusServer = DrawLabel("SERVER")
            groupServer.Controls.Add(lblStatusServer)
            picStatusServer = DrawControlPicture()
            groupServer.Controls.Add(picStatusServer)

            'Prosim status
            Dim groupProsim As New GroupBox
            groupProsim.Name = "PROSIMGroup"
            groupProsim.Size = groupSize
            groupProsim.Text = "PROSIM"
            Dim prosimDrawing = DrawPicture("picPROSIM", ResourceStrings.ProSimServerIcon.ToBitmap)
            groupProsim.Controls.Add(prosimDrawing)
            lblStatusProsim = DrawLabel("PROSIM")

            groupProsim.Controls.Add(lblStatusProsim)
            picStatusProSim = DrawControlPicture()
            groupProsim.Controls.Add(picStatusProSim)

            'FMS
            Dim groupFMS As New GroupBox
            groupFMS.Name = "FMSGroup"
            groupFMS.Size = groupSize
            groupFMS.Text = "FMS"
            groupFMS.Controls.Add(DrawPicture("picFMS", ResourceStrings.ProSimFmsIcon.ToBitmap))
            lblStatusFMS = DrawLabel("FMS")
            groupFMS.Controls.Add(lblStatusFMS)
            picStatusFMS = DrawControlPicture()
            groupFMS.Controls.Add(picStatusFMS)

            'FS Status
            GroupFS.Name = "FSGroup"
            GroupFS.Size = groupSize
            GroupFS.Text = "FS"
            ' Created without an image; updateFrontEndStatus looks it up by the name picFS and
            ' sets the icon for the detected simulator, so this name must not change.
            GroupFS.Controls.Add(DrawPicture("picFS", Nothing))
            lblStatusFS = DrawLabel("FS")
            GroupFS.Controls.Add(lblStatusFS)
            picStatusFS = DrawControlPicture()
            GroupFS.Controls.Add(picStatusFS)

            'ACARS SERVER
            Dim GroupAcarsServer As New GroupBox
            GroupAcarsServer.Name = "AcarsServerGroup"
            GroupAcarsServer.Size = groupSize
            GroupAcarsServer.Text = "AcarsServer"
            lblStatusAcarsServer = DrawLabel("ACARS SERVER")
            GroupAcarsServer.Controls.Add(lblStatusAcarsServer)
            picStatusAcarsServer = DrawControlPicture()
            GroupAcarsServer.Controls.Add(picStatusAcarsServer)

            '2nd Network Status
            'HOPPIE
            Dim groupHoppie As New GroupBox
            groupHoppie.Name = "HoppieGroup"
            groupHoppie.Size = groupSize
            groupHoppie.Text = "Hoppie"
            lblStatusHoppie = DrawLabel("HOPPIE")
            groupHoppie.Controls.Add(lblStatusHoppie)
            picStatusHoppie = DrawControlPicture()
            groupHoppie.Controls.Add(picStatusHoppie)

            'IVAO
            Dim groupIVAO As New GroupBox
            groupIVAO.Name = "IVAOGroup"
            groupIVAO.Size = groupSize
            groupIVAO.Text = "IVAO"
            groupIVAO.Controls.Add(DrawPicture("picIVAO", ResourceStrings.IvaoIcon.ToBitmap))
            lblStatusIVAO = DrawLabel("IVAO")
            groupIVAO.Controls.Add(lblStatusIVAO)
            ' picStatusIVAO has a Handles clause, so it is a WithEvents field; assigning the new
            ' picture here moves the Click handler onto it, and the same holds for picStatusVATSIM
            ' below.
            picStatusIVAO = DrawControlPicture()
            groupIVAO.Controls.Add(picStatusIVAO)

            'VATSIM
            Dim groupVATSIM As New GroupBox
            groupVATSIM.Name = "VATSIMGroup"
            groupVATSIM.Size = groupSize
            groupVATSIM.Text = "VATSIM"
            groupVATSIM.Controls.Add(DrawPicture("picVATSIM", ResourceStrings.VatsimIcon.ToBitmap))
            lblStatusVATSIM = DrawLabel("VATSIM")
            groupVATSIM.Controls.Add(lblStatusVATSIM)
            picStatusVATSIM = DrawControlPicture()
            groupVATSIM.Controls.Add(picStatusVATSIM)

            'TOPCAT
            Dim groupTOPCAT As New GroupBox
            groupTOPCAT.Name = "TOPCATGroup"
            groupTOPCAT.Size = groupSize
            groupTOPCAT.Text = "TOPCAT"
            groupTOPCAT.Controls.Add(DrawPicture("picTOPCAT", ResourceStrings.TopcatIcon.ToBitmap))
            lblStatusTOPCAT = DrawLabel("TOPCAT")
            groupTOPCAT.Controls.Add(lblStatusTOPCAT)
            picStatusTOPCAT = DrawControlPicture()
            groupTOPCAT.Controls.Add(picStatusTOPCAT)

            'PFPX
            Dim groupPFPX As New GroupBox
            groupPFPX.Name = "PFPXGroup"
            groupPFPX.Size = groupSize
            groupPFPX.Text = "PFPX"
            groupPFPX.Controls.Add(DrawPicture("picPFPX", ResourceStrings.PfpxIcon.ToBitmap))
            lblStatusPFPX = DrawLabel("PFPX")
            groupPFPX.Controls.Add(lblStatusPFPX)
            picStatusPFPX = DrawControlPicture()
            groupPFPX.Controls.Add(picStatusPFPX)

            ' 3rd Services 
            'ADSC
            Dim groupADSC As New GroupBox
            groupADSC.Name = "ADSCGroup"
            groupADSC.Size = groupSize
            groupADSC.Text = "ADSC"
            lblStatusADSC = DrawLabel("ADSC")
            groupADSC.Controls.Add(lblStatusADSC)
            picStatusADSC = DrawControlPicture()
            groupADSC.Controls.Add(picStatusADSC)

            'IVAP
            Dim groupIVAP As New GroupBox
            groupIVAP.Name = "IVAPGroup"
            groupIVAP.Size = groupSize
            groupIVAP.Text = "IVAP"
            groupIVAP.Controls.Add(DrawPicture("picIVAP", ResourceStrings.IvapIcon.ToBitmap))
            lblStatusIVAP = DrawLabel("IVAP")
            groupIVAP.Controls.Add(lblStatusIVAP)
            picStatusIVAP = DrawControlPicture()
            groupIVAP.Controls.Add(picStatusIVAP)

            'VATSIM Client
            Dim groupVATSIMClient As New GroupBox
            groupVATSIMClient.Name = "VATSIMClient"
            groupVATSIMClient.Size = groupSize
            ' Matched without case because of Option Compare Text, so a value of vpilot also
            ' selects the vPilot branch. If no case matches, the group gets no title or icon and
            ' lblStatusVATClient keeps whatever value the field already held.
            Select Case mySYS.config.hx("VATSIM.ClientName")
                Case "SB"
                    groupVATSIMClient.Text = "SQUAWKBOX"
                    groupVATSIMClient.Controls.Add(DrawPicture("picVATClient", ResourceStrings.SbIcon.ToBitmap))
                    lblStatusVATClient = DrawLabel("SQUAWKBOX")
                Case "vPilot"
                    groupVATSIMClient.Text = "vPilot"
                    groupVATSIMClient.Controls.Add(DrawPicture("picVATClient", ResourceStrings.VPilotIcon.ToBitmap))
                    lblStatusVATClient = DrawLabel("vPilot")
                Case "FSInn"
                    groupVATSIMClient.Text = "FSInn"
                    groupVATSIMClient.Controls.Add(DrawPicture("picVATClient", ResourceStrings.FsInnIcon.ToBitmap))
                    lblStatusVATClient = DrawLabel("FSInn")
            End Select

            groupVATSIMClient.Controls.Add(lblStatusVATClient)

            picStatusVATClient = DrawControlPicture()
            groupVATSIMClient.Controls.Add(picStatusVATClient)


            'vPilot plugin
            Dim groupvPilot As New GroupBox
            groupvPilot.Name = "VPILOT"
            groupvPilot.Size = groupSize
            groupvPilot.Text = "vPilot"
            groupvPilot.Controls.Add(DrawPicture("picVPILOT", ResourceStrings.VPilotIcon.ToBitmap))
            lblStatusVPILOT = DrawLabel("vPilot")
            groupvPilot.Controls.Add(lblStatusVPILOT)
            picStatusVPILOT = DrawControlPicture()
            groupvPilot.Controls.Add(picStatusVPILOT)


            'CPDLC
            Dim groupCPDLC As New GroupBox
            groupCPDLC.Name = "CPDLCGroup"
            groupCPDLC.Size = groupSize
            groupCPDLC.Text = "CPDLC"
            groupCPDLC.Controls.Add(DrawPicture("picCPDLC", ResourceStrings.CpdlcIcon.ToBitmap))
            lblStatusCPDLC = DrawLabel("CPDLC")
            groupCPDLC.Controls.Add(lblStatusCPDLC)
            picStatusCPDLC = DrawControlPicture()
            groupCPDLC.Controls.Add(picStatusCPDLC)

            'ATIS
            Dim groupATIS As New GroupBox
            groupATIS.Name = "ATISGroup"
            groupATIS.Size = groupSize
            groupATIS.Text = "ATIS"
            groupATIS.Controls.Add(DrawPicture("picATIS", ResourceStrings.CpdlcIcon.ToBitmap))
            lblStatusATIS = DrawLabel("ATIS")
            groupATIS.Controls.Add(lblStatusATIS)
            picStatusATIS = DrawControlPicture()
            groupATIS.Controls.Add(picStatusATIS)

            'SATCOM
            Dim groupSATCOM As New GroupBox
            groupSATCOM.Name = "SATCOMGroup"
            groupSATCOM.Size = groupSize
            groupSATCOM.Text = "SATCOM"
            groupSATCOM.Controls.Add(DrawPicture("picSATCOM", ResourceStrings.SatcomIcon.ToBitmap))
            lblStatusSATCOM = DrawLabel("SATCOM")
            groupSATCOM.Controls.Add(lblStatusSATCOM)
            picStatusSATCOM = DrawControlPicture()
            groupSATCOM.Controls.Add(picStatusSATCOM)


            '*** PLACING GROUPS ON FORM
            ' populate first Group Line
            groupServer.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
            ' Row one always shows SERVER, FS, PROSIM and FMS at X = 10, 220, 430 and 640, Y = 30,
            ' whatever the config says.
            Me.Controls.Add(groupServer)
            'fs Group X+1
            groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
            GroupFS.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
            Me.Controls.Add(GroupFS)
            'Prosim group X+1
            groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
            groupProsim.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
            Me.Controls.Add(groupProsim)
            'FMS group X+1
            groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
            groupFMS.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
            Me.Controls.Add(groupFMS)

            'second line
            groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
            ' Row two sits at Y = 140 and starts again at the left margin.
            groupLocationY_LikeServer = groupLocationY_LikeServer + groupLocationY1
            groupLocationX_StartServer = groupSeparator


            '2nd and 3rd service line
            If mySYS.config.hx("General.HOPPIEEnabled") Then
                groupHoppie.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupHoppie)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                networkGroupCount = networkGroupCount + 1
            End If

            If mySYS.config.hx("General.IVAOEnabled") Then
                groupIVAO.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupIVAO)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                networkGroupCount = networkGroupCount + 1
            End If

            If mySYS.config.hx("General.VATSIMEnabled") Then
                groupVATSIM.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupVATSIM)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                networkGroupCount = networkGroupCount + 1
            End If

            If mySYS.config.hx("General.TOPCATEnabled") Then
                groupTOPCAT.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupTOPCAT)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                networkGroupCount = networkGroupCount + 1
            End If

            If mySYS.config.hx("General.PFPXEnabled") Then
                groupPFPX.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupPFPX)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                networkGroupCount = networkGroupCount + 1
            End If

            'third line
            groupLocationY_LikeServer = groupLocationY_LikeServer + groupLocationY1
            groupLocationX_StartServer = groupSeparator

            If mySYS.config.hx("HOPPIE.ADSCenabled") Then
                groupADSC.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupADSC)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                serviceGroupcount = serviceGroupcount + 1
                If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount
            End If

            If mySYS.config.hx("IVAO.IVAPEnabled") Then
                groupIVAP.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupIVAP)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                serviceGroupcount = serviceGroupcount + 1
                If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount
            End If

            ' The vPilot plugin group and the VATSIM client group share one slot: the client group
            ' is placed only when the plugin flag is off and VATSIM.ClientEnabled is on.
            If mySYS.config.hx("VATSIM.vPilotPlugin") Then
                groupvPilot.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupvPilot)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                serviceGroupcount = serviceGroupcount + 1
                If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount
            Else
                If mySYS.config.hx("VATSIM.ClientEnabled") Then
                    groupVATSIMClient.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                    Me.Controls.Add(groupVATSIMClient)
                    groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                    serviceGroupcount = serviceGroupcount + 1
                    If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount
                End If
            End If


            ' Row four sits at Y = 360, again from the left margin.
            groupLocationY_LikeServer = groupLocationY_LikeServer + groupLocationY1
            groupLocationX_StartServer = groupSeparator

            ' The row count restarts at 0 so it counts only row four, while networkGroupCount
            ' keeps the widest of rows two and three.
            serviceGroupcount = 0


            'ACARS status
            'fourth line
            If mySYS.config.hx("General.CPDLCEnabled") Then
                groupCPDLC.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupCPDLC)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                serviceGroupcount = serviceGroupcount + 1
                If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount
            End If

            'ATIS is always enabled - no harm
            groupATIS.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
            Me.Controls.Add(groupATIS)
            groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
            serviceGroupcount = serviceGroupcount + 1
            If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount

            If mySYS.config.hx("ACARS.SATCOMEnabled") Then
                groupSATCOM.Location = New Point(groupLocationX_StartServer, groupLocationY_LikeServer)
                Me.Controls.Add(groupSATCOM)
                groupLocationX_StartServer = groupLocationX_StartServer + groupLocationX1
                serviceGroupcount = serviceGroupcount + 1
                If serviceGroupcount > networkGroupCount Then networkGroupCount = serviceGroupcount
            End If

            'adjust window size
            Me.Width = Math.Max(networkGroupCount, groupMaxNumberInline) * groupLocationX1 + groupSeparator + 15
            Me.Height = groupMaxNumberInline * groupLocationY1 + groupSeparator + 80

        Catch ex As Exception
            ' Any failure while building is reported through handleException under the name
            ' DrawStatusGroups; groups added before the failure stay on the form.
            handleException(ex, thisModule, "DrawStatusGroups")
        End Try
    End Sub
    ''' <summary>
    ''' Runs every second from Timer1Second and once from Load. For each module it copies
    ''' Info.lblStatus to the label only when the text differs, and always reapplies the status
    ''' picture and label color from Info.status. SERVER, PROSIM, FMS, FS, HOPPIE and ATIS are
    ''' refreshed every time; the others only when their config flag is on, except the VATSIM
    ''' client, which is refreshed whenever its object exists.
    ''' </summary>
    Private Sub updateFrontEndStatus()
        Try
            ' Set when any label text changed; at the end it decides whether the web server is
            ' told about the new module status.
            Dim pending As Boolean = False

            'SERVER STATUS
            If lblStatusServer.Text <> mySYS.Info.lblStatus Then
                lblStatusServer.Text = mySYS.Info.lblStatus
                pending = True
            End If
            setPicturebox(picStatusServer, mySYS.Info.status)
            setLabelStatusColor(lblStatusServer, mySYS.Info.status)
            'PROSIM STATUS
            With mySYS.prosim
                If lblStatusProsim.Text <> .Info.lblStatus Then
                    lblStatusProsim.Text = .Info.lblStatus
                    pending = True
                End If
                setPicturebox(picStatusProSim, .Info.status)
                setLabelStatusColor(lblStatusProsim, .Info.status)
            End With
            'FMS STATUS
            With mySYS.FMS
                If lblStatusFMS.Text <> .Info.lblStatus Then
                    lblStatusFMS.Text = .Info.lblStatus
                    pending = True
                End If
            End With

            setPicturebox(picStatusFMS, mySYS.FMS.Info.status)
            setLabelStatusColor(lblStatusFMS, mySYS.FMS.Info.status)
            'FS STATUS
            With mySYS.fs
                ' Picks the simulator icon from Info.FS, matched without case; any other value,
                ' including an empty one, clears the picture. The icon is reassigned on every
                ' tick, not only when the simulator changes.
                Select Case mySYS.fs.Info.FS
                    Case "FS2K4"
                        GroupFS.Controls("picFS").BackgroundImage = ResourceStrings.Fs9Icon.ToBitmap
                    Case "FSX"
                        GroupFS.Controls("picFS").BackgroundImage = ResourceStrings.FsxIcon.ToBitmap
                    Case "Prepar3d"
                        GroupFS.Controls("picFS").BackgroundImage = ResourceStrings.P3dIcon.ToBitmap
                    Case Else
                        GroupFS.Controls("picFS").BackgroundImage = Nothing
                End Select

                If lblStatusFS.Text <> .Info.lblStatus Then
                    lblStatusFS.Text = .Info.lblStatus
                    pending = True
                End If
                setPicturebox(picStatusFS, .Info.status)
                setLabelStatusColor(lblStatusFS, .Info.status)
            End With
            'HOPPIE STATUS
            With mySYS.hoppie
                If lblStatusHoppie.Text <> .Info.lblStatus Then
                    lblStatusHoppie.Text = .Info.lblStatus

                    pending = True
                End If
            End With

            setPicturebox(picStatusHoppie, mySYS.hoppie.Info.status)
            setLabelStatusColor(lblStatusHoppie, mySYS.hoppie.Info.status)
            'IVAO STATUS
            If mySYS.config.hx("General.IVAOEnabled") Then
                With mySYS.IVAO
                    If lblStatusIVAO.Text <> .Info.lblStatus Then
                        lblStatusIVAO.Text = .Info.lblStatus
                        pending = True
                    End If
                    Me.setPicturebox(picStatusIVAO, .Info.status)
                    setLabelStatusColor(lblStatusIVAO, .Info.status)
                End With
            End If

            'VATSIM STATUS
            If mySYS.config.hx("General.VATSIMEnabled") Then
                With mySYS.VATSIM
                    If lblStatusVATSIM.Text <> .Info.lblStatus Then
                        lblStatusVATSIM.Text = .Info.lblStatus
                        pending = True
                    End If
                    Me.setPicturebox(picStatusVATSIM, .Info.status)
                    setLabelStatusColor(lblStatusVATSIM, .Info.status)
                End With
            End If

            'TOPCAT STATUS 
            If mySYS.config.hx("General.TOPCATEnabled") Then
                With mySYS.TOPCAT
                    If lblStatusTOPCAT.Text <> .Info.lblStatus Then
                        lblStatusTOPCAT.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusTOPCAT, .Info.status)
                    setLabelStatusColor(lblStatusTOPCAT, .Info.status)
                End With
            End If

            'PFPX STATUS
            If mySYS.config.hx("General.PFPXEnabled") Then
                With mySYS.PFPX
                    If lblStatusPFPX.Text <> .Info.lblStatus Then
                        lblStatusPFPX.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusPFPX, .Info.status)
                    setLabelStatusColor(lblStatusPFPX, .Info.status)
                End With
            End If

            'ADSC STATUS
            If mySYS.config.hx("HOPPIE.ADSCenabled") Then
                With mySYS.ADSC
                    If lblStatusADSC.Text <> .Info.lblStatus Then
                        lblStatusADSC.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusADSC, .Info.status)
                    setLabelStatusColor(lblStatusADSC, .Info.status)
                End With
            End If


            'CPDLC STATUS
            If mySYS.config.hx("General.CPDLCEnabled") Then
                With mySYS.CPDLC
                    If lblStatusCPDLC.Text <> .Info.lblStatus Then
                        lblStatusCPDLC.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusCPDLC, .Info.status)
                    setLabelStatusColor(lblStatusCPDLC, .Info.status)
                End With
            End If
            'ATIS STATUS
            With mySYS.ATIS
                If lblStatusATIS.Text <> .Info.lblStatus Then
                    lblStatusATIS.Text = .Info.lblStatus
                    pending = True
                End If
                setPicturebox(picStatusATIS, .Info.status)
                setLabelStatusColor(lblStatusATIS, .Info.status)
            End With


            'IVAP STATUS
            If mySYS.config.hx("IVAO.IVAPEnabled") Then
                With mySYS.IVAO.IVAP
                    If lblStatusIVAP.Text <> .Info.lblStatus Then
                        lblStatusIVAP.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusIVAP, .Info.status)
                    setLabelStatusColor(lblStatusIVAP, .Info.status)
                End With
            End If

            'VATSIM CLIENT STATUS
            If Not IsNothing(mySYS.VATSIM.VATClient) Then
                With mySYS.VATSIM.VATClient
                    If lblStatusVATClient.Text <> .Info.lblStatus Then
                        lblStatusVATClient.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusVATClient, .Info.status)
                    setLabelStatusColor(lblStatusVATClient, .Info.status)
                End With
            End If

            'VPILOT PLUGIN STATUS
            If mySYS.config.hx("VATSIM.vPilotPlugin") Then
                With mySYS.VATSIM.vPilot
                    If lblStatusVPILOT.Text <> .Info.lblStatus Then
                        lblStatusVPILOT.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusVPILOT, .Info.status)
                    setLabelStatusColor(lblStatusVPILOT, .Info.status)
                End With
            End If


            'SATCOM STATUS
            If mySYS.config.hx("ACARS.SATCOMEnabled") Then
                With mySYS.SATCOM
                    If lblStatusSATCOM.Text <> .Info.lblStatus Then
                        lblStatusSATCOM.Text = .Info.lblStatus
                        pending = True
                    End If
                    setPicturebox(picStatusSATCOM, .Info.status)
                    setLabelStatusColor(lblStatusSATCOM, .Info.status)
                End With
            End If
            'CALL WEBSITE UPDATER


            If pending Then
                mySYS.WWWServer.sendModuleStatus()
            End If

        Catch ex As Exception
            ' Errors are logged at ERROR level rather than shown in a dialog, since this runs
            ' every second; a failure skips the remaining modules until the next tick.
            mySYS.log.addlog("updateFrontEndStatus: " & ex.ToString, clsLog.Level.ERROR, thisModule)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a status code to an icon: 0 OK, 1 warning, 2 failure. Any other value leaves the
    ''' current image in place. Each call builds a new bitmap from the icon resource.
    ''' </summary>
    Private Sub setPicturebox(ByRef p As PictureBox, ByVal value As Integer)
        Select Case value
            Case 0
                p.Image = ResourceStrings.StatusOkIcon.ToBitmap
            Case 1
                p.Image = ResourceStrings.StatusWarnIcon.ToBitmap
            Case 2
                p.Image = ResourceStrings.StatusFailIcon.ToBitmap
        End Select
    End Sub


    ''' <summary>
    ''' Label placed at (60, 15), to the right of the 42 px icon that spans X 10 to 52. It starts
    ''' red with white text and sizes itself to its text; updateFrontEndStatus recolors it through
    ''' setLabelStatusColor.
    ''' </summary>
    Private Function DrawLabel(ByVal textName As String) As Label
        Dim GroupLabel As New Label
        Dim groupServerLabelLocation As Point = New Point(60, 15)
        GroupLabel.Location = groupServerLabelLocation
        GroupLabel.BackColor = Color.Red
        GroupLabel.ForeColor = Color.White
        GroupLabel.Text = textName
        GroupLabel.AutoSize = True
        Return GroupLabel
    End Function

    ''' <summary>
    ''' 16 × 16 status picture centered under the icon: the icon's center is 10 + 42 / 2 = 31, so X
    ''' = 31 − 8 = 23, at Y = 60. It shows the failure icon until the first refresh sets the real
    ''' status.
    ''' </summary>
    Private Function DrawControlPicture() As PictureBox
        Dim p As New PictureBox
        Dim m As Integer = 16
        Dim h As Integer = m

        p.Width = m
        p.Height = h

        p.Location = New Point(31 - Int(m / 2), 60)
        p.Image = ResourceStrings.StatusFailIcon.ToBitmap
        Return p
    End Function
    ''' <summary>
    ''' 42 × 42 picture at (10, 15) that stretches img over its background. img may be Nothing, as
    ''' for picFS, and pictureName becomes the control name used for later lookups.
    ''' </summary>
    Private Function DrawPicture(ByVal pictureName As String, ByVal img As Bitmap) As PictureBox
        Dim p As New PictureBox
        Dim m As Integer = 42
        Dim h As Integer = m
        p.Name = pictureName
        p.Width = m
        p.Height = h
        p.Location = New Point(10, 15)
        p.BackgroundImage = img
        p.BackgroundImageLayout = ImageLayout.Stretch
        Return p

    End Function

    ''' <summary>
    ''' Refreshes the date, the local and UTC clocks and the OOOI label. OOOI.current indexes the
    ''' phases array directly, so it must be 0 to 5; for example 2 shows OOOI: ON and 4 shows OOOI:
    ''' RTG.
    ''' </summary>
    Private Sub updateTimers()
        lblDate.Text = TimeFormatter.FormatLocalDateStamp()
        lblLocatTime.Text = TimeFormatter.FormatLocalTime(False) & " LOCAL"
        lblUTCTime.Text = TimeFormatter.FormatUtcTime(Now, False) & " UTC"
        Dim currentPhase As Integer
        Dim phases As String()
        phases = New String() {"OUT", "OFF", "ON", "IN", "RTG", "TNG"}
        currentPhase = mySYS.ACARS.OOOI.current
        lblOOOI.Text = "OOOI: " & phases(currentPhase)
    End Sub

    ''' <summary>
    ''' Startup order: hide the form, apply window state and saved position, set the title, draw the
    ''' status groups, set up the door dictionary and connect the prosim module, start the web
    ''' server, start the timers, do one immediate refresh, then show the form. DrawFrontEndStatus
    ''' must come before the timers, because the one-second refresh reads the fields it creates.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The debug menu item becomes visible only when the startup path contains debug in any
            ' case. Every top-level menu item must be a ToolStripMenuItem, because the For Each
            ' casts each one to that type.
            If Application.StartupPath.ToLower.Contains("debug") Then
                For Each item As ToolStripMenuItem In Me.MenuStrip1.Items
                    If item.Name = "DebugOnlyToolStripMenuItem" Then item.Visible = True
                Next
            End If
            'systray
            Me.Icon = ResourceStrings.ProSimUtilsIcon
            ' The form stays hidden while it is built and is shown only at the end; if any step
            ' throws first, Show is skipped and handleException receives the error.
            Me.Hide()

            If mySYS.config.hx("General.StartMinimized") Then
                Me.WindowState = FormWindowState.Minimized
            Else
                Me.WindowState = FormWindowState.Normal
            End If


            If mySYS.config.hx("General.SaveWindowPosition") Then
                ' Restores the position from General.WindowX and General.WindowY, which
                ' FormClosing writes through saveWindowPos when the same flag is on.
                Me.Location = New Point(mySYS.config.hx("General.WindowX"), mySYS.config.hx("General.WindowY"))
            End If

            Me.Text = Me.GetType.Assembly.GetName.Name & " " & mySYS.config.version.longVersion
            DrawFrontEndStatus()


            mySYS.prosim.doors.setDoorsDictionary()
            mySYS.prosim.connect()

            mySYS.WWWServer.startServer()

            ' Each timer is started only if it is not already running. The 1, 10 and 30 second
            ' intervals are set here, while Timer_main and Timer2Seconds keep the interval they
            ' were given elsewhere; Timer_ADSC and Timer_FS_Monitor are not started here.
            If Not Timer1Second.Enabled Then
                Timer1Second.Interval = 1000
                Timer1Second.Enabled = True
            End If

            If Not Timer10Seconds.Enabled Then
                Timer10Seconds.Interval = 10000
                Timer10Seconds.Enabled = True
            End If

            If Not Timer30Seconds.Enabled Then
                Timer30Seconds.Interval = 30000
                Timer30Seconds.Enabled = True
            End If

            If Not Timer_main.Enabled Then
                Timer_main.Enabled = True
            End If

            If Not Timer2Seconds.Enabled Then
                Timer2Seconds.Enabled = True
            End If

            ' One immediate refresh so the clocks and status pictures are correct before the form
            ' appears, instead of waiting for the first one-second tick.
            updateTimers()
            updateFrontEndStatus()

            Me.Show()

        Catch ex As Exception
            handleException(ex, thisModule, "frmMain")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps Timer_ADSC in step with the ADSC module's own Timer1 by copying its interval and
    ''' enabled state on every tick, and derives the ADSC status: 2 when that timer is off; 0 when
    ''' it is on, the sim and HOPPIE statuses are both 0 and the aircraft is airborne; otherwise 1.
    ''' </summary>
    Private Sub Timer_main_Tick(sender As Object, e As EventArgs) Handles Timer_main.Tick
        Dim pastCheck As Boolean = True
        Dim Status As Integer
        With mySYS.ADSC.Timer1
            ' Status = 2 to 0 can change on the fly
            Timer_ADSC.Interval = .Interval
            Timer_ADSC.Enabled = .Enabled
            ' pastCheck is always True, so the second Case matches whenever Enabled is True.
            Select Case .Enabled
                Case False
                    Status = 2
                    mySYS.ADSC.Info.enabled = False
                Case pastCheck
                    mySYS.ADSC.Info.enabled = True
                    If mySYS.fs.Info.status = 0 And mySYS.hoppie.Info.status = 0 And Not mySYS.fs.Airdata.onGround Then
                        Status = 0
                        mySYS.ADSC.Info.message = ""
                    Else
                        Status = 1
                        mySYS.ADSC.Info.message = "AIRCRAFT ON GROUND"
                    End If
            End Select
        End With

        ' The status is stored in ADSC.Info for updateFrontEndStatus, which sets the picture on
        ' its next tick; the label color is applied here straight away.
        mySYS.ADSC.Info.status = Status
        setLabelStatusColor(lblStatusADSC, Status)
    End Sub


    ''' <summary>
    ''' On each Timer_FS_Monitor tick it resets msgFMC to 0 and, when the sim status is 2, calls
    ''' OpenFSUIPC. Errors are ignored, so a failed reopen is tried again on the next tick.
    ''' </summary>
    Private Sub UpdateFSUIPC_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_FS_Monitor.Tick
        Try
            mySYS.fs.Prosim.msgFMC = 0
            If mySYS.fs.Info.status = 2 Then
                mySYS.fs.OpenFSUIPC()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Polls the IVAP window handles and new messages when IVAP is enabled, and the VATSIM client
    ''' handles when a client object exists. Any exception is swallowed, so a failure in the IVAP
    ''' step also skips the client step until the next tick.
    ''' </summary>
    Private Sub Timer2Seconds_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2Seconds.Tick
        Try
            If mySYS.config.hx("IVAO.IVAPEnabled") Then
                mySYS.IVAO.IVAP.GetIVAPHandles()
                mySYS.IVAO.IVAP.GetIVAPNewMessages()
            End If

            If Not IsNothing(mySYS.VATSIM.VATClient) Then
                mySYS.VATSIM.VATClient.GetVATHandles()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends one ADSC report per Timer_ADSC tick; the period and on or off state come from
    ''' Timer_main copying the ADSC module's timer.
    ''' </summary>
    Private Sub Timer_ADSC_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ADSC.Tick
        Try
            mySYS.log.addlog("ADSC timer tick...", clsLog.Level.DEBUG, thisModule)
            mySYS.ADSC.sendADSC()
        Catch ex As Exception
            handleException(ex, thisModule, "Timer_ADSC_Tick")
        End Try
    End Sub

    Private Sub ConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurationToolStripMenuItem.Click
        frmConfig.Show()
    End Sub

    Private Sub InstallACARSFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallACARSFilesToolStripMenuItem.Click
        AcarsInstaller.InstallAcars()
    End Sub

    ''' <summary>
    ''' Asks for confirmation unless mySYS.restart is set or General.WarnWhenClose is off;
    ''' cancelling sets e.Cancel and returns before anything is shut down. Otherwise it saves the
    ''' window position if configured, closes the sim link, stops the web server, disposes ADSC and
    ''' IVAO, and saves the log last, after the closing entries have been added.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not mySYS.restart Then
            If mySYS.config.hx("General.WarnWhenClose") Then
                If MsgBox("Closing " & Application.ProductName & "..." & vbLf & "Are you sure?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        If mySYS.config.hx("General.SaveWindowPosition") Then
            mySYS.log.addlog("Saving window position...", clsLog.Level.INFO, "SYSTEM")
            mySYS.config.saveWindowPos(Me.Location)
        End If
        mySYS.log.addlog("Closing application...", clsLog.Level.INFO, "SYSTEM")

        mySYS.fs.CloseFSUIPC()
        mySYS.WWWServer.stopServer()
        mySYS.ADSC.dispose()
        mySYS.IVAO.dispose()
        mySYS.log.save()
    End Sub

    Private Sub ViewLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogToolStripMenuItem.Click
        frmLog.Show()
    End Sub

    ''' <summary>
    ''' All three purge menu items call the same Purge with no arguments, so they behave
    ''' identically.
    ''' </summary>
    Private Sub LogFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogFilesToolStripMenuItem.Click
        mySYS.log.Purge()
    End Sub

    Private Sub DebugFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugFilesToolStripMenuItem.Click
        mySYS.log.Purge()
    End Sub

    Private Sub BothToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BothToolStripMenuItem.Click
        mySYS.log.Purge()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub


    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            ' Opens the local web server's message list in the default browser, using the port
            ' from General.WWWPort; a failure is logged at FATAL level and the form carries on.
            Process.Start("http://127.0.0.1:" & mySYS.config.hx("General.WWWPort") & "/message?command=list")
        Catch ex As Exception
            mySYS.log.addlog("ERROR OPENING MESSAGE LINK " & vbCrLf & ex.ToString, clsLog.Level.FATAL, thisModule)
        End Try

    End Sub

    ''' <summary>
    ''' Once per second: clocks first, then the module status refresh.
    ''' </summary>
    Private Sub Timer1Second_Tick(sender As Object, e As EventArgs) Handles Timer1Second.Tick
        updateTimers()
        updateFrontEndStatus()
    End Sub

    ''' <summary>
    ''' Every 10 seconds, and only while the sim status is 0: sensors are checked when the prosim
    ''' status is also 0, and OOOI is updated unless the FMS status is STATUS.FAIL.
    ''' </summary>
    Private Sub Timer10Seconds_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer10Seconds.Tick
        If mySYS.fs.Info.status = 0 Then
            If mySYS.prosim.Info.status = 0 Then
                SendSensors()
            End If
            If (mySYS.fs.Info.status = 0) And (Not mySYS.FMS.Info.status = STATUS.FAIL) Then
                UpdateOOOI()
            End If
        End If
    End Sub

    Private Sub UpdateOOOI()
        mySYS.ACARS.OOOI.updateOOOI()
    End Sub

    ''' <summary>
    ''' Sends sensors only on change: take the getSensors string, call updateSensors, take it again
    ''' and send when the two differ. Example: if any sensor value in the string changed during
    ''' updateSensors, the strings differ and sendSensors runs; if nothing changed, they match and
    ''' nothing is sent.
    ''' </summary>
    Private Sub SendSensors()
        Dim compareString As String
        compareString = mySYS.ACARS.sensors.getSensors

        mySYS.ACARS.sensors.updateSensors()
        Dim readString As String
        readString = mySYS.ACARS.sensors.getSensors

        'only send the sensors if there is a change
        If compareString <> readString Then
            mySYS.ACARS.sensors.sendSensors()
        End If
    End Sub

    ''' <summary>
    ''' Resets the custom ACARS message templates only when ACARS.SendToCustomServer is on and the
    ''' user confirms with OK; the Boolean from resetCustom picks the success or the error box.
    ''' </summary>
    Private Sub ResetCustomACARSMessagesSetDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTemplatesACARSSetDefaultToolStripMenuItem.Click
        Try
            If mySYS.config.hx("ACARS.SendToCustomServer") Then
                Dim b As String = "This will reset custom ACARS message templates to default!" & vbCrLf &
                    "Are you sure you want to continue?"
                If MsgBox(b, MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "ATTENTION") = MsgBoxResult.Ok Then
                    'Perform reset
                    If mySYS.config.ACARS.customACARSMessages.resetCustom Then
                        MsgBox("Reset completed!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Else
                        MsgBox("ERROR. CHECK LOG", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    End If
                End If
            Else
                MsgBox("Custom Server not enabled")
            End If
        Catch ex As Exception
            handleException(ex, thisModule, "Unable to set ACARS templates to defaults!")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the templates folder under the startup path in Explorer; if the launch fails a message
    ''' box is shown.
    ''' </summary>
    Private Sub OpenFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFolderToolStripMenuItem.Click
        Try
            Process.Start("explorer.exe", Application.StartupPath & "\templates")
        Catch ex As Exception
            MsgBox("Unable to open templates folder", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' ETA is recalculated every 30 seconds, but only while the FMS status is STATUS.OK and the sim
    ''' status is 0.
    ''' </summary>
    Private Sub Timer30Seconds_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer30Seconds.Tick
        If mySYS.FMS.Info.status = STATUS.OK And mySYS.fs.Info.status = 0 Then
            mySYS.ACARS.updateETA()
        End If
    End Sub

    Private Sub FDRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDRToolStripMenuItem.Click
        frmFDR.Show()
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        frmATISEditor.Show()
    End Sub

    Private Sub DebugOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugOnlyToolStripMenuItem.Click
        frmTools.Show()
    End Sub

    Private Sub FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FToolStripMenuItem.Click
        ' Opened modally with ShowDialog, like frmNavdataMOD below, while the other menu forms use
        ' Show.
        frmDocumentationHelp.ShowDialog()
    End Sub

    Private Sub DocumentationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentationToolStripMenuItem.Click
        Try
            ' Opens the online documentation in the default browser; a failure is logged at FATAL
            ' level instead of shown.
            Process.Start("http://acarsweb.example/prosimutils/documentation")
        Catch ex As Exception
            mySYS.log.addlog("ERROR OPENING DOCUMENTATION LINK " & vbCrLf & ex.ToString, clsLog.Level.FATAL, thisModule)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the IVAO status picture reloads the status file and then the whazzup file. The
    ''' Handles clause follows whatever picture box picStatusIVAO holds, so it applies to the one
    ''' DrawFrontEndStatus creates.
    ''' </summary>
    Public Sub picStatusIVAO_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picStatusIVAO.Click
        mySYS.IVAO.getStatusFile()
        mySYS.IVAO.loadWhazzupFile()
    End Sub

    ''' <summary>
    ''' Same on-demand reload for VATSIM: status file first, then the whazzup file.
    ''' </summary>
    Public Sub picStatusVATSIM_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picStatusVATSIM.Click
        mySYS.VATSIM.getStatusFile()
        mySYS.VATSIM.loadWhazzupFile()
    End Sub

    ''' <summary>
    ''' This and the next two handlers open pages of the online ACARS site in the default browser,
    ''' each logging a FATAL entry if the launch fails.
    ''' </summary>
    Private Sub ACARSOnlineMessagesToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ACARSMessagesToolStripMenuItem.Click
        Try
            Process.Start("http://acarsweb.example/acars/")
        Catch ex As Exception
            mySYS.log.addlog("ERROR OPENING ACARS MESSAGES LINK " & vbCrLf & ex.ToString, clsLog.Level.FATAL, thisModule)
        End Try
    End Sub

    Private Sub FlightMapToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlightMapToolStripMenuItem.Click
        Try
            Process.Start("http://acarsweb.example/acars/map/flightmap.php")
        Catch ex As Exception
            mySYS.log.addlog("ERROR OPENING FLIGHT MAP LINK " & vbCrLf & ex.ToString, clsLog.Level.FATAL, thisModule)
        End Try
    End Sub

    Private Sub FlightTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlightTableToolStripMenuItem.Click
        Try
            Process.Start("http://acarsweb.example/acars/flighttable.php")
        Catch ex As Exception
            mySYS.log.addlog("ERROR OPENING FLIGHT TABLE LINK " & vbCrLf & ex.ToString, clsLog.Level.FATAL, thisModule)
        End Try
    End Sub

    Private Sub ImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportToolStripMenuItem.Click
        frmDatabase.Show()
    End Sub

    Private Sub OtherToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OtherToolsToolStripMenuItem.Click
        frmNavdataMOD.ShowDialog()
    End Sub
End Class
End Namespace
