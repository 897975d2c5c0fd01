' Connects to a flight simulator through FSUIPC offsets and makes its state and controls available
' to the rest of the application. While Info.status is not 2, ServiceTask runs ProcessFSUIPC and
' then checkDoorStatus. ProcessFSUIPC refreshes the "Default" offset group, converts raw values
' into the public Airdata, Environment, Systems, sim and aircraft holders, and sets Info.status.
' checkDoorStatus forwards door changes to mySYS.prosim. ProcessHTTPRequest turns query strings
' into door toggles, simulator controls, keystrokes and offset reads or writes, and OpenFSUIPC and
' CloseFSUIPC move the status out of and into 2. Option Compare Text makes every string comparison
' and string Select Case here case-insensitive.
Option Compare Text
Imports FSUIPC
Imports System.Web

Namespace ProSimUtils
Partial Public Class FlightSimBridge
    Inherits ProSimUtilsCore.ProSimUtilsService

    ''' <summary>
    ''' Source tag passed with the log entries and handleException calls made by this class,
    ''' including the one in MonitoredOffset.StartMonitoring.
    ''' </summary>
    Private Shared _classString As String = "FS"

    ''' <summary>
    ''' Phases are spaced in steps of five, and UNKNOWN (-1) is the starting value of _flightPhase.
    ''' </summary>
    Public Enum flightPhase
        BOARDING = 0
        PUSHBACK = 5
        TAXI_OUT = 10
        TAKEOFF = 15
        DEPARTURE = 20
        CLIMB = 25
        CRUISE = 30
        DESCEND = 35
        APPROACH = 40
        LAND = 45
        TAXI_IN = 50
        ARRIVED = 55
        UNKNOWN = -1

    End Enum

    ''' <summary>
    ''' Held as an Integer rather than as the enum; getFlightPhase reads it and advances it.
    ''' </summary>
    Private _flightPhase As Integer = flightPhase.UNKNOWN

    ''' <summary>
    ''' Advances _flightPhase by at most one step per call and returns it. The only coded transition
    ''' is PUSHBACK to TAXI_OUT once Airdata.gs, in whole knots, exceeds 2, so 3 kt moves on and 2
    ''' kt does not. Every other phase, including UNKNOWN, is returned unchanged. On an exception
    ''' the result is 0, which is the same number as BOARDING.
    ''' </summary>
    Public Function getFlightPhase() As Integer
        Try
            Select Case _flightPhase
                Case flightPhase.BOARDING
                Case flightPhase.PUSHBACK
                    If (Airdata.gs > 2) Then _flightPhase = flightPhase.TAXI_OUT
                Case flightPhase.TAXI_OUT
                Case flightPhase.TAKEOFF
                Case flightPhase.DEPARTURE
                Case flightPhase.CLIMB
                Case flightPhase.CRUISE
                Case flightPhase.DESCEND
                Case flightPhase.APPROACH
                Case flightPhase.LAND
                Case flightPhase.TAXI_IN
                Case flightPhase.UNKNOWN
                Case flightPhase.ARRIVED
                Case flightPhase.ARRIVED
                Case flightPhase.ARRIVED

            End Select

            Return _flightPhase
        Catch ex As Exception
            handleException(ex, _classString, "Cannot get flight phase")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Connection state. status is 0 when the last cycle found neither pause nor slew, 1 while
    ''' paused or slewing, and 2 when disconnected or when pause/slew read values other than 0 and
    ''' 1. FS, FSUIPC and message feed lblStatus.
    ''' </summary>
    Public Info As _INFO

    ''' <summary>
    ''' Latch that lets one outbound flight-plan reload request be written and then forces
    ''' ivao.reloadFP back to 0 on the next cycle.
    ''' </summary>
    Private _softreload As Boolean = False

    ''' <summary>
    ''' One zero byte gives the eight-bit BitArray below with every door closed, so the first
    ''' comparison in checkDoorStatus reports any door that is already open.
    ''' </summary>
    Private lastDoorsStatus() As Byte = {0}
    Private lastDoors As New BitArray(lastDoorsStatus)
    Private aircraftString As String = "0000"
    Private allEngines As Integer = 1
    ''' <summary>
    ''' Starts in status 2, so ServiceTask skips polling until OpenFSUIPC has processed a first
    ''' cycle and set a real status. The two monitored offsets are created and started here, but
    ''' they raise events only while mySYS.fs.Info.status is 0.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Info.status = 2
        load(_classString, 1)
        start()
        ' Add airstairs offset

        airstairs = New MonitoredOffset(Of Double)("Default", 10824, 0, False)
        ' Polled once per second; changes reach airstairsChanged through the Handles clause on the
        ' WithEvents field.
        airstairs.StartMonitoring()
        ' FCU 


        fcu_monitor = New MonitoredOffset(Of BitArray)("Default", 26352, 1, False)
        ' Monitored the same way as the airstair offset, as a one-byte bit field in the Default
        ' group.
        fcu_monitor.StartMonitoring()

        ' Update Monitor offsets if exists



        createMonitorOffsets()

    End Sub
    ''' <summary>
    ''' Looks for monitorOffset.xml in the configuration folder; any exception is logged as FATAL
    ''' and swallowed, so the constructor still completes.
    ''' </summary>
    Private Sub createMonitorOffsets()

        Try
            Dim monitorFile As String = Acars.ApplicationLoader._configPath & "\monitorOffset.xml"
            If IO.File.Exists(monitorFile) = True Then

            End If

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _classString)
        End Try



    End Sub


    ''' <summary>
    ''' Maps the airstair position to a CDU data code: exactly 0 gives "0", exactly 100 gives "1",
    ''' and any other reading, such as 37.5 while moving, gives "2". MonitoredOffset raises this
    ''' only on a changed value or on the first reading after reaching status 0, so one packet is
    ''' sent per change.
    ''' </summary>
    Private Sub airstairsChanged(ByVal NewValue As Double) Handles airstairs.ValueChanged

        Dim dataPacket As ProSimUtils.clsMessages.dataPacket
        dataPacket.ProSimMessageID = "service.data.airstair"

        Select Case NewValue
            Case 0 ' RETRACTED
                dataPacket.data = "0"
            Case 100 'EXTENDED
                dataPacket.data = "1"
            Case Else ' Position
                dataPacket.data = "2"
        End Select

        mySYS.prosim.sendDataPacket2CDU(dataPacket)


    End Sub


    ''' <summary>
    ''' Forwards door changes to ProSim and returns False after doing so. It returns True when there
    ''' is nothing to send (no door data, or the same bit pattern as last time) and also after an
    ''' error. It must run after ProcessFSUIPC has filled Systems.doors, and ServiceTask keeps that
    ''' order.
    ''' </summary>
    Public Function checkDoorStatus() As Boolean
        Try
            Dim oldState As String = array2string(lastDoors)
            Dim newState As String = array2string(Systems.doors)
            If IsNothing(Systems.doors) Then Return True
            If oldState = newState Then Return True


            For i = 0 To Systems.doors.Length - 1

                ' Bit index i is logged as door i+1 but is passed to commandDoor as the zero-based
                ' i; a true bit means the door is open.
                If Not Systems.doors(i) = lastDoors(i) Then


                    log.addlog("FS Door " & i + 1 & If(Systems.doors(i), " opened", " closed"), clsLog.Level.VERB, _classString)

                    log.addlog("Sending doors to prosim", clsLog.Level.VERB, _classString)

                    mySYS.prosim.doors.commandDoor(i, Systems.doors(i))

                End If

            Next
            ' The BitArray copy constructor keeps lastDoors independent of Systems.doors, so later
            ' changes to that array cannot hide a difference on the next comparison.
            lastDoors = New BitArray(Systems.doors)
            Return False
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _classString)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' One polling cycle. A single Process call refreshes every Default-group offset, then the
    ''' values are converted into the public holders, and the pause/slew state decides Info.status.
    ''' Any exception closes the connection, which sets status 2 and stops ServiceTask from calling
    ''' this again until OpenFSUIPC succeeds.
    ''' </summary>
    Public Sub ProcessFSUIPC()
        Try
            FSUIPCConnection.Process("Default")

            ' Systems.doors refers to the offset's BitArray value; checkDoorStatus compares it
            ' against its own separate copy.
            Dim myDoors As BitArray = allDoors.Value
            Systems.doors = myDoors

            Dim lightsBits As BitArray = MonitorLights.Value
            ' Only bits 0, 1, 2 and 4 of the two-byte light field are read; the other bits are
            ' ignored.
            Systems.lights.navigation = lightsBits(0)
            Systems.lights.anticollision = lightsBits(1)
            Systems.lights.landing = lightsBits(2)
            Systems.lights.strobe = lightsBits(4)


            ' Only a raw value of exactly 1 counts as on the ground.
            If onGround.Value = 1 Then
                Airdata.onGround = True
            Else
                Airdata.onGround = False
            End If

            ' Raw speed is in 1/128 units, so a raw 32000 becomes 250; Int drops any fraction.
            Dim ias As Double = mIAS.Value / 128D
            Airdata.ias = Int(ias)

            Dim tas As Double = mTAS.Value / 128D
            Airdata.tas = Int(tas)
            ' Raw ground speed is divided by 65536 and multiplied by the
            ' metres-per-second-to-knots factor. For example, 6553600 gives 100 m/s, about 194.38
            ' kt, stored as 194.
            Dim gs As Double = (mGS.Value / &H10000) * 1.9438444924406046
            Airdata.gs = Int(gs)
            ' The altitude double is multiplied by the feet-per-metre factor, so 1000 becomes 3280
            ' after Int.
            Dim altitude As Double = mALT.Value * 3.2808399
            Airdata.altitude = Int(altitude)

            ' The Short is implicitly turned into its decimal text, and Hex converts that text to
            ' hexadecimal digits. The version is then shown as the first digit, a dot and the next
            ' three, so hex 5123 yields "5.123", while 0 yields "NULL".
            Dim FSUIPCversionString As String = FSUIPCversion.Value
            Dim FSUIPCversionHex As String = Hex(FSUIPCversionString)
            If Not (FSUIPCversionHex = "0") Then sim.FSUIPCversion = FSUIPCversionHex.Substring(0, 1) & "." & FSUIPCversionHex.Substring(1, 3) Else sim.FSUIPCversion = "NULL"

            ' Raw temperature is divided by 256 and floored: 3840 gives 15, while -3841 gives -16
            ' because Int rounds toward negative infinity.
            Dim oat As Double = Int(mOAT.Value / 256)
            Environment.oat = oat

            ' Scales the Short to degrees. Raw values above 32767 arrive negative, so the wrap
            ' below adds 360: raw -16384 gives Int(-90.0014) = -91, which is stored as 269.
            Dim windDir As Double = Int((mWindDir.Value * 360) / 65535)
            If windDir < 0 Then windDir = 360 + windDir
            Environment.windDir = windDir

            Dim windSpeed As Double = Int((mWindSpeed.Value))
            Environment.windSpeed = windSpeed

            Dim acNumber As String

            acNumber = aircraftNameOffset.Value
            sim.aircraft = acNumber

            aircraft.airstairs = airstairs.Value

            ' process ENG 1 N1 / N2
            aircraft.Engines.ENG1.N1 = mENG1n1.Value
            aircraft.Engines.ENG1.N2 = mENG1n2.Value

            ' process ENG 2 N1 / N2
            aircraft.Engines.ENG2.N1 = mENG2n1.Value
            aircraft.Engines.ENG2.N2 = mENG2n2.Value

            ' process GW
            Dim gwValue As Double = GW.Value
            aircraft.weights.GW.value = gwValue

            ' process FUEL
            Dim fuelValue As Integer = fuel.Value
            aircraft.weights.FUEL.value = fuelValue

            ' process EW
            Dim ewValue As Integer = EW.Value / 256
            ' ewValue comes from a Double division assigned to an Integer, which rounds to nearest
            ' with ties to even instead of truncating. ZFW below is gross minus fuel, and PAYLOAD
            ' is ZFW minus empty weight. For example, GW 150000, FUEL 30000 and a scaled EW of
            ' 90000 give ZFW 120000 and PAYLOAD 30000.
            aircraft.weights.EW.value = ewValue

            ' process ZFW
            aircraft.weights.ZFW.value = Int(gwValue - fuelValue)

            ' process PAYLOAD
            aircraft.weights.PAYLOAD.value = Int(aircraft.weights.ZFW.value - ewValue)

            ' process LAT
            Dim latValue As Double = mLAT.Value
            Dim lonValue As Double = mLON.Value
            ' Coordinates are kept as text in the current culture's number format.
            Airdata.lat = latValue.ToString
            Airdata.lon = lonValue.ToString

            Dim trueHeading As Double = Int(mHeading.Value)
            Airdata.tHdg = trueHeading

            ' monitor crossfeed signals
            mMSGFMC.Value = Prosim.msgFMC
            ' These writes happen after this cycle's Process call, so the Default-group mMSGFMC
            ' value reaches the simulator on the next cycle. The three Keypress offsets belong to
            ' a separate group and are sent only when that group is processed.
            KeyMESSAGE.Value = sim.KEYMessage
            KEYlParam.Value = sim.KEYlParam
            KEYwParam.Value = sim.KEYwParam

            ' Outbound reload FP
            If ivao.reloadFP = 1 And _softreload = False Then
                ' Trace: a cycle with reloadFP = 1 and no latch writes 1 and sets the latch. The
                ' next cycle fails the test, so reloadFP is reset to 0 and the latch is cleared,
                ' which gives one write per request.
                mReloadFP.Value = ivao.reloadFP
                _softreload = True
            Else
                ivao.reloadFP = 0
                _softreload = False
            End If


            If pauseSwitch.Value = 1 Then
                sim.fsPause = True
            Else
                sim.fsPause = False
            End If
            If slewState.Value = 1 Then
                sim.fsSlew = True
            Else
                sim.fsSlew = False
            End If

            ' Pause or slew takes precedence: status 1 and message 201 apply while either offset
            ' reads 1.
            If pauseSwitch.Value = 1 Or slewState.Value = 1 Then
                Info.message = "PAUSE OR SLEW"
                Info.status = 1
                mySYS.status.messages.AddId(201)
            Else

                If pauseSwitch.Value = 0 And slewState.Value = 0 Then
                    Info.status = 0
                    Info.message = ""
                    mySYS.status.messages.unset(201)
                    mySYS.status.messages.unset(250)
                Else
                    ' Reached only when neither offset reads 1 and at least one is not 0, such as
                    ' a value of 2. The state is then reported like a disconnection with message
                    ' 250, and status 2 also stops ServiceTask from polling.
                    Info.status = 2
                    Info.message = "DISCONNECTED"

                    mySYS.status.messages.AddId(250)
                End If
            End If


        Catch ex As FSUIPC.FSUIPCException
            ' FSUIPC errors log only their message, at ERROR level, while any other exception is
            ' logged in full at FATAL. Both paths close the connection.
            log.addlog(ex.Message, clsLog.Level.[ERROR], _classString)
            CloseFSUIPC()
        Catch ex As Exception

            log.addlog(ex.ToString, clsLog.Level.FATAL, _classString)
            CloseFSUIPC()
        End Try
    End Sub

    ''' <summary>
    ''' The closing message is logged only when leaving a status other than 2, but status 2 and
    ''' message 250 are set on every call.
    ''' </summary>
    Public Sub CloseFSUIPC()
        If Not Info.status = 2 Then log.addlog("Closing FSUIPC connection!", clsLog.Level.INFO, _classString)

        Info.status = 2
        mySYS.status.messages.AddId(250)

        FSUIPCConnection.Close()

    End Sub

    ''' <summary>
    ''' Opens the connection and immediately runs one polling cycle, so sim.FSUIPCversion and
    ''' Info.status are filled before they are logged and stored in Info. On failure the error is
    ''' logged only if the status was not already 2, so repeated attempts while disconnected stay
    ''' quiet.
    ''' </summary>
    Public Sub OpenFSUIPC()
        Try
            FSUIPCConnection.Open()
            ProcessFSUIPC()
            log.addlog("Opening FSUIPC Connection: OK - " & FSUIPCConnection.FlightSimVersionConnected.ToString() & " [FSUIPC " & sim.FSUIPCversion & "] ", clsLog.Level.INFO, _classString)


            Info.FS = FSUIPCConnection.FlightSimVersionConnected.ToString()
            Info.FSUIPC = sim.FSUIPCversion
        Catch ex As Exception

            If Not Info.status = 2 Then log.addlog("OpenFSUIPC: " & ex.Message, clsLog.Level.FATAL, _classString)
            CloseFSUIPC()

        End Try

    End Sub


    ''' <summary>
    ''' Handles one HTTP query. The command key selects an action, which is carried out only while
    ''' Info.status is 0; status 1 and 2 return fixed messages. Sent controls reply with an empty
    ''' string, reads and door status reply with a value, and problems reply with an error text. Any
    ''' exception, including CInt failing on non-numeric input, yields "Unable to send command to
    ''' FS".
    ''' </summary>
    Public Function ProcessHTTPRequest(ByVal request As Uri) As String

        Try
            If Not validKey("command", request) Then Return "Invalid Query: " & request.Query.ToString

            ' Lower-cased for the Select below, although Option Compare Text already makes those
            ' tests case-insensitive.
            Dim requestString As String = HttpUtility.ParseQueryString(request.Query).Get("command").ToLower

            Select Case Info.status
                Case 0


                    Select Case requestString

                        Case "doors"

                            If Not validKey("value", request) Then Return "Invalid Query: " & request.Query.ToString

                            Dim doorOption As String = HttpUtility.ParseQueryString(request.Query).Get("value")

                            ' Values 1 to 4 flip bit n-1 of the door field, and the reply then
                            ' waits two seconds in doorStatus; "status" replies at once. For
                            ' example, a reply of "1001" means doors 1 and 4 read as open.
                            Select Case doorOption.ToLower
                                Case "1"
                                    allDoors.Value(0) = Not allDoors.Value(0)
                                Case "2"
                                    allDoors.Value(1) = Not allDoors.Value(1)
                                Case "3"
                                    allDoors.Value(2) = Not allDoors.Value(2)
                                Case "4"
                                    allDoors.Value(3) = Not allDoors.Value(3)
                                Case "status"
                                    Return doorStatus(False)
                                Case Else
                                    Return String.Format("Invalid value {0} for command {1}", doorOption, requestString)
                            End Select

                            Return doorStatus()

                        Case "atc"
                            ' A missing option gives an empty string, which falls through to the
                            ' invalid-command reply.
                            Dim msg As String = If(request.ToString.ToUpper.Contains("OPTION="), HttpUtility.ParseQueryString(request.Query).Get("option"), "")
                            log.addlog("Sending ATC command: " & msg, clsLog.Level.DEBUG, _classString)
                            ' Control numbers for the ATC menu: digits 1 to 9 are consecutive, 0
                            ' follows 9, and exit comes just before 1. msg is reused to hold the
                            ' chosen number as text, and CInt converts it back when it is written.
                            Dim FS_ATC_MENU As Integer = &H1001C

                            Dim FS_ATC_EXIT As Integer = &H1027B
                            Dim FS_ATC_1 As Integer = &H1027C
                            Dim FS_ATC_2 As Integer = &H1027D
                            Dim FS_ATC_3 As Integer = &H1027E
                            Dim FS_ATC_4 As Integer = &H1027F
                            Dim FS_ATC_5 As Integer = &H10280
                            Dim FS_ATC_6 As Integer = &H10281
                            Dim FS_ATC_7 As Integer = &H10282
                            Dim FS_ATC_8 As Integer = &H10283
                            Dim FS_ATC_9 As Integer = &H10284
                            Dim FS_ATC_0 As Integer = &H10285
                            Select Case msg
                                Case "0"
                                    msg = FS_ATC_0
                                Case "1"
                                    msg = FS_ATC_1
                                Case "2"
                                    msg = FS_ATC_2
                                Case "3"
                                    msg = FS_ATC_3
                                Case "4"
                                    msg = FS_ATC_4
                                Case "5"
                                    msg = FS_ATC_5
                                Case "6"
                                    msg = FS_ATC_6
                                Case "7"
                                    msg = FS_ATC_7
                                Case "8"
                                    msg = FS_ATC_8
                                Case "9"
                                    msg = FS_ATC_9
                                Case "exit"
                                    msg = FS_ATC_EXIT
                                Case "menu"
                                    msg = FS_ATC_MENU
                                Case Else
                                    Return "Invalid ATC command"
                            End Select
                            log.addlog("Sending ATC FSControl: " & msg, clsLog.Level.DEBUG, _classString)
                            ' Sending FSControl
                            mFSControl.Value = CInt(msg)
                            ' Processing only the FSControls group sends the control at once,
                            ' independently of the Default polling cycle.
                            FSUIPCConnection.Process("FSControls")
                            Return ""
                        Case "fscontrol"
                            ' A missing num or param defaults to 0. The parameter is written
                            ' before the control number, and both go out in one Process call.
                            Dim msgNum As String = If(request.ToString.ToUpper.Contains("NUM="), HttpUtility.ParseQueryString(request.Query).Get("num"), "0")
                            Dim msgParam As String = If(request.ToString.ToUpper.Contains("PARAM="), HttpUtility.ParseQueryString(request.Query).Get("param"), "0")

                            log.addlog("Sending FSControl: " & msgNum & "(" & msgParam & ")", clsLog.Level.DEBUG, _classString)
                            mFSControlParam.Value = CInt(msgParam)
                            mFSControl.Value = CInt(msgNum)

                            FSUIPCConnection.Process("FSControls")
                            Return ""
                        Case "airstairs"
                            ' The option is acted on only when validation reports "True"; the
                            ' reply is empty either way.
                            Dim validate As Dictionary(Of String, String) = validateHTTPRequest(request, {"option"}, False, True)
                            If validate("result") = "True" Then
                                doAircraftMove(validate("option"))

                            End If
                            Return ""
                        Case "fsuipc"
                            ' Generic offset access: offset is hex digits without a prefix, type
                            ' is one of BYTE, SHORT, INTEGER, SINGLE, LONG, DOUBLE or STRING, and
                            ' rw is R or W. After a successful write, echo=1 returns a fresh read
                            ' of the same offset.
                            Dim rw As String = If(request.ToString.ToUpper.Contains("RW="), HttpUtility.ParseQueryString(request.Query).Get("rw"), "0")
                            Dim offset As String = If(request.ToString.ToUpper.Contains("OFFSET="), HttpUtility.ParseQueryString(request.Query).Get("offset"), "0")
                            Dim typeStr As String = If(request.ToString.ToUpper.Contains("TYPE="), HttpUtility.ParseQueryString(request.Query).Get("type"), "0")
                            Dim value As String = If(request.ToString.ToUpper.Contains("VALUE="), HttpUtility.ParseQueryString(request.Query).Get("value"), "0")

                            Select Case rw.ToUpper
                                Case "R"

                                    Dim result As String = r_offset(offset, typeStr)
                                    log.addlog("Reading FSUIPC: " & offset & "(" & result & ")", clsLog.Level.DEBUG, _classString)
                                    Return result
                                Case "W"
                                    Dim result As String = w_offset(offset, typeStr, value)
                                    log.addlog("Sending FSUIPC: " & offset & "(" & value & ")", clsLog.Level.DEBUG, _classString)
                                    If Not result = "OK" Then Return result
                                    Dim echo As String = If(request.ToString.ToUpper.Contains("ECHO="), HttpUtility.ParseQueryString(request.Query).Get("echo"), "0")
                                    If echo = "1" Then
                                        Return r_offset(offset, typeStr)
                                    End If
                                    Return ""
                            End Select
                            ' Reached for any rw other than R or W, including the default 0.
                            Return "Invalid RW value"
                        Case "keystroke"
                            ' There is no default here: a missing key passes Nothing to
                            ' Regex.Match, which throws, so the generic failure message is
                            ' returned.
                            Dim _key As String = HttpUtility.ParseQueryString(request.Query).Get("key")
                            Dim shift As String = If(request.ToString.ToUpper.Contains("SHIFT="), HttpUtility.ParseQueryString(request.Query).Get("shift"), "")
                            ' shift 0 to 3 selects no modifier, Shift, Ctrl or Ctrl+Shift. The
                            ' dictionary lookup converts the text to an Integer key, so a value
                            ' outside 0 to 3, or non-numeric text, throws and ends in the generic
                            ' failure message.
                            Dim dicSHIFT As New Dictionary(Of Integer, String)

                            ' An absent or empty shift is treated as 0.
                            If IsNothing(shift) Or shift = "" Then shift = "0"
                            dicSHIFT.Add(0, "NONE")
                            dicSHIFT.Add(1, "SHIFT")
                            dicSHIFT.Add(2, "CTRL")
                            dicSHIFT.Add(3, "CTRL+SHIFT")
                            log.addlog(String.Format("KEY: {0} - SHIFT CODE: {1}", _key, dicSHIFT(shift)), clsLog.Level.DEBUG, _classString)
                            ' Accepts exactly F1 to F12, RETURN, or a single word character
                            ' (letter, digit or underscore), in any case.
                            Dim mm As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(_key, "^(F(1[0-2]|[1-9])|RETURN|(\w))$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                            If Not mm.Success Then
                                log.addlog("Invalid keystroke: " & _key, clsLog.Level.[ERROR], _classString)
                                Return "Invalid keystroke: " & _key
                            End If
                            Dim key As Integer
                            If System.Text.RegularExpressions.Regex.Match(_key, "F(1[0-2]|[1-9])|RETURN", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success Then

                                ' Function keys and RETURN take their Windows virtual-key codes.
                                ' Because of Option Compare Text, this Select matches "f5" as well
                                ' as "F5".
                                Select Case _key
                                    Case "F1" : key = 112
                                    Case "F2" : key = 113
                                    Case "F3" : key = 114
                                    Case "F4" : key = 115
                                    Case "F5" : key = 116
                                    Case "F6" : key = 117
                                    Case "F7" : key = 118
                                    Case "F8" : key = 119
                                    Case "F9" : key = 120
                                    Case "F10" : key = 121
                                    Case "F11" : key = 122
                                    Case "F12" : key = 123
                                    Case "RETURN" : key = 13
                                    Case Else
                                        key = 0
                                End Select
                            Else
                                ' A single character takes the character code of its upper-case
                                ' form, so "a" gives 65.
                                key = Asc(_key.ToUpper)
                            End If
                            ' The modifier is added in multiples of 256, so "a" with shift 2 gives
                            ' 65 + 512 = 577, which is sent as the parameter of control 1070.
                            If shift = "1" Or shift = "2" Or shift = "3" Then
                                key += 256 * CInt(shift)
                            End If
                            mFSControlParam.Value = key
                            mFSControl.Value = 1070
                            FSUIPCConnection.Process("FSControls")
                            Return ""
                        Case Else
                            Dim errorM As String = "Invalid FS commmand: " & requestString
                            log.addlog(errorM, clsLog.Level.WARN, _classString)
                            Return errorM


                    End Select


                ' Requests made during pause or slew are refused and logged, not queued.
                Case 1
                    log.addlog("Could not process request, FS in pause or slew ... : " & request.ToString, clsLog.Level.[ERROR], _classString)
                    Return "FS in pause or slew..."
                Case 2
                    log.addlog("Could not process request, FS not found... : " & request.ToString, clsLog.Level.[ERROR], _classString)
                    Return "FS not running..."
                Case Else
                    log.addlog("UNKNOWN ERROR: " & request.ToString, clsLog.Level.[ERROR], _classString)
                    Return "UNKNOWN ERROR"

            End Select


        Catch ex As Exception

            Dim msg As String = "Unable to send command to FS"
            log.addlog(msg & ": " & ex.ToString, clsLog.Level.FATAL, _classString)
            Return msg
        End Try

    End Function

    ''' <summary>
    ''' Acts only from an end position: "extend" when the stairs read 0, "retract" when they read
    ''' 100. Readings in between, or any other option, do nothing, and the same control number is
    ''' sent for both directions.
    ''' </summary>
    Private Sub doAircraftMove(ByVal newState As String)
        Try
            Dim execute As Boolean = False
            Select Case newState

                Case "extend"
                    If aircraft.airstairs = 0 Then execute = True
                Case "retract"
                    If aircraft.airstairs = 100 Then execute = True
                Case Else
                    Exit Sub
            End Select
            If execute Then

                mFSControl.Value = 66390
                FSUIPCConnection.Process("FSControls")
            End If
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _classString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a four-character string from door bits 0 to 3, with "1" for a set bit. By default it
    ''' first blocks the calling thread for two seconds.
    ''' </summary>
    Public Function doorStatus(Optional ByVal sleep As Boolean = True) As String
        If sleep Then System.Threading.Thread.Sleep(2000)

        Dim door1 As String = If(allDoors.Value(0), "1", "0")
        Dim door2 As String = If(allDoors.Value(1), "1", "0")
        Dim door3 As String = If(allDoors.Value(2), "1", "0")
        Dim door4 As String = If(allDoors.Value(3), "1", "0")

        Dim statusString As String = door1 & door2 & door3 & door4

        Return statusString
    End Function
    ''' <summary>
    ''' One reusable offset per data type, shared by r_offset and w_offset. Each lives in its own
    ''' group named after its type, so processing it touches no other offset.
    ''' </summary>
    Private byteRead As FSUIPC.Offset(Of Byte)
    Private shortRead As FSUIPC.Offset(Of Short)
    Private integerRead As FSUIPC.Offset(Of Integer)
    Private singleRead As FSUIPC.Offset(Of Single)
    Private longRead As FSUIPC.Offset(Of Long)
    Private doubleRead As FSUIPC.Offset(Of Double)
    Private stringRead As FSUIPC.Offset(Of String)

    ''' <summary>
    ''' Reads one offset of the named type. The previous offset of that type is disconnected, a new
    ''' one is created at the hex address, its group is processed, and the value is returned as
    ''' text. The "&amp;H" prefix lets the offset text convert to a number, so "0BC8" becomes 3016.
    ''' Unknown types return "INVALID TYPE", and failures return an error text rather than throwing.
    ''' </summary>
    Public Function r_offset(ByVal offset As String, ByVal type As String) As String
        Try

            Select Case type.ToUpper
                Case "BYTE"
                    If byteRead IsNot Nothing Then byteRead.Disconnect()
                    byteRead = New FSUIPC.Offset(Of Byte)("CustomByte", "&H" & offset)
                    FSUIPCConnection.Process("CustomByte")
                    Return byteRead.Value
                Case "SHORT"
                    If shortRead IsNot Nothing Then shortRead.Disconnect()
                    shortRead = New FSUIPC.Offset(Of Short)("CustomShort", "&H" & offset)
                    FSUIPCConnection.Process("CustomShort")
                    Return shortRead.Value
                Case "INTEGER"
                    If integerRead IsNot Nothing Then integerRead.Disconnect()
                    integerRead = New FSUIPC.Offset(Of Integer)("CustomInteger", "&H" & offset)
                    FSUIPCConnection.Process("CustomInteger")
                    Return integerRead.Value

                Case "SINGLE"
                    If singleRead IsNot Nothing Then singleRead.Disconnect()
                    singleRead = New FSUIPC.Offset(Of Single)("CustomSingle", "&H" & offset)
                    FSUIPCConnection.Process("CustomSingle")
                    Return singleRead.Value
                Case "LONG"
                    If longRead IsNot Nothing Then longRead.Disconnect()
                    longRead = New FSUIPC.Offset(Of Long)("CustomLong", "&H" & offset)
                    FSUIPCConnection.Process("CustomLong")
                    Return longRead.Value
                Case "DOUBLE"
                    If doubleRead IsNot Nothing Then doubleRead.Disconnect()
                    doubleRead = New FSUIPC.Offset(Of Double)("CustomDouble", "&H" & offset)
                    FSUIPCConnection.Process("CustomDouble")
                    Return doubleRead.Value
                Case "STRING"
                    If stringRead IsNot Nothing Then stringRead.Disconnect()
                    stringRead = New FSUIPC.Offset(Of String)("CustomString", "&H" & offset)
                    FSUIPCConnection.Process("CustomString")
                    Return stringRead.Value
                Case Else
                    Return "INVALID TYPE"
            End Select


        Catch ex As Exception
            handleException(ex, _classString, "r_offset: Unable to read offset ->")
            Return "UNABLE TO READ OFFSET " & offset & " ERROR " & ex.Message
        End Try


    End Function


    ''' <summary>
    ''' Follows the same pattern as r_offset, but converts the text value to the offset's type and
    ''' assigns it before the group is processed, so it is written in that call. A value that does
    ''' not convert, such as "abc" for INTEGER, lands in the catch and returns an error text.
    ''' Success returns "OK", which ProcessHTTPRequest checks.
    ''' </summary>
    Public Function w_offset(ByVal offset As String, ByVal type As String, ByVal value As String) As String
        Try


            Select Case type.ToUpper
                Case "BYTE"

                    If byteRead IsNot Nothing Then byteRead.Disconnect()
                    byteRead = New FSUIPC.Offset(Of Byte)("CustomByte", "&H" & offset)
                    byteRead.Value = value
                    FSUIPCConnection.Process("CustomByte")
                Case "SHORT"

                    If shortRead IsNot Nothing Then shortRead.Disconnect()
                    shortRead = New FSUIPC.Offset(Of Short)("CustomShort", "&H" & offset)
                    shortRead.Value = value
                    FSUIPCConnection.Process("CustomShort")
                Case "INTEGER"
                    If integerRead IsNot Nothing Then integerRead.Disconnect()
                    integerRead = New FSUIPC.Offset(Of Integer)("CustomInteger", "&H" & offset)
                    integerRead.Value = value
                    FSUIPCConnection.Process("CustomInteger")
                Case "SINGLE"
                    If singleRead IsNot Nothing Then singleRead.Disconnect()
                    singleRead = New FSUIPC.Offset(Of Single)("CustomSingle", "&H" & offset)
                    singleRead.Value = value
                    FSUIPCConnection.Process("CustomSingle")
                Case "LONG"
                    If longRead IsNot Nothing Then longRead.Disconnect()
                    longRead = New FSUIPC.Offset(Of Long)("CustomLong", "&H" & offset)
                    longRead.Value = value
                    FSUIPCConnection.Process("CustomLong")
                Case "DOUBLE"
                    If doubleRead IsNot Nothing Then doubleRead.Disconnect()
                    doubleRead = New FSUIPC.Offset(Of Double)("CustomDouble", "&H" & offset)
                    doubleRead.Value = value
                    FSUIPCConnection.Process("CustomDouble")
                Case "STRING"
                    If stringRead IsNot Nothing Then stringRead.Disconnect()
                    stringRead = New FSUIPC.Offset(Of String)("CustomString", "&H" & offset)
                    stringRead.Value = value
                    FSUIPCConnection.Process("CustomString")
                Case Else
                    Return "INVALID OFFSET TYPE"
            End Select

            Return "OK"
        Catch ex As Exception
            handleException(ex, _classString, "w_offset: Unable to write offset ->")
            Return "UNABLE TO WRITE OFFSET " & offset & " ERROR " & ex.Message
        End Try

    End Function


    ''' <summary>
    ''' Use this for Write Offset to default FSUIPC.Default
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="newValue"></param>
    ''' <param name="offsetStr"></param>
    ''' <remarks></remarks>
    Public Sub writeOffset(ByRef value As Object, ByVal newValue As String, ByVal offsetStr As String)
        Try
            ' Assigns through the ByRef parameter, so the caller's variable receives the new text;
            ' offsetStr is used only in the log line.
            value = newValue
            log.addlog("Setting offset " & offsetStr & " = " & newValue, clsLog.Level.VERB, _classString)
        Catch ex As Exception
            handleException(ex, _classString, "Write Offset")
        End Try
    End Sub

    ''' <summary>
    ''' Polls only while not disconnected, and reads the simulator before comparing doors so that
    ''' checkDoorStatus sees this cycle's values.
    ''' </summary>
    Public Overrides Sub ServiceTask()
        If Not Info.status = 2 Then
            ProcessFSUIPC()
            checkDoorStatus()
        End If
    End Sub


    ' FCU
    Private fcu_monitor As MonitoredOffset(Of BitArray)


    Public Structure _INFO
        Public status As Integer
        Public FS As String
        Public FSUIPC As String
        Public message As String


        ''' <summary>
        ''' Returns three lines: the simulator, the FSUIPC version, then the current message, which
        ''' is empty in status 0.
        ''' </summary>
        Public Function lblStatus() As String
            Dim text As String = ""
            text = text & "FS: " & Me.FS & vbNewLine
            text = text & "FSUIPC: " & Me.FSUIPC & vbNewLine
            text = text & Me.message
            Return text
        End Function

    End Structure

    ''' <summary>
    ''' An offset that also watches itself. It stays registered in its group like any FSUIPC.Offset,
    ''' so that group's Process calls refresh its Value, while a one-second timer compares the value
    ''' with the last one seen and raises ValueChanged.
    ''' </summary>
    Private Class MonitoredOffset(Of T)
        Inherits FSUIPC.Offset(Of T)

        ''' <summary>
        ''' The last value published through ValueChanged, compared with Equals on each tick.
        ''' </summary>
        Private lastValue As T
        ''' <summary>
        ''' False until the first tick in status 0, and cleared whenever the status leaves 0, so a
        ''' reconnect publishes the current value again.
        ''' </summary>
        Private initialized As Boolean

        Public Event ValueChanged As ValueChangedHandler

        Private WithEvents _threadTimer As System.Timers.Timer

        Public Sub New(ByVal dataGroupName As String, ByVal address As Integer, Optional ByVal length As Integer = 0, Optional ByVal isWriteOnly As Boolean = False)
            MyBase.New(dataGroupName, address, length, isWriteOnly)
        End Sub

        Public Sub StartMonitoring()
            initialized = False
            log.addlog("Monitoring offset: " & Hex(Address), clsLog.Level.DEBUG, _classString)
            ' System.Timers.Timer raises Elapsed on a thread-pool thread, so ValueChanged handlers
            ' run off the thread that started monitoring.
            _threadTimer = New System.Timers.Timer(1000)
            _threadTimer.Start()
        End Sub

        Private Sub checkValue() Handles _threadTimer.Elapsed
            Try
                ' Tests mySYS.fs.Info.status rather than any state of its own, so monitoring
                ' pauses whenever that status is not 0.
                If mySYS.fs.Info.status = 0 Then
                    If initialized Then
                        If Not Value.Equals(lastValue) Then
                            lastValue = Value
                            RaiseEvent ValueChanged(Value)
                        End If
                    Else
                        lastValue = Value
                        RaiseEvent ValueChanged(Value)
                        initialized = True
                    End If
                Else
                    If initialized Then initialized = False
                End If
            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, "FSUIPC.MONITOR")
            End Try
        End Sub

        Public Delegate Sub ValueChangedHandler(ByVal newValue As T)
    End Class

    REM Sim
    Public Class clsSim
        ''' <summary>
        ''' Version text such as "5.123", or "NULL" when the offset reads 0.
        ''' </summary>
        Public FSUIPCversion As String
        Public aircraft As String
        Public fsPause As Boolean
        Public fsSlew As Boolean
        Public KEYMessage As Integer
        Public KEYlParam As Integer
        Public KEYwParam As Integer
    End Class

    Public Class clsAirdata
        ''' <summary>
        ''' Speeds are whole numbers after Int in ProcessFSUIPC; gs is in knots and is read by
        ''' getFlightPhase.
        ''' </summary>
        Public ias As Double
        Public gs As Double
        Public tas As Double
        ''' <summary>
        ''' Feet, floored.
        ''' </summary>
        Public altitude As Double
        Public lat As String
        Public lon As String
        Public tHdg As Integer
        Public onGround As Boolean

    End Class
    REM IVAO
    Public Class clsIVAO
        ''' <summary>
        ''' Set to 1 to request one reload write; ProcessFSUIPC resets it to 0 on the following
        ''' cycle.
        ''' </summary>
        Public reloadFP As Int16
    End Class


    REM PROSIM

    Public Class clsProsim
        ''' <summary>
        ''' Copied each cycle into the offset whose hex address comes from the ProSim737.CDUOffset
        ''' setting.
        ''' </summary>
        Public msgFMC As Int16
    End Class

    REM SYSTEMS

    Public Class clsSystems


        ''' <summary>
        ''' doors(i) false= closed - true = open
        ''' </summary>
        ''' <remarks></remarks>
        Public doors As BitArray


        REM Lights
        Public Class clsLights
            Public navigation As Boolean = False
            Public landing As Boolean = False
            Public anticollision As Boolean = False
            Public strobe As Boolean = False
        End Class

        Public lights As New clsLights
    End Class

    REM ENVIRONMENT
    Public Class clsEnvironment
        Public oat As Double
        ''' <summary>
        ''' Degrees from 0 to 360 after the negative wrap in ProcessFSUIPC.
        ''' </summary>
        Public windDir As Double
        Public windSpeed As Double
    End Class

    Public Class clsAircraft
        ''' <summary>
        ''' 0 is retracted and 100 is extended; doAircraftMove acts only at these two values.
        ''' </summary>
        Public airstairs As Double
        Public Structure _Engines
            Public Structure Engine
                Public N1 As Double
                Public N2 As Double
            End Structure

            Public ENG1 As Engine
            Public ENG2 As Engine
        End Structure


        ''' <summary>
        ''' Each weight keeps its value in pounds. toKg multiplies by 0.453592 and floors, so 1000
        ''' gives 453. toLbs only floors, which matters for the Double in GrossWeight: 1500.7 gives
        ''' 1500.
        ''' </summary>
        Public Structure _weights
            Public Structure _payload
                Public value As Integer
                Public Function toKg() As Integer
                    Return Int(value * 0.453592)
                End Function
                Public Function toLbs() As Integer
                    Return Int(value)
                End Function
            End Structure
            Public Structure ZeroFuelWeight
                Public value As Integer
                Public Function toKg() As Integer
                    Return Int(value * 0.453592)
                End Function
                Public Function toLbs() As Integer
                    Return Int(value)
                End Function
            End Structure
            Public Structure EmptyWeight
                Public value As Integer
                Public Function toKg() As Integer
                    Return Int(value * 0.453592)
                End Function
                Public Function toLbs() As Integer
                    Return Int(value)
                End Function
            End Structure
            Public Structure GrossWeight
                Public value As Double
                Public Function toKg() As Integer
                    Return Int(value * 0.453592)
                End Function
                Public Function toLbs() As Integer
                    Return Int(value)
                End Function
            End Structure
            Public Structure FuelWeight
                Public value As Integer
                Public Function toKg() As Integer
                    Return Int(value * 0.453592)
                End Function
                Public Function toLbs() As Integer
                    Return Int(value)
                End Function
            End Structure

            Public PAYLOAD As _payload
            Public ZFW As ZeroFuelWeight
            Public EW As EmptyWeight
            Public GW As GrossWeight
            Public FUEL As FuelWeight
        End Structure

        Public Engines As _Engines
        Public weights As _weights
    End Class

    REM

    Private ReadOnly allDoors As New FSUIPC.Offset(Of BitArray)("Default", 13159, 1)


    REM Aircraft offsets

    Private ReadOnly onGround As New FSUIPC.Offset(Of Short)("Default", 870)
    ''' <summary>
    ''' 24 bytes of aircraft name text, copied to sim.aircraft each cycle.
    ''' </summary>
    Private ReadOnly aircraftNameOffset As New FSUIPC.Offset(Of String)("Default", 12640, 24)


    'SPEED
    Private ReadOnly mIAS As New FSUIPC.Offset(Of Integer)("Default", 700)
    Private ReadOnly mTAS As New FSUIPC.Offset(Of Integer)("Default", 696)
    Private ReadOnly mGS As New FSUIPC.Offset(Of Integer)("Default", 692)

    ''' <summary>
    ''' These two offsets sit in their own FSControls group, so writing them has no effect until
    ''' ProcessHTTPRequest or doAircraftMove processes that group. The parameter is set before the
    ''' control number in the same batch.
    ''' </summary>
    Private ReadOnly mFSControl As New FSUIPC.Offset(Of Integer)("FSControls", 12560)
    Private ReadOnly mFSControlParam As New FSUIPC.Offset(Of Integer)("FSControls", 12564)

    'Pause/Slew
    Private ReadOnly slewState As New FSUIPC.Offset(Of Short)("Default", 1500)
    ''' <summary>
    ''' Pause and slew are each compared with 0 and 1 in ProcessFSUIPC to choose Info.status.
    ''' </summary>
    Private ReadOnly pauseSwitch As New FSUIPC.Offset(Of Short)("Default", 612)


    'Keypress offset
    Private ReadOnly KeyMESSAGE As New FSUIPC.Offset(Of Integer)("Keypress", 12800)  '0x3200
    Private ReadOnly KEYwParam As New FSUIPC.Offset(Of Integer)("Keypress", 12804)  '0x3204
    Private ReadOnly KEYlParam As New FSUIPC.Offset(Of Integer)("Keypress", 12808)  '0x3208


    ' ALTITUDE
    Private ReadOnly mALT As New FSUIPC.Offset(Of Double)("Default", 24608)

    ' TRUE HDG
    Private ReadOnly mHeading As New FSUIPC.Offset(Of Double)("Default", 716)
    ''' <summary>
    ''' Temperature, wind speed and wind direction are signed Shorts; ProcessFSUIPC applies their
    ''' scaling.
    ''' </summary>
    Private ReadOnly mOAT As New FSUIPC.Offset(Of Short)("Default", 3724)
    Private ReadOnly mWindDir As New FSUIPC.Offset(Of Short)("Default", 3730)
    Private ReadOnly mWindSpeed As New FSUIPC.Offset(Of Short)("Default", 3728)

    ''' <summary>
    ''' Read as a Short and shown as hexadecimal digits, split after the first digit.
    ''' </summary>
    Private FSUIPCversion As New FSUIPC.Offset(Of Short)("Default", 13062)


    ' ENGINES 1+2
    Private ReadOnly mENG1n1 As New FSUIPC.Offset(Of Short)("Default", 2200)
    ''' <summary>
    ''' N1 and N2 are copied unscaled into aircraft.Engines.
    ''' </summary>
    Private ReadOnly mENG1n2 As New FSUIPC.Offset(Of Short)("Default", 2198)
    Private ReadOnly mENG2n1 As New FSUIPC.Offset(Of Short)("Default", 2352)
    Private ReadOnly mENG2n2 As New FSUIPC.Offset(Of Short)("Default", 2350)

    ' GW
    Dim GW As New FSUIPC.Offset(Of Double)("Default", 12480)

    ' FUEL 
    Dim fuel As New FSUIPC.Offset(Of Integer)("Default", 4716)

    ' EW
    Dim EW As New FSUIPC.Offset(Of Integer)("Default", 4912)

    ' LAT-LON
    Dim mLAT As New FSUIPC.Offset(Of Double)("Default", 24592)
    ''' <summary>
    ''' Latitude and longitude doubles are copied as text into Airdata.
    ''' </summary>
    Dim mLON As New FSUIPC.Offset(Of Double)("Default", 24600)

    ''' <summary>
    ''' Declared WithEvents so that airstairsChanged can handle ValueChanged. It is created in the
    ''' constructor and is Nothing until then.
    ''' </summary>
    Private WithEvents airstairs As MonitoredOffset(Of Double)  ' 0 retracted - 100 extended

    ' KEY switches monitor
    Private MonitorLights As New FSUIPC.Offset(Of BitArray)("Default", 3340, 2)


    ' PROSIM FMC
    Private mMSGFMC As New FSUIPC.Offset(Of Short)("Default", CInt("&H" & config.hx("ProSim737.CDUOffset")))

    ' IVAO FMC 
    Private mReloadFP As New FSUIPC.Offset(Of Short)("Default", CInt("&H6640"))

    ''' <summary>
    ''' Public holders filled by ProcessFSUIPC on each cycle; sim, Prosim and ivao also carry values
    ''' that are written back to the simulator.
    ''' </summary>
    Public Airdata As New clsAirdata
    Public Environment As New clsEnvironment
    Public Systems As New clsSystems
    Public Prosim As New clsProsim
    Public sim As New clsSim
    Public aircraft As New clsAircraft
    Public ivao As New clsIVAO

End Class
End Namespace
