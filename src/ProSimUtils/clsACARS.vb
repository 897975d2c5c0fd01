' Tracks an airliner's gate-to-gate phases and reports them over HTTP. clsSensors polls ProSim's
' aircraft XML into door, brake, airborne, engine, gear and APU flags. clsOOOI steps through OUT,
' OFF, ON and IN from those flags; at each step it stamps the time, pushes an OOOI string to
' ProSim and builds a templated company message. Each clsACARSMSG turns its template into a URL
' that MessageSender queues and sends later, while PositionReporter posts the position on its own
' schedule. ProcessHTTPRequest dispatches inbound commands and message ids, and all parts share
' state through mySYS.ACARS. Option Compare Text makes string = and Select Case ignore letter
' case.
Option Compare Text
Option Explicit On
Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.Windows.Forms
Imports ProSimSDK
Imports ProSimUtils.mdlUtils
Namespace ProSimUtils
''' <summary>
''' manages ACARS
''' </summary>
''' <remarks></remarks>
Partial Public Class clsACARS

    ''' <summary>
    ''' Shared, so the private nested classes ClearanceMessages, PositionReporter and MessageSender
    ''' log under this same source name through clsACARS._module, while the other nested classes
    ''' keep their own instance-level names.
    ''' </summary>
    Private Shared _module As String = "ACARS"

    Private _weightandbalance As clsWeightAndBalance
    ''' <summary>
    ''' ACARS VARIABLES
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Structure _VARS
        ''' <summary>
        ''' Formatted OUT time, written by clsOOOI.convertTimes. Every field here is text, and VB
        ''' string comparison treats Nothing and "" as equal, so checks such as VARS._OUT = Nothing
        ''' treat a cleared field and a never-set field alike.
        ''' </summary>
        Dim _OUT As String
        Dim _OFF As String
        Dim _ON As String
        Dim _IN As String
        Dim _FOB As String
        ''' <summary>
        ''' Set only by the eta command of ProcessHTTPRequest. clsOOOI reads it to choose the
        ''' ETA-bearing labels QE and QF over QA and QB, and replaceContent puts it into {ETA}.
        ''' </summary>
        Dim _ETA As String
        ''' <summary>
        ''' Block and flight times are written by clsOOOI at the IN and ON events and are read back
        ''' only by the oooi command, which prints them as stored.
        ''' </summary>
        Dim _BLOCKTIME As String
        Dim _FLIGHTTIME As String

        ''' <summary>
        ''' Clears to "" rather than Nothing; since both compare equal, readers that test against
        ''' Nothing still see the fields as empty after a reset.
        ''' </summary>
        Sub reset()
            _OUT = ""
            _OFF = ""
            _ON = ""
            _IN = ""
            _FOB = ""
            _ETA = ""
            _BLOCKTIME = ""
            _FLIGHTTIME = ""
        End Sub
    End Structure

    ''' <summary>
    ''' A field, not a property, so code elsewhere can assign mySYS.ACARS.VARS._OUT and the other
    ''' members in place. As a property, the structure would come back as a copy and those member
    ''' assignments would no longer compile.
    ''' </summary>
    Public VARS As _VARS
    ''' <summary>
    ''' ACARS INFO
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure _INFO
        Dim status As Integer
        Dim message As String

        ''' <summary>
        ''' The label text is just message; status plays no part in it.
        ''' </summary>
        Function lblStatus() As String
            Dim lbl As String = ""
            lbl &= message
            Return lbl
        End Function
    End Structure

    Public Info As _INFO

    Public printer As clsPrinter

    Public WithEvents sensors As clsSensors

    Public WithEvents OOOI As clsOOOI

    Private positionService As PositionReporter

    Private ACARS_PROCESSOR As MessageSender

    Public WithEvents currentFlight As clsACARSFlight

    ''' <summary>
    ''' Filled once at construction from mdlUtils.getHDD_SN. It is then sent as the {HEX}
    ''' placeholder of company messages and as the hex parameter of position reports.
    ''' </summary>
    Public HEX As String = ""

    ''' <summary>
    ''' Builds the ACARS module
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Order matters: sensors, OOOI and printer come first, VARS is cleared, and only then are
        ' the two services built, whose constructors call start(). If any step throws, the catch
        ' logs it as FATAL and every member after that step stays Nothing.
        Try
            mySYS.log.addlog("Loading ACARS module...", clsLog.Level.INFO, _module)
            sensors = New clsSensors
            OOOI = New clsOOOI
            printer = New clsPrinter
            HEX = mdlUtils.getHDD_SN()
            currentFlight = New clsACARSFlight
            VARS.reset()
            positionService = New PositionReporter
            ACARS_PROCESSOR = New MessageSender
            ' The default template set is always installed and the custom set only when custom
            ' sending is on. That is the same flag clsACARSMSG checks before it reads
            ' customACARSMessages.
            mySYS.config.ACARS.ACARSMessages.setDefault()
            If CBool(mySYS.config.hx("ACARS.SendToCustomServer")) Then
                mySYS.config.ACARS.customACARSMessages.setCustom()
            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
        End Try
    End Sub

    ''' <summary>
    ''' asks ProSim for the ETA
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub updateETA()
        Try
            ' Only asks ProSim to downlink its ETA message; the reply is not parsed. The value
            ' itself lands in VARS._ETA when a request with command=eta reaches
            ' ProcessHTTPRequest.
            Dim uri As String = "http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=downlink&message=aoc.send.eta"
            Dim result As String = ""
            mySYS.log.addlog("Asking ProSim for ETA...", clsLog.Level.DEBUG, _module)
            mdlUtils.getHTML(uri, True)
        Catch ex As Exception
            mdlUtils.handleException(ex, _module, "updateETA")
        End Try
    End Sub

    ''' <summary>
    ''' sets an ACARS advisory on ProSim
    ''' </summary>
    ''' <param name="advisory"></param>
    ''' <remarks></remarks>
    Private Sub setAdvisory(advisory As String)
        ' Upper-casing lets clsOOOI pass "init" and "delay" as well as "POST". Any other text
        ' matches no case, so no request is made, yet the log line below still reports the
        ' advisory as set.
        advisory = advisory.ToUpper
        Try
            Select Case advisory
                Case "INIT"
                    ' Each advisory request has an empty content parameter; the message name alone
                    ' selects the advisory.
                    mdlUtils.getHTML("http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=uplink&message=aoc.advisory.initialize&content=", True)
                Case "DELAY"
                    mdlUtils.getHTML("http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=uplink&message=aoc.advisory.delay&content=", True)
                Case "POST"
                    mdlUtils.getHTML("http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=uplink&message=aoc.advisory.post&content=", True)
            End Select
            mySYS.log.addlog(advisory & " ADVISORY SET", clsLog.Level.INFO, _module)
        Catch ex As Exception
            mdlUtils.handleException(ex, _module, "setAdvisory")
        End Try
    End Sub

    ''' <summary>
    ''' CLASS THAT CONTAINS SENSORS INFO
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsSensors

        Private _module As String = "ACARS.SENSORS"

        ''' <summary>
        ''' These codes only travel in sensorChanged, and updateSensors raises it for ENTRYDOORS
        ''' alone. They don't give the character positions used by getSensors, whose order is
        ''' engines, parking brake, airborne, service doors, entry doors, gear, APU.
        ''' </summary>
        Public Enum sensors
            ENGINES = 0
            PARKINGBRAKE = 1
            LANDINGGEAR = 2
            AIRBORNE = 3
            SERVICEDOORS = 4
            ENTRYDOORS = 5
            GEAR = 6
            APU = 7
        End Enum

        ''' <summary>
        ''' The flags persist between polls. Each poll compares the new value with the stored one to
        ''' decide whether to log or raise a change.
        ''' </summary>
        Public engines As Boolean = False
        Public parkingBrake As Boolean = False
        Public landingGear As Boolean = False
        Public airborne As Boolean = False

        Public serviceDoors As Boolean = False
        Public entryDoors As Boolean = False
        Public gear As Boolean = False
        Public apu As Boolean = False


        Public Event sensorChanged(sensor As sensors, status As Boolean)


        ''' <summary>
        ''' False until the first poll that reads every expected node. getSensors returns "E" while
        ''' it is false, and any failed or unsuccessful poll sets it back to false.
        ''' </summary>
        Dim sensorsValid As Boolean


        ''' <summary>
        ''' System SENSORS
        ''' </summary>
        Public Sub New()

            mySYS.log.addlog("Initializing SENSORS...", clsLog.Level.INFO, _module)
        End Sub

        ''' <summary>
        ''' updates system sensors
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub updateSensors()

            Try
                Dim uri As String

                uri = "http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=aircraft"

                ' Scratch holder for each flag's previous value, reused for every sensor in turn.
                Dim oldEvent As Boolean = Nothing

                Dim xmlDoc As New System.Xml.XmlDocument
                ' With no resolver, Load does not fetch external DTDs or entities. Load itself
                ' still makes a blocking HTTP request to ProSim.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(uri)

                Dim xmlRoot As System.Xml.XmlNode = xmlDoc.DocumentElement


                'read info from xml
                Dim success As String = xmlRoot.SelectSingleNode("/root/success").InnerText
                ' The text comparison also accepts "TRUE" or "True". A reply without a success
                ' node makes InnerText throw, which the catch turns into an invalid poll.
                If success = "true" Then

                    'DOORS
                    Dim doors As System.Xml.XmlNodeList = xmlRoot.SelectNodes("/root/answer/aircraft/door")

                    'EQUIPMENT
                    Dim eqDoor As Boolean
                    'FWD ENTRY
                    Dim gdFWD As Boolean
                    'AFT ENTRY
                    Dim gdAFT As Boolean
                    'FWD SERVICE
                    Dim sdFWD As Boolean
                    'AFT SERVICE
                    Dim sdAFT As Boolean

                    'FWD CARGO
                    Dim crgFWD As Boolean
                    'AFT CARGO
                    Dim crgAFT As Boolean


                    ' The door locals start False, so a door missing from the reply counts as
                    ' closed.
                    For Each door As System.Xml.XmlNode In doors

                        ' Names are matched without regard to case, and overwing doors and unknown
                        ' names are skipped. A listed door without an open attribute throws and
                        ' invalidates the whole poll.
                        Select Case door.Attributes("name").InnerText
                            Case "Equip"
                                'equipment door
                                Dim equipDoorAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                ' Only an open value of "true", in any case, counts as open;
                                ' anything else, including an empty value, counts as closed.
                                eqDoor = CBool(equipDoorAttr)
                            Case "Fwd entry"
                                Dim entryDoorFWDAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                gdFWD = CBool(entryDoorFWDAttr)
                            Case "Left Fwd Overwing"
                                'not collected
                            Case "Left Aft Overwing"
                                'not collected
                            Case "Aft Entry"
                                'entry door AFT
                                Dim entryDoorAftAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                gdAFT = CBool(entryDoorAftAttr)

                            Case "Fwd Service"
                                'service door FWD
                                Dim serviceDoorFWDAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                sdFWD = CBool(serviceDoorFWDAttr)
                            Case "Right Fwd Overwing"
                                'not collected
                            Case "Right Aft Overwing"
                                'not collected
                            Case "Aft Service"
                                'service door AFT
                                Dim serviceDoorAftAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                sdAFT = CBool(serviceDoorAftAttr)
                            Case "Fwd Cargo"
                                'cargo door FWD
                                Dim cargoDoorfwdAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                crgFWD = CBool(cargoDoorfwdAttr)
                            Case "Aft Cargo"
                                'cargo door AFT
                                Dim cargoDoorAftAttr As Integer = If(door.Attributes("open").InnerText <> "true", 0, 1)
                                crgAFT = CBool(cargoDoorAftAttr)
                        End Select

                    Next

                    ' serviceDoors is built from the cargo and equipment doors, while the forward
                    ' and aft service doors feed entryDoors. With only the forward service door
                    ' open, entryDoors becomes True and serviceDoors stays False. clsOOOI tests
                    ' both flags, so moving a door between groups changes when OUT and IN fire.
                    oldEvent = serviceDoors
                    serviceDoors = crgAFT Or crgFWD Or eqDoor
                    If oldEvent <> serviceDoors Then mySYS.log.addlog("SERVICE DOORS SENSOR STATE CHANGE: " & CStr(serviceDoors), clsLog.Level.DEBUG, _module)
                    oldEvent = entryDoors
                    entryDoors = gdAFT Or gdFWD Or sdAFT Or sdFWD
                    ' Only a change of entryDoors raises sensorChanged; the other flags just log
                    ' their changes.
                    If oldEvent <> entryDoors Then RaiseEvent sensorChanged(sensors.ENTRYDOORS, entryDoors)

                    'APU
                    Dim apuNode As System.Xml.XmlNode = xmlRoot.SelectSingleNode("/root/answer/aircraft/APU")
                    oldEvent = Me.apu
                    ' The APU counts as running only when the node text is "on", in any case.
                    Me.apu = If(apuNode.InnerText <> "on", False, True)
                    If oldEvent <> Me.apu Then mySYS.log.addlog("APU STATE CHANGE: " & CStr(Me.apu), clsLog.Level.DEBUG, _module)
                    'PARKING BRAKE
                    Dim pbNode As System.Xml.XmlNode = xmlRoot.SelectSingleNode("/root/answer/aircraft/parkingBrake")
                    oldEvent = parkingBrake
                    parkingBrake = If(pbNode.InnerText <> "true", False, True)
                    If oldEvent <> parkingBrake Then mySYS.log.addlog("PARKING BRAKE STATE CHANGE: " & CStr(parkingBrake), clsLog.Level.DEBUG, _module)
                    'AIRBORNE
                    Dim groundNode As System.Xml.XmlNode = xmlRoot.SelectSingleNode("/root/answer/aircraft/groundState")
                    oldEvent = airborne
                    ' Inverted: the aircraft counts as airborne for any groundState text other
                    ' than "true", including an empty node.
                    airborne = If(groundNode.InnerText = "true", False, True)
                    If oldEvent <> airborne Then mySYS.log.addlog("AIRBORNE STATE CHANGE: " & CStr(airborne), clsLog.Level.DEBUG, _module)

                    'ENGINES
                    Dim engNode As System.Xml.XmlNode = xmlRoot.SelectSingleNode("/root/answer/aircraft/engineState")
                    oldEvent = engines
                    ' Either engine reporting On sets the flag. Or evaluates both sides, so both
                    ' attributes must be present or the poll fails.
                    engines = engNode.Attributes("engine1").InnerText = "On" Or engNode.Attributes("engine2").InnerText = "On"
                    If oldEvent <> engines Then mySYS.log.addlog("ENGINES STATE CHANGE: " & CStr(engines), clsLog.Level.DEBUG, _module)
                    'LANDING GEAR
                    Dim gearNode As System.Xml.XmlNode = xmlRoot.SelectSingleNode("/root/answer/aircraft/gear")
                    oldEvent = landingGear
                    ' True means gear down; any other text counts as up.
                    landingGear = If(gearNode.InnerText <> "down", False, True)
                    If oldEvent <> landingGear Then mySYS.log.addlog("LANDING GEAR STATE CHANGE: " & CStr(landingGear), clsLog.Level.DEBUG, _module)
                    ' Reached only after every node above was read, so a true flag means the whole
                    ' set of flags comes from this one reply.
                    sensorsValid = True
                Else
                    sensorsValid = False
                End If


            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "updateSensors")
                ' Marks the stored flags as stale, so getSensors answers "E" until a later poll
                ' succeeds. The flags themselves keep their last values.
                sensorsValid = False
            End Try
        End Sub

        ''' <summary>
        ''' sends system sensors
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub sendSensors()

            Try
                ' When the ProSim link status is 2, the method returns before building or sending
                ' anything.
                If mySYS.prosim.Info.status = 2 Then Exit Sub

                Dim httpCommand As String = ""
                httpCommand = getSensors()

                mySYS.log.addlog("Sending SENSORS: " & httpCommand, clsLog.Level.INFO, _module)

                Dim uri As String
                ' The request names the sensors downlink message and carries no content parameter.
                uri = "http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=downlink&message=aoc.send.sensors"

                mdlUtils.getHTML(uri, True)
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "sendSensors")
            End Try
        End Sub

        ''' <summary>
        ''' converts sensors to PS1100 code
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function getSensors() As String
            Try
                getSensors = ""

                ' "E" marks invalid sensors; the initialize command uses the same code when
                ' UpdateInit fails.
                If Not sensorsValid Then
                    getSensors = "E"
                    Exit Function
                End If

                ' Seven characters, one per flag, with "1" for true. Example: engines running,
                ' brake released, on the ground, all doors shut, gear down and APU on give
                ' "1000011".
                Dim strSensors As String = ""
                ''ENGINES
                strSensors &= If(engines, "1", "0")
                ''PARK BRAKE
                strSensors &= If(parkingBrake, "1", "0")


                ''AIRBORNE
                strSensors &= If(airborne, "1", "0")

                ''SERVICE DOORS
                strSensors &= If(serviceDoors, "1", "0")

                ''ENTRY DOORS
                strSensors &= If(entryDoors, "1", "0")

                ''GEAR
                strSensors &= If(landingGear, "1", "0")

                strSensors &= If(apu, "1", "0")


                Return strSensors


            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "getSensors")
                Return "E"
            End Try
        End Function

        Sub dispose()
            Finalize()
        End Sub

#Region "Events"

        ''' <summary>
        ''' The parameters are Object, so the boxed enum still prints by name, for example
        ''' "ENTRYDOORS SENSOR CHANGED TO True".
        ''' </summary>
        Private Sub handleSensorChange(sensor As Object, status As Object) Handles Me.sensorChanged
            mySYS.log.addlog(String.Format("{0} SENSOR CHANGED TO {1}", sensor.ToString, status), clsLog.Level.DEBUG, _module)
        End Sub

#End Region
    End Class

    ''' <summary>
    ''' Gate-to-gate state machine driven only by the current sensor flags. Each updateOOOI call
    ''' moves at most one step, IN to OUT to OFF to ON and back to IN. Each step stamps its time,
    ''' sends the OOOI string and queues one company message.
    ''' </summary>
    Public Class clsOOOI

        Private _module As String = "ACARS.OOOI"

        Public Enum OOOI
            Out = 0
            Off = 1
            [On] = 2
            [In] = 3
            ReturnToGate = 4
            TakeoffNoGo = 5
        End Enum

        ''' <summary>
        ''' The values double as indexes into oooiArray in getOOOI, so their order must match
        ''' {"OUT","OFF","ON","IN","RTG","TNG"}. RTG and TNG are never assigned to current here.
        ''' </summary>
        Public Enum OOOIEvents
            OUT = 0
            OFF = 1
            [ON] = 2
            [IN] = 3
            RTG = 4
            TNG = 5
        End Enum

        ''' <summary>
        ''' Raised before current and the time fields change, so a handler still sees the previous
        ''' state.
        ''' </summary>
        Public Event OOOIEvent(eventType As OOOIEvents)

        ''' <summary>
        ''' Builds system OOOI events
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            mySYS.log.addlog("Initializing OOOI events...", clsLog.Level.INFO, _module)
        End Sub

        Public result As Boolean

        ''' <summary>
        ''' An unset time holds Nothing, which for DateTime is MinValue; convertTimes turns it into
        ''' a blank field.
        ''' </summary>
        Dim _OUTTime As DateTime
        Dim _OFFTime As DateTime
        Dim _ONTime As DateTime
        Dim _INTime As DateTime

        Dim _BLOCKTIME As DateTime
        ''' <summary>
        ''' Filled at ON and IN from TimeFormatter and cleared to "" at each OUT.
        ''' </summary>
        Dim _BLOCKTIMELBL As String

        Dim _FLIGHTTIME As DateTime
        Dim _FLIGHTTIMELBL As String

        ''' <summary>
        ''' Starting at IN means the first transition can only be OUT, so a session begun at the
        ''' gate needs doors shut and brake released before anything happens. previous stays -1
        ''' until that first transition.
        ''' </summary>
        Public current As Integer = OOOIEvents.IN
        Public previous As Integer = -1
        ''' <summary>
        ''' One-shot per leg: set when the delay advisory is sent and cleared at the next OUT.
        ''' </summary>
        Public delayAdvisory As Boolean = False

        ''' <summary>
        ''' updates system OOOI
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub updateOOOI()
            Try
                Select Case current
                    Case OOOIEvents.IN
                        ' OUT requires every door group closed and the parking brake released, all
                        ' read in the same poll.
                        If Not mySYS.ACARS.sensors.serviceDoors And Not mySYS.ACARS.sensors.entryDoors And Not mySYS.ACARS.sensors.parkingBrake Then
                            ' OUT EVENT
                            RaiseEvent OOOIEvent(OOOIEvents.OUT)
                            previous = current
                            current = OOOIEvents.OUT
                            ' Now is local time; convertTimes later formats it through
                            ' TimeFormatter.FormatUtcTime.
                            _OUTTime = Now
                            delayAdvisory = False
                            ' Assigning Nothing resets the later times to DateTime.MinValue. The
                            ' OOOI string for the new leg then shows them blank instead of the
                            ' previous leg's values.
                            _OFFTime = Nothing
                            _ONTime = Nothing
                            _INTime = Nothing

                            _BLOCKTIMELBL = ""
                            _FLIGHTTIMELBL = ""

                            ' Sent after current changes, so the string begins with OUT.
                            sendOOOI()
                            mySYS.log.addlog("ACARS OUT EVENT", clsLog.Level.INFO, _module)

                            Dim msg As clsACARS.clsACARSMSG
                            'PUSH-BACK MESSAGE
                            Dim FMSroute As String = mySYS.FMS.leg.Route
                            ' Shows the FMS route at pushback.
                            mySYS.log.addlog("ROUTE: " & FMSroute, clsLog.Level.INFO, _module)
                            'FUEL INFO FROM SENSORS
                            If CBool(mySYS.config.hx("ACARS.SendFuel")) Then
                                ' With fuel sending on, the label is QE when ETA sending is on and
                                ' an ETA is known, otherwise QA; with fuel sending off it is QH.
                                ' For example, SendFuel and SendETA both true but no eta command
                                ' received yet gives QA.
                                If mySYS.config.hx("ACARS.SendETA") And mySYS.ACARS.VARS._ETA <> "" Then
                                    ' Constructing the message does all the work: it builds the
                                    ' content and queues the URL for MessageSender, so msg is not
                                    ' used afterwards.
                                    msg = New clsACARS.clsACARSMSG("QE")
                                Else
                                    msg = New clsACARS.clsACARSMSG("QA")
                                End If
                            Else
                                msg = New clsACARS.clsACARSMSG("QH")
                            End If

                            msg.dispose()
                            ''SEND INIT REQUEST
                            If mySYS.FMS.Info.status <> mdlUtils.STATUS.OK Then
                                'set init
                                mySYS.ACARS.setAdvisory("init")
                            End If

                            'OUT from BTN
                            clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.OUT)

                        End If
                    ' While in OUT, the OFF check and the 20-minute delay check both run on every
                    ' call.
                    Case OOOIEvents.OUT
                        ' OFF fires on the first poll that reads airborne. A failed poll does not
                        ' clear the flags, so it leaves the previous reading in force.
                        If mySYS.ACARS.sensors.airborne Then
                            'OFF EVENT
                            RaiseEvent OOOIEvent(OOOIEvents.OFF)

                            previous = current
                            current = OOOIEvents.OFF
                            _OFFTime = Now
                            sendOOOI()
                            mySYS.log.addlog("ACARS OFF EVENT", clsLog.Level.INFO, _module)


                            Dim msg As clsACARS.clsACARSMSG
                            'TAKE-OFF MESSAGE
                            If mySYS.config.hx("ACARS.SendETA") And mySYS.ACARS.VARS._ETA <> "" Then
                                msg = New clsACARS.clsACARSMSG("QF")
                            Else
                                msg = New clsACARS.clsACARSMSG("QB")
                            End If
                            msg.dispose()

                            'OFF from BTN
                            clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.OFF)

                        End If

                        ' DateDiff counts minute boundaries crossed since OUT: OUT at 10:00:50 and
                        ' a call at 10:20:10 give 20, so the delay advisory goes out once. The
                        ' check sits outside the transition block, so it also runs on the call
                        ' that moves to OFF.
                        If DateDiff(DateInterval.Minute, _OUTTime, Now) >= 20 And Not delayAdvisory Then
                            mySYS.ACARS.setAdvisory("delay")
                            delayAdvisory = True
                        End If

                    Case OOOIEvents.OFF
                        ' ON fires on the first poll that no longer reads airborne.
                        If Not mySYS.ACARS.sensors.airborne Then
                            'ON EVENT
                            RaiseEvent OOOIEvent(OOOIEvents.ON)

                            previous = current
                            current = OOOIEvents.ON
                            _ONTime = Now
                            ' The later time comes first: flight time is ON minus OFF, as
                            ' formatted by TimeFormatter.
                            _FLIGHTTIMELBL = Global.Acars.TimeFormatter.FormatTimeDifference(_ONTime, _OFFTime)
                            ' Copied to VARS so the oooi command can show it.
                            mySYS.ACARS.VARS._FLIGHTTIME = _FLIGHTTIMELBL
                            sendOOOI()
                            mySYS.log.addlog("ACARS ON EVENT", clsLog.Level.INFO, _module)


                            Dim msg As New clsACARS.clsACARSMSG("QC")
                            msg.dispose()

                            mySYS.log.addlog("ACARS FLIGHT TIME: " & _FLIGHTTIMELBL, clsLog.Level.INFO, _module)

                        End If
                    Case OOOIEvents.ON
                        ' IN is not the mirror of OUT. Any door group open plus the parking brake
                        ' set is enough, while OUT needed all doors shut and the brake off.
                        If (mySYS.ACARS.sensors.serviceDoors Or mySYS.ACARS.sensors.entryDoors) And mySYS.ACARS.sensors.parkingBrake Then

                            'IN EVENT
                            RaiseEvent OOOIEvent(OOOIEvents.IN)


                            previous = current
                            current = OOOIEvents.IN
                            _INTime = Now
                            ' Block time is IN minus OUT.
                            _BLOCKTIMELBL = Global.Acars.TimeFormatter.FormatTimeDifference(_INTime, _OUTTime)
                            mySYS.ACARS.VARS._BLOCKTIME = _BLOCKTIMELBL
                            sendOOOI()
                            mySYS.log.addlog("ACARS IN EVENT", clsLog.Level.INFO, _module)


                            Dim msg As clsACARS.clsACARSMSG
                            'ARRIVAL MESSAGE
                            msg = New clsACARS.clsACARSMSG("QD")
                            msg.dispose()

                            mySYS.log.addlog("ACARS BLOCK TIME: " & _BLOCKTIMELBL, clsLog.Level.INFO, _module)


                            'SEND WEIGHT POST
                            mySYS.ACARS.setAdvisory("POST")


                        End If

                End Select

            Catch ex As Exception
                ' An exception keeps whatever current and the times were already changed to, so
                ' the next call continues from the new state.
                mdlUtils.handleException(ex, _module, "updateOOOI")
            End Try
        End Sub
        ''' <summary>
        ''' converts system times to local times
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub convertTimes()
            Try
                ' An unset time maps to Nothing rather than a formatted string, so VARS fields for
                ' phases not yet reached read as empty.
                mySYS.ACARS.VARS._OUT = If(_OUTTime = Nothing, Nothing, Global.Acars.TimeFormatter.FormatUtcTime(_OUTTime, True))
                mySYS.ACARS.VARS._OFF = If(_OFFTime = Nothing, Nothing, Global.Acars.TimeFormatter.FormatUtcTime(_OFFTime, True))
                mySYS.ACARS.VARS._ON = If(_ONTime = Nothing, Nothing, Global.Acars.TimeFormatter.FormatUtcTime(_ONTime, True))
                mySYS.ACARS.VARS._IN = If(_INTime = Nothing, Nothing, Global.Acars.TimeFormatter.FormatUtcTime(_INTime, True))
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "convertTimes: ")
            End Try
        End Sub
        ''' <summary>
        ''' gets OOOI result string
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getOOOI() As String
            ' Indexed by current, so current must stay within 0 to 5.
            Dim oooiArray() As String = {"OUT", "OFF", "ON", "IN", "RTG", "TNG"}
            Try

                ' Refreshes VARS first so the string and the oooi command agree.
                convertTimes()

                Dim res As String = ""
                Global.Acars.TimeFormatter.FormatUtcTime(Now, True)
                ' The state name is padded to three characters, such as "ON " or "IN ". Example
                ' after OFF: "OFF", the OUT and OFF times, then four spaces each for ON, IN, block
                ' time and flight time.
                res &= oooiArray(Me.current).PadRight(3, " ")
                res &= If(mySYS.ACARS.VARS._OUT = Nothing, "    ", mySYS.ACARS.VARS._OUT)
                res &= If(mySYS.ACARS.VARS._OFF = Nothing, "    ", mySYS.ACARS.VARS._OFF)
                res &= If(mySYS.ACARS.VARS._ON = Nothing, "    ", mySYS.ACARS.VARS._ON)
                res &= If(mySYS.ACARS.VARS._IN = Nothing, "    ", mySYS.ACARS.VARS._IN)
                ' PadLeft never truncates, so a block-time label longer than four characters
                ' pushes the flight-time field to the right.
                res &= _BLOCKTIMELBL.PadLeft(4, " ")
                res &= _FLIGHTTIMELBL.PadLeft(4, " ")
                ' result records whether the last build succeeded; a failure returns "".
                Me.result = True
                Return res

            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "getOOOI")
                Me.result = False
                Return ""
            End Try
        End Function
        ''' <summary>
        ''' sends OOOI result string
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub sendOOOI()
            Try
                If mySYS.prosim.Info.status = 2 Then Exit Sub
                Dim oooi As String = getOOOI()
                mySYS.log.addlog("Sending OOOI events: " & oooi, clsLog.Level.INFO, _module)

                Dim uri As String
                ' The OOOI string goes into the content parameter exactly as built, spaces
                ' included, with no URL encoding applied here.
                uri = "http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=uplink&message=aoc.send.oooi&content=" & oooi

                mdlUtils.getHTML(uri, True)
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "sendOOOI")
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' ACARS Fligth class
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsACARSFlight

        ''' <summary>
        ''' Raised by the FlightNumber, TailNumber, Origin, Destination and Route setters, only when
        ''' the new value differs. STD and DAY change without raising it.
        ''' </summary>
        Public Event FlightUpdated()

        Public Event FMSLoaded()

        ''' <summary>
        ''' Set by load(). ProcessHTTPRequest tests it before answering AOC init and loadsheet
        ''' requests.
        ''' </summary>
        Property isLoaded As Boolean = False

        Private _flightNumber As String = ""
        Private _tail As String
        Private _origin As String = ""
        Private _destination As String = ""
        Private _STD As String
        Private _DAY As String = ""
        Private _route As String

        Public Property FlightNumber As String
            Get
                Return Me._flightNumber
            End Get
            Set(ByVal value As String)
                ' The comparison ignores letter case, so setting "xy123" over a stored "XY123"
                ' neither stores the new casing nor raises FlightUpdated. New values are trimmed
                ' before storing.
                If value <> Me._flightNumber Then
                    Me._flightNumber = Trim(value)
                    RaiseEvent FlightUpdated()
                End If
            End Set
        End Property

        Public Property TailNumber As String
            Get
                Return Me._tail
            End Get
            Set(ByVal value As String)
                If value <> Me._tail Then
                    Me._tail = Trim(value)
                    RaiseEvent FlightUpdated()
                End If
            End Set
        End Property

        Public Property Origin As String
            Get
                Return Me._origin
            End Get
            Set(ByVal value As String)
                If value <> Me._origin Then
                    Me._origin = Trim(value)
                    RaiseEvent FlightUpdated()
                End If
            End Set
        End Property

        Public Property Destination As String
            Get
                Return Me._destination
            End Get
            Set(ByVal value As String)
                If value <> Me._destination Then
                    Me._destination = Trim(value)
                    RaiseEvent FlightUpdated()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as given, untrimmed and without an event.
        ''' </summary>
        Public Property STD As String
            Get
                Return Me._STD
            End Get
            Set(ByVal value As String)
                Me._STD = value
            End Set
        End Property

        Public Property DAY As String
            Get
                Return Me._DAY
            End Get
            Set(ByVal value As String)
                Me._DAY = value
            End Set
        End Property

        Public Property Route As String
            Get
                Return Me._route
            End Get
            Set(ByVal value As String)
                If value <> Me._route Then
                    Me._route = Trim(value)
                    RaiseEvent FlightUpdated()
                End If
            End Set
        End Property


        ''' <summary>
        ''' checks if ACARS flight is complete
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function isComplete() As Boolean
            ' STD and DAY are not required. A tail or route never set is Nothing, which compares
            ' equal to "" and so counts as missing.
            Dim flag As Boolean = True
            flag = flag And CBool(Me._flightNumber <> "")
            flag = flag And CBool(Me._tail <> "")
            flag = flag And CBool(Me._origin <> "")
            flag = flag And CBool(Me._destination <> "")
            flag = flag And CBool(Me._route <> "")
            Return flag
        End Function

        ''' <summary>
        ''' The fields are joined without separators or padding, in the order DAY, STD, origin,
        ''' destination, flight number. "12", "1030", "LPPT", "EGLL" and "XY123" give
        ''' "121030LPPTEGLLXY123", so a reader splitting it depends on each field's length.
        ''' </summary>
        Public Function output() As String
            Dim res As String = ""
            res &= Me._DAY
            res &= Me._STD
            res &= Me._origin
            res &= Me._destination
            res &= Me._flightNumber
            Return res
        End Function

        Public Overrides Function ToString() As String
            Dim out As String = ""
            out = String.Format("Flight Number: {0} Tail Number: {1} Origin: {2} Destination: {3} {4}Route: {5}", Me.FlightNumber, Me.TailNumber, Me.Origin, Me.Destination, vbCrLf, Me.Route)
            Return out
        End Function

        ''' <summary>
        ''' Loads the route on the FMS
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub load()
            ' Tries the full route with validation first; if that fails, it falls back to origin
            ' and destination alone, unvalidated. FMSLoaded is raised either way, and isLoaded is
            ' false only when the fallback fails too.
            Dim route As String = ""
            cleanFMS()
            ' For example, "LPPT UN870 EGLL" for origin LPPT, route "UN870" and destination EGLL.
            route = String.Format("{0} {1} {2}", Me.Origin, Me.Route, Me.Destination)
            If loadToFMS(route, True) Then
                Me.isLoaded = True
                RaiseEvent FMSLoaded()
            Else
                route = String.Format("{0} {1}", Me.Origin, Me.Destination)
                Me.isLoaded = loadToFMS(route, False)
                RaiseEvent FMSLoaded()
            End If
            Exit Sub
        End Sub

        ''' <summary>
        ''' Three steps, each of which must succeed: save the string to company routes, then have
        ''' validateRoute return 0 when validate is true, then acceptRoute. A failed step returns
        ''' False without undoing earlier ones.
        ''' </summary>
        Private Function loadToFMS(route As String, Optional validate As Boolean = True) As Boolean
            If mySYS.prosim.saveRouteToCompanyRoutes(route) Then

                If validate = True Then
                    If mySYS.prosim.validateRoute() = 0 Then
                        If mySYS.prosim.acceptRoute() Then
                            Return True
                        End If
                    End If
                Else
                    If mySYS.prosim.acceptRoute() Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Function

        Private Sub cleanFMS()

        End Sub
    End Class

    ''' <summary>
    ''' Models a ACARS Printer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsPrinter

        ''' <summary>
        ''' Keeps printed text as separate lines in a queue for a virtual display. paper() hands out
        ''' the queue object itself, so a reader that dequeues should lock on it as print does.
        ''' </summary>
        Public Class _virtualPrinter

            Public Shared _module As String = "ACARS.VIRTUALPRINTER"

            Dim _printerString As Queue(Of String)

            Public Sub New()
                mySYS.log.addlog("Initializing virtual printer ", clsLog.Level.INFO, _module)
                _printerString = New Queue(Of String)
            End Sub


            Public Sub print(message As String)
                ' Split treats each of CR, LF and form feed as a separator. On Windows, "A" &
                ' vbCrLf & "B" therefore yields "A", "" and "B", and a form feed also starts a new
                ' line.
                Dim tempString As String() = message.Split((Environment.NewLine & vbFormFeed).ToCharArray)
                ' A message's lines are enqueued under the lock, so a reader holding the same lock
                ' never sees half a message.
                SyncLock _printerString
                    For Each line As String In tempString
                        _printerString.Enqueue(line)

                    Next
                End SyncLock
            End Sub


            Public Function paper() As Queue(Of String)
                Return _printerString
            End Function
        End Class

        Private _module As String = "ACARS.PRINTER"
        ''' <summary>
        ''' Written by printMessage before Print() and read by printPageHandler during it; the
        ''' handler draws whatever this holds at that moment.
        ''' </summary>
        Friend _printText As String

        ''' <summary>
        ''' Set only when the printer is enabled; otherwise Nothing, which wrap concatenates as
        ''' empty text.
        ''' </summary>
        Dim pageheader As String
        Dim pagetrailer As String



        Public virtualPrinter As _virtualPrinter

#Region "initialization"


        ''' <summary>
        ''' Builds a ACARS Printer
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' The column width for wrap, converted from the configuration value to Integer on
            ' assignment.
            _wrapColumns = CStr(mySYS.config.hx("ACARS.PrinterColumns"))
            ' printMessage tests the same setting before calling virtualPrinter, so the two checks
            ' must stay in step or print would be called on Nothing.
            If mySYS.config.hx("Advanced.EnableVirtualPrinter") Then virtualPrinter = New _virtualPrinter
            If mySYS.config.hx("ACARS.PrinterEnabled") Then


                mySYS.log.addlog("Initializing printer " & CStr(mySYS.config.hx("ACARS.PrinterName")), clsLog.Level.INFO, _module)

                ' Header and trailer end in form feeds, and wrap puts them around each wrapped
                ' message.
                pageheader = "ACARS BEGIN  " & vbFormFeed
                pagetrailer = vbLf & vbLf & "ACARS END" & vbFormFeed

            Else
                Finalize()
            End If
        End Sub

        ''' <summary>
        ''' Processes the HTTPRequest
        ''' </summary>
        ''' <param name="request"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ProcessHTTPRequest(request As Uri) As String
            ' A request without a command parameter leaves strCommand as Nothing. ToLower then
            ' throws, and the catch replies with the error text.
            Dim strCommand As String = HttpUtility.ParseQueryString(request.Query).Get("command")

            Try

                ' "testpage" is the only command; anything else is logged and echoed back as an
                ' error string.
                Select Case strCommand.ToLower
                    Case "testpage"
                        printTestPage()
                        Return ""
                    Case Else
                        Dim lm As String = "Invalid printer commmand: " & strCommand
                        mySYS.log.addlog(lm, clsLog.Level.WARN, _module)
                        Return lm
                End Select


            Catch ex As Exception
                mySYS.log.addlog("Error processing request: " & ex.ToString, clsLog.Level.FATAL, _module)
                Return "Error processing request: " & ex.ToString
            End Try
        End Function

#End Region


#Region "text wraping"

        Dim _wrapColumns As Integer


        ''' <summary>
        ''' Word-wraps to lineSize columns and appends an end marker. Paragraphs split on LF and
        ''' words on whitespace, and a word longer than a line is cut into lineSize pieces. Example
        ''' with lineSize 4 and "AB CDEFGHIJ": rows "AB", "CDEF", "GHIJ". lineSize must be at least
        ''' 1; at 0 the cutting step never shortens a word.
        ''' </summary>
        Public Function wordWrap(input As String, lineSize As Integer) As String
            If input Is Nothing Then
                Return ""
            End If

            Dim rows As New List(Of String)
            Dim paragraphs As String() = input.Split(New Char() {vbLf})
            For j As Integer = 0 To paragraphs.Length - 1
                ' An empty separator array makes Split break on any whitespace, so runs of spaces
                ' give empty words.
                Dim words As String() = paragraphs(j).Split(New Char() {})

                Dim row As String = ""
                For i As Integer = 0 To words.Length - 1
                    ' plus accounts for the space that joins the word to a non-empty row.
                    Dim plus As Integer = If(row.Length > 0, 1, 0)
                    ' Loops until the word fits. A word that fits a line on its own starts a new
                    ' row. A longer word flushes the row, emits its first lineSize characters,
                    ' then retries with the rest.
                    While row.Length + plus + words(i).Length > lineSize
                        If words(i).Length <= lineSize Then
                            If row <> "" Then rows.Add(row)
                            row = ""
                            plus = 0
                        Else
                            If row <> "" Then rows.Add(row)
                            rows.Add(words(i).Substring(0, lineSize))
                            words(i) = words(i).Substring(lineSize)
                            row = ""
                        End If
                    End While
                    If row.Length > 0 Then row &= " "
                    row &= words(i)
                Next
                If row.Length > 0 Then rows.Add(row)
            Next
            ' Rows are joined with LF and followed by LF, "-----END", LF and a single space.
            Return String.Join(vbLf, rows) & vbLf & "-----END" & vbLf & " "
        End Function

        ''' <summary>
        ''' Re-flows each CRLF-separated line wider than the configured column count, breaking
        ''' between words. Unlike wordWrap it never splits a word, so a word wider than the limit
        ''' stays whole on its own line. At 10 columns, "ONE TWO THREE FOUR" becomes "ONE TWO ",
        ''' "THREE " and "FOUR ", each ending in CRLF.
        ''' </summary>
        Private Function wrap(stMessage As String) As String
            Try
                Dim WrapColumns As Integer
                WrapColumns = _wrapColumns
                Dim count As Long
                Dim stLine(), stWords() As String
                Dim ct, ctW As Integer
                Dim stOut As String = ""

                stLine = Split(stMessage, vbCrLf)

                For ct = 0 To UBound(stLine)
                    If Len(stLine(ct)) <= WrapColumns Then
                        stOut = stOut & stLine(ct) & vbCrLf
                    Else
                        count = 0
                        stWords = Split(stLine(ct))
                        For ctW = 0 To UBound(stWords)
                            ' count includes the trailing space, so a word fits only if word plus
                            ' space stays within the limit. At 10 columns a 9-letter word fits an
                            ' empty line but a 10-letter word does not.
                            count = count + Len(stWords(ctW)) + 1
                            If count <= WrapColumns Then
                                stOut = stOut & stWords(ctW) & " "
                            Else
                                count = 0 ' init
                                stOut = stOut & vbCrLf & stWords(ctW) & " "
                                count = Len(stWords(ctW)) + 1
                            End If
                        Next ctW
                        stOut = stOut & vbCrLf
                    End If
                Next ct

                ' On failure, "ERROR" is returned and printed in place of the message.
                Return pageheader & stOut & pagetrailer
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "wrap: Unable to wrap message")
                Return "ERROR"
            End Try

        End Function

#End Region

        ''' <summary>
        ''' wrapMessage chooses between wrap(), with header and trailer, and the raw text.
        ''' </summary>
        Public Sub printMessage(message As String, wrapMessage As Boolean)
            Try
                mySYS.log.addlog("Printing message...", clsLog.Level.DEBUG, _module)
                If wrapMessage Then
                    _printText = wrap(message)
                Else
                    _printText = message
                End If


                ' The virtual copy is queued before the physical printer is tried, so it is kept
                ' even when printing fails.
                If CBool(mySYS.config.hx("Advanced.EnableVirtualPrinter")) Then virtualPrinter.print(_printText)
                Dim printerName As String = CStr(mySYS.config.hx("ACARS.PrinterName"))
                Using prnDocument As New Printing.PrintDocument
                    ' StandardPrintController prints without the progress dialog that the default
                    ' Windows Forms controller shows.
                    Dim controller As New Printing.StandardPrintController
                    prnDocument.PrinterSettings.PrinterName = printerName
                    prnDocument.PrintController = controller
                    AddHandler prnDocument.PrintPage, AddressOf printPageHandler
                    ' Print runs printPageHandler synchronously on this thread, so the handler has
                    ' finished by the time it is removed below.
                    prnDocument.Print()
                    'remove printer handler
                    mySYS.log.addlog("Message sent to printer.", clsLog.Level.VERB, _module)
                    RemoveHandler prnDocument.PrintPage, AddressOf printPageHandler
                End Using

            Catch ex As Exception
                mySYS.log.addlog("printMessage: " & ex.ToString, clsLog.Level.FATAL, _module)
            End Try
        End Sub
        ''' <summary>
        ''' Draws _printText as one page at the configured margins. DrawString is given a point, not
        ''' a rectangle, so GDI+ does not wrap the lines. HasMorePages stays false, so each message
        ''' prints as a single page.
        ''' </summary>
        Private Sub printPageHandler(obj As Object, e As Printing.PrintPageEventArgs)
            Try
                Dim fontstyle As Font = New Font(mySYS.config.hx("ACARS.FontName").ToString, CSng(mySYS.config.hx("ACARS.FontSize")))

                e.PageSettings.Margins.Left = CInt(mySYS.config.hx("ACARS.printerMarginLeft"))
                ' The right margin is set to the page width; drawing uses only the left and top
                ' margins.
                e.PageSettings.Margins.Right = e.PageBounds.Width
                e.PageSettings.Margins.Top = CInt(mySYS.config.hx("ACARS.printerMarginTop"))
                Dim marginsData As Printing.Margins = e.PageSettings.Margins
                mySYS.log.addlog(String.Format("MARGINS INFO L: {0} | R: {1} | T: {2} | B: {3} | W: {4}", marginsData.Left, marginsData.Right, marginsData.Top, marginsData.Bottom, e.PageBounds.Width), clsLog.Level.DEBUG, _module)
                marginsData = Nothing
                ' The second font takes the configured style as an integer FontStyle: 0 regular, 1
                ' bold, 2 italic, 3 bold italic, 4 underline, 8 strikeout.
                e.Graphics.DrawString(_printText, _
                                       New Font(fontstyle, CInt(mySYS.config.hx("ACARS.FontStyle"))), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       e.PageSettings.Margins.Top)
            Catch ex As Exception
                mySYS.log.addlog("printPageHandler: " & ex.ToString, clsLog.Level.FATAL, _module)
            End Try
        End Sub


        ''' <summary>
        ''' Same printing sequence as printMessage, but drawn by printPageHandler_testPage and
        ''' without any queued text.
        ''' </summary>
        Public Sub printTestPage()
            Try
                mySYS.log.addlog("Printing test page...", clsLog.Level.DEBUG, _module)
                Dim printerName As String = CStr(mySYS.config.hx("ACARS.PrinterName"))
                Using prnDocument As New Printing.PrintDocument
                    Dim controller As New Printing.StandardPrintController
                    prnDocument.PrinterSettings.PrinterName = printerName
                    prnDocument.PrintController = controller
                    AddHandler prnDocument.PrintPage, AddressOf printPageHandler_testPage
                    prnDocument.Print()
                    'remove printer handler
                    mySYS.log.addlog("Test page sent to printer.", clsLog.Level.VERB, _module)
                    RemoveHandler prnDocument.PrintPage, AddressOf printPageHandler_testPage
                End Using

            Catch ex As Exception
                mySYS.log.addlog("Unable to print test page: " & ex.ToString, clsLog.Level.FATAL, _module)
            End Try
        End Sub

        ''' <summary>
        ''' Lays out a fixed test page from top to bottom using hand-advanced y offsets. It draws
        ''' the 100 by 100 icon at 0, a rule at 110, the title at 112 and the margin figures at 147.
        ''' The sample string then follows in Courier New 8, 8 bold, 9, 9 bold, 10 and 10 bold at
        ''' 217, 227, 238, 249, 261 and 273.
        ''' </summary>
        Private Sub printPageHandler_testPage(obj As Object, e As Printing.PrintPageEventArgs)
            Try
                Dim title As String
                Dim marginData As String
                Dim testString As String
                Dim yOffset As Integer

                title = "ProSimUtils" & vbCrLf & "Printer Test Page"
                yOffset = 0

                testString = "ABCDEF0123456789"

                e.PageSettings.Margins.Left = CInt(mySYS.config.hx("ACARS.printerMarginLeft"))
                e.PageSettings.Margins.Right = e.PageBounds.Width
                e.PageSettings.Margins.Top = CInt(mySYS.config.hx("ACARS.printerMarginTop"))
                With e.PageSettings.Margins
                    ' {6} is a tab and {5} is CRLF, giving one line each for "L:", "R:", "T:",
                    ' "B:" and "W:". The B line also ends in a tab before its line break.
                    marginData = String.Format("L:{6}{0}{5}R:{6}{1}{5}T:{6}{2}{5}B:{6}{3}{6}{5}W:{6}{4}", .Left, .Right, .Top, .Bottom, e.PageBounds.Width, vbCrLf, vbTab)
                End With

                ' The icon is drawn at y 0, ignoring the top margin that message pages use.
                e.Graphics.DrawImage(Global.Acars.ResourceStrings.ProSimUtilsIcon().ToBitmap, _
                                        e.PageSettings.Margins.Left, _
                                        yOffset, _
                                        100, 100)
                yOffset += 110

                e.Graphics.DrawLine(Pens.Black, _
                                        New Point(e.PageSettings.Margins.Left, yOffset), _
                                        New Point(e.PageBounds.Width, yOffset))
                yOffset += 2
                e.Graphics.DrawString(title, _
                                       New Font("Arial", 10, FontStyle.Bold), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)
                yOffset += 35
                e.Graphics.DrawString(marginData, _
                                       New Font("Courier New", 8, FontStyle.Regular), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)

                yOffset += 70

                e.Graphics.DrawString(testString, _
                                       New Font("Courier New", 8, FontStyle.Regular), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)


                yOffset += 10

                e.Graphics.DrawString(testString, _
                                       New Font("Courier New", 8, FontStyle.Bold), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)

                yOffset += 11

                e.Graphics.DrawString(testString, _
                                       New Font("Courier New", 9, FontStyle.Regular), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)

                yOffset += 11

                e.Graphics.DrawString(testString, _
                                       New Font("Courier New", 9, FontStyle.Bold), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)

                yOffset += 12

                e.Graphics.DrawString(testString, _
                                       New Font("Courier New", 10, FontStyle.Regular), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)

                yOffset += 12

                e.Graphics.DrawString(testString, _
                                       New Font("Courier New", 10, FontStyle.Bold), _
                                       Brushes.Black, _
                                       e.PageSettings.Margins.Left, _
                                       yOffset)
            Catch ex As Exception
                mySYS.log.addlog("printPageHandler: " & ex.ToString, clsLog.Level.FATAL, _module)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Builds the clearance request messages
    ''' </summary>
    ''' <remarks></remarks>
    Private Class ClearanceMessages

        ''' <summary>
        ''' sends a departure clearance request to the downlink buffer
        ''' </summary>
        ''' <param name="request"></param>
        ''' <remarks></remarks>
        Friend Shared Sub SendDepartureClearance(request As Dictionary(Of String, String))
            ' Builds a departure clearance request as a downlink message with ProSim id A2 and
            ' type CLD, addressed to the requested facility, and puts it in the downlink buffer.
            ' rawContent comes from toCLDmessage before destination, queue and textContent are
            ' set, so it only sees the fields assigned above it.
            Dim content As String
            Dim dlMessage As clsMessages.DataLinkMessage
            Dim separator As String

            Try
                ' request comes from validateHTTPRequest, and only a result of "True", in any
                ' case, builds anything. A missing key throws and lands in the catch.
                If request("result") = "True" Then
                    dlMessage = New clsMessages.DataLinkMessage
                    dlMessage.ProSimMessageID = "A2"
                    dlMessage.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                    dlMessage.direction = clsMessages.DataLinkMessage.messageDirection.DOWNLINK
                    dlMessage.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                    dlMessage.type = clsMessages.DataLinkMessage.messageType.CLD
                    dlMessage.address = request("facility")
                    dlMessage.rawContent = CStr(dlMessage.toCLDmessage())

                    ' Comma separation is the default, and the SELF and HOPPIE sources use line
                    ' breaks. A source value not listed keeps the message's default destination
                    ' and queue.
                    separator = ", "
                    Select Case mySYS.config.hx("ACARS.SourceCLX").ToUpper
                        Case "SELF"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                            dlMessage.queue = clsMessages.DataLinkQueues.ATS
                            separator = vbCrLf
                        Case "HOPPIE"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.HOPPIE
                            dlMessage.queue = clsMessages.DataLinkQueues.HOPPIE
                            separator = vbCrLf
                        Case "VATSIM"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.VATSIM
                            dlMessage.queue = clsMessages.DataLinkQueues.VATSIM
                        Case "IVAO"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.IVAO
                            dlMessage.queue = clsMessages.DataLinkQueues.IVAO
                    End Select

                    ' Example with SELF: "REQUEST DEPARTURE CLEARANCE", "XYZ123 B738 TO EGLL", "AT
                    ' LPPT STAND 14" and "ATIS K", each on its own line. When both remarks are
                    ' empty, the text ends in a separator.
                    content = "REQUEST DEPARTURE CLEARANCE" & separator
                    content &= String.Format("{0} {1} TO {2}", request("id"), request("ac"), request("dest")) & separator
                    content &= String.Format("AT {0} STAND {1}", request("ori"), request("gate")) & separator
                    content &= String.Format("ATIS {0}", request("atis")) & separator
                    If request("rem1") <> "" Then
                        content &= request("rem1") & separator
                    End If
                    ' rem2 gets no trailing separator, so it is always the last part.
                    If request("rem2") <> "" Then
                        content &= request("rem2")
                    End If

                    dlMessage.textContent = content
                    mySYS.messages.send2Buffer(clsMessages.bufferQueues.DOWNLINK, dlMessage)
                End If
            Catch ex As Exception
                mySYS.log.addlog("Unable to send CLD to buffer: " & ex.ToString, clsLog.Level.FATAL, clsACARS._module)
            End Try
        End Sub

        ''' <summary>
        ''' sends an oceanic clearance request to the downlink buffer
        ''' </summary>
        ''' <param name="request"></param>
        ''' <remarks></remarks>
        Friend Shared Sub SendOceanicClearance(request As Dictionary(Of String, String))
            ' Same construction as the departure request, with id A1 and type CLX. The address
            ' comes from the facility name through the table below, and an unlisted name gives an
            ' empty address.
            Dim dlMessage As clsMessages.DataLinkMessage
            Dim separator As String
            Dim content As String

            Try
                If request("result") = "True" Then
                    dlMessage = New clsMessages.DataLinkMessage
                    dlMessage.ProSimMessageID = "A1"
                    dlMessage.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                    dlMessage.direction = clsMessages.DataLinkMessage.messageDirection.DOWNLINK
                    dlMessage.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                    dlMessage.type = clsMessages.DataLinkMessage.messageType.CLX

                    ' Facility names are matched without regard to case.
                    Select Case request("facility")
                        Case "SANTA MARIA"
                            dlMessage.address = "LPPO"
                        Case "GANDER"
                            dlMessage.address = "CZQX"
                        Case "SHANWICK"
                            dlMessage.address = "EGGX"
                        Case "REYKJAVIK"
                            dlMessage.address = "BIRD"
                        Case "NEW YORK"
                            dlMessage.address = "KZWY"
                        Case "BODO"
                            dlMessage.address = "ENOB"
                        Case Else
                            dlMessage.address = ""
                    End Select

                    dlMessage.rawContent = CStr(dlMessage.toCLDmessage())

                    separator = ", "
                    Select Case mySYS.config.hx("ACARS.SourceCLX").ToUpper
                        Case "SELF"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                            dlMessage.queue = clsMessages.DataLinkQueues.ATS
                            separator = vbCrLf
                        Case "HOPPIE"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.HOPPIE
                            dlMessage.queue = clsMessages.DataLinkQueues.HOPPIE
                            separator = vbCrLf
                        Case "VATSIM"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.VATSIM
                            dlMessage.queue = clsMessages.DataLinkQueues.VATSIM
                        Case "IVAO"
                            dlMessage.destination = clsMessages.DataLinkMessage.messageNetwork.IVAO
                            dlMessage.queue = clsMessages.DataLinkQueues.IVAO
                    End Select

                    content = "REQUEST OCEANIC CLEARANCE" & separator
                    ' Example: id XYZ123, entry RESNO, time 1230, mach 080 and fl 350 give "XYZ123
                    ' ENTRY POINT RESNO AT 1230Z M080F350". Each remark is prefixed with "/RMK ".
                    content = content & String.Format("{0} ENTRY POINT {1} AT {2}Z M{3}F{4}", request("id"), request("entry"), request("time"), request("mach"), request("fl")) & separator
                    If request("rem1") <> "" Then
                        content = content & "/RMK " & request("rem1") & separator
                    End If
                    If request("rem2") <> "" Then
                        content = content & "/RMK " & request("rem2")
                    End If

                    dlMessage.textContent = content
                    mySYS.messages.send2Buffer(clsMessages.bufferQueues.DOWNLINK, dlMessage)
                End If
            Catch ex As Exception
                mySYS.log.addlog("Unable to send CLX to buffer: " & ex.ToString, clsLog.Level.FATAL, clsACARS._module)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Models a ACARS Message
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class clsACARSMSG
        ''' <summary>
        ''' The main server URL after placeholder substitution; customAddress holds the same for the
        ''' custom server.
        ''' </summary>
        Public address As String
        Public customAddress As String


        Public Shared _module = "ACARS.ACARSMSG"

        ''' <summary>
        ''' One message's fields, filled from the aircraft and FMS at construction. replaceAddress
        ''' reads them to fill the URL template.
        ''' </summary>
        Public Structure _ACARSMSG
            Dim label As String

            Dim block As String
            Dim content As String
            Dim tailnumber As String
            Dim flightid As String
            Dim mode As String

            Sub New(lbl As String)
                ' Only the first two characters are kept, so "QEX" becomes "QE".
                label = Left(lbl, 2)
                block = ""
                content = ""
                ' Tail and flight id are read now, so a later change in the FMS does not alter a
                ' message already built.
                tailnumber = mySYS.Aircraft.Registration
                flightid = mySYS.FMS.leg.FlightNumber
                mode = "2"
            End Sub

            Function full() As String
                Try
                    Dim result As String = ""
                    ' Log form: tail left-padded with dots to seven characters, a space, label,
                    ' dash, flight id, content. Tail "AB-CDE", label QA and flight XY123 start
                    ' ".AB-CDE QA-XY123". PadLeft(0) leaves the flight id as it is.
                    result &= tailnumber.PadLeft(7, ".") & " "
                    result &= label & "-"
                    result &= flightid.PadLeft(0, "0")
                    result &= content

                    Return result
                Catch ex As Exception
                    mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
                    Return "ERROR"
                End Try
            End Function
        End Structure

        Public msg As _ACARSMSG

        Public customMsg As _ACARSMSG

        Public label As String

        Public content As String

        Public customContent As String

        ''' <summary>
        ''' builds the message of the given label from its template and queues it for the ACARS server(s)
        ''' </summary>
        ''' <param name="lbl">The label (QA, QB, ...)</param>
        Public Sub New(ByVal lbl As String)
            ' Builds and queues in one go. The label must appear in the default templates;
            ' otherwise only a warning is logged and nothing is queued. The main server gets the
            ' default template and the custom server its own, and a label absent from the custom
            ' set still queues a custom URL with empty content.
            Try
                label = lbl
                If Not validLabel(label) Then
                    mySYS.log.addlog("Unknown ACARS message label: " & label, clsLog.Level.WARN, _module)
                    Exit Sub
                End If
                msg = New _ACARSMSG(label)
                ' templateOf reads defaultMessages of whichever set it is given, so the custom
                ' set's entries also live in its defaultMessages member.
                content = replaceContent(templateOf(mySYS.config.ACARS.ACARSMessages, label))
                msg.content = content
                If mySYS.config.ACARS.send2server Then
                    address = replaceAddress(mySYS.config.ACARS.serverAdress, msg)
                    sendMsg(address)
                End If
                If CBool(mySYS.config.hx("ACARS.SendToCustomServer")) Then
                    customMsg = New _ACARSMSG(label)
                    customContent = replaceContent(templateOf(mySYS.config.ACARS.customACARSMessages, label))
                    customMsg.content = customContent
                    customAddress = replaceAddress(mySYS.config.hx("ACARS.CustomServerAddress"), customMsg)
                    sendMsg(customAddress)
                End If
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "ACARSMSG:New")
            End Try
        End Sub

        ''' <summary>
        ''' Each entry is a pair of label then template. The first matching label wins, and a
        ''' missing set or no match gives "".
        ''' </summary>
        Private Function templateOf(ByVal messages As clsConfig.mACARS._acarsMessages, ByVal label As String) As String
            If Not IsNothing(messages.defaultMessages) Then
                For Each lbl As String() In messages.defaultMessages
                    If lbl(0) = label Then Return lbl(1)
                Next
            End If
            Return ""
        End Function


#Region "validations"
        ''' <summary>
        ''' Validates if the given label is in the list of pre-defined messages
        ''' </summary>
        ''' <param name="label">The label</param>
        ''' <returns>TRUE if the label is a pre-defined message or FALSE otherwise</returns>
        ''' <remarks></remarks>
        Private Function validLabel(label As String)
            Try

                For Each lbl As String() In mySYS.config.ACARS.ACARSMessages.defaultMessages
                    If lbl(0) = label Then Return True
                Next
                Return False
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "validLabel")
                Return False
            End Try
        End Function

#End Region

        ''' <summary>
        ''' sends a clsACARSMessage to the message queue by address
        ''' </summary>
        ''' <param name="address"></param>
        ''' <remarks></remarks>
        Public Sub sendMsg(ByVal address As String)
            ' Only queues the URL; the HTTP request happens later in MessageSender.ServiceTask, so
            ' a send error never reaches this caller.
            Dim url As String = ""

            Try


                mySYS.ACARS.ACARS_PROCESSOR.EnqueueMessage(address)

                mySYS.log.addlog("ACARS MESSAGE SENT TO QUEUE: " & msg.full, clsLog.Level.INFO, _module)

            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "ACARSMSG:send (" & url & ") ->")
            End Try

        End Sub


        ''' <summary>
        ''' Plain String.Replace is case-sensitive regardless of Option Compare, so "{label}" would
        ''' be left alone. Values go in exactly as they are, with no URL encoding here. {CONTENT} is
        ''' replaced before {HEX} and {VERSION}, so those tokens inside the content are replaced
        ''' too.
        ''' </summary>
        Private Function replaceAddress(cmd As String, msg As _ACARSMSG) As String
            Try
                cmd = cmd.Replace("{LABEL}", msg.label)
                cmd = cmd.Replace("{TAILNUMBER}", msg.tailnumber)
                cmd = cmd.Replace("{FLIGHTID}", msg.flightid)
                cmd = cmd.Replace("{BLOCK}", msg.block)
                cmd = cmd.Replace("{MODE}", msg.mode)
                cmd = cmd.Replace("{CONTENT}", msg.content)
                cmd = cmd.Replace("{HEX}", mySYS.ACARS.HEX)
                cmd = cmd.Replace("{VERSION}", CStr(mySYS.config.version.smallVersion2))

                Return cmd
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "ACARSMSG:replaceAddress")
                Return "ERROR"
            End Try
        End Function

        ''' <summary>
        ''' Example: template "{DEP}-{ARR} OUT {OUT}" with origin LPPT, destination EGLL and
        ''' VARS._OUT "1203" gives "LPPT-EGLL OUT 1203". A time not yet set removes its placeholder.
        ''' On any error the whole content becomes "", and the message is still queued.
        ''' </summary>
        Private Function replaceContent(contents As String) As String
            Try
                contents = contents.Replace("{OUT}", CStr(mySYS.ACARS.VARS._OUT))
                contents = contents.Replace("{OFF}", CStr(mySYS.ACARS.VARS._OFF))
                contents = contents.Replace("{ON}", CStr(mySYS.ACARS.VARS._ON))
                contents = contents.Replace("{IN}", CStr(mySYS.ACARS.VARS._IN))
                contents = contents.Replace("{DEP}", CStr(mySYS.FMS.leg.Origin))
                contents = contents.Replace("{ARR}", CStr(mySYS.FMS.leg.Destination))
                contents = contents.Replace("{TAILNUMBER}", mySYS.Aircraft.Registration)
                contents = contents.Replace("{FLIGHTID}", mySYS.FMS.leg.FlightNumber)
                contents = contents.Replace("{RTE}", CStr(mySYS.FMS.leg.Route))
                ' {FOB} is the mySYS.fs fuel weight converted by toKg, not VARS._FOB.
                contents = contents.Replace("{FOB}", CStr(mySYS.fs.aircraft.weights.FUEL.toKg))
                contents = contents.Replace("{ETA}", CStr(mySYS.ACARS.VARS._ETA))

                Return contents
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "replaceContent")
                Return ""
            End Try
        End Function

        Public Sub dispose()
            Finalize()
        End Sub
    End Class

    ''' <summary>
    ''' Periodically reports the aircraft position
    ''' </summary>
    ''' <remarks></remarks>
    Private Class PositionReporter
        Inherits ProSimUtilsCore.ProSimUtilsService

        ''' <summary>
        ''' Registers under its service name with 60 passed to the service base, then starts as soon
        ''' as clsACARS constructs it.
        ''' </summary>
        Public Sub New()
            load("ACARS.POSITION", 60)
            start()
        End Sub

        Public Overrides Sub ServiceTask()
            ' Reports only when mySYS.fs and mySYS.prosim both show status 0; And evaluates both
            ' sides.
            If mySYS.fs.Info.status = 0 And mySYS.prosim.Info.status = 0 Then
                savePosition()
            End If
        End Sub

        Private Sub savePosition()
            Dim result As String
            Try
                result = ""
                ' The arguments fill the query by position: flight number, registration, lat, lon,
                ' altitude, tHdg, gs, origin, destination, HEX and version. String.Format inserts
                ' them without URL encoding.
                Dim url As String = "http://acars-tracker.example/acars/save_pos.php?fltnr={0}&reg={1}&lat={2}&lon={3}&alt={4}&hdg={5}&gs={6}&ori={7}&dest={8}&hex={9}&version={10}"
                result = mdlUtils.getHTML(String.Format(url, _
                                                        mySYS.FMS.leg.FlightNumber, _
                                                        mySYS.Aircraft.Registration, _
                                                        mySYS.fs.Airdata.lat, _
                                                        mySYS.fs.Airdata.lon, _
                                                        mySYS.fs.Airdata.altitude, _
                                                        mySYS.fs.Airdata.tHdg, _
                                                        mySYS.fs.Airdata.gs, _
                                                        mySYS.FMS.leg.Origin, _
                                                        mySYS.FMS.leg.Destination, _
                                                        mySYS.ACARS.HEX, _
                                                        mySYS.config.version.smallVersion2()), True)
                ' Any reply not starting with "OK" is logged as an error, and this position is not
                ' sent again.
                If Not result.StartsWith("OK") Then
                    mySYS.log.addlog("Error saving position: " & result, clsLog.Level.ERROR, clsACARS._module)
                End If
            Catch ex As Exception
                mySYS.log.addlog("Unable to save position: " & ex.ToString, clsLog.Level.FATAL, clsACARS._module)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Sends the queued ACARS HTTP messages
    ''' </summary>
    ''' <remarks></remarks>
    Private Class MessageSender
        Inherits ProSimUtilsCore.ProSimUtilsService

        ''' <summary>
        ''' Holds full request URLs, oldest first, as added through clsACARSMSG.sendMsg.
        ''' </summary>
        Private messageQueue As New Queue

        Public Sub New()
            load("ACARS.HTTP_MESSAGE_PROCESSOR", 5)
            start()
        End Sub

        ''' <summary>
        ''' Sends at most one message per run. A failed send is enqueued again at the tail, so with
        ''' [A, B] queued and A failing, the queue becomes [B, A] and B goes out first.
        ''' </summary>
        Public Overrides Sub ServiceTask()
            Try
                Dim pending As Integer = messageQueue.Count
                If pending > 0 Then
                    mySYS.log.addlog(String.Format("There are {0} messages pending to send.", pending), clsLog.Level.DEBUG, clsACARS._module)
                    SyncLock messageQueue
                        Dim message As String = CStr(messageQueue.Dequeue())
                        ' Under Option Compare Text, Nothing equals "", so either check alone
                        ' catches both. The entry is already dequeued, so it is discarded.
                        If message = "" Or IsNothing(message) Then Exit Sub
                        If Not sendMessage(message) Then
                            messageQueue.Enqueue(message)
                        End If
                    End SyncLock
                End If
            Catch ex As Exception
                mySYS.log.addlog("Unable to do service task: " & ex.ToString, clsLog.Level.FATAL, clsACARS._module)
            End Try
        End Sub

        ''' <summary>
        ''' Returns False only when the request throws, which is what triggers a retry; any reply
        ''' that was read counts as delivered. A reply starting with "OK" also copies the URL's
        ''' content parameter, decoded by ParseQueryString, into the downlink buffer as an AOC OOOI
        ''' message addressed to OPS. Other replies are only logged.
        ''' </summary>
        Private Function sendMessage(url As String) As Boolean
            Dim response As String
            Dim reader As StreamReader
            Dim request As WebRequest
            Dim webResponse As WebResponse
            Dim messageUri As Uri
            Dim content As String

            Try
                mySYS.log.addlog(String.Format("Sending: {0}", url), clsLog.Level.DEBUG, clsACARS._module)
                response = ""
                request = WebRequest.Create(url)
                webResponse = request.GetResponse()
                reader = New StreamReader(webResponse.GetResponseStream())
                response = reader.ReadToEnd()
                reader.Close()
                If response.StartsWith("OK") Then
                    mySYS.log.addlog("Sent: " & response, clsLog.Level.DEBUG, clsACARS._module)
                    messageUri = New Uri(url)
                    content = HttpUtility.ParseQueryString(messageUri.Query).Get("content")
                    mySYS.messages.send2Buffer(clsMessages.bufferQueues.DOWNLINK, New clsMessages.DataLinkMessage With {
                                                   .queue = clsMessages.DataLinkQueues.AOC,
                                                   .direction = clsMessages.DataLinkMessage.messageDirection.DOWNLINK,
                                                   .source = clsMessages.DataLinkMessage.messageNetwork.DATALINK,
                                                   .address = "OPS",
                                                   .type = clsMessages.DataLinkMessage.messageType.OOOI,
                                                   .textContent = content})
                    Return True
                End If
                mySYS.log.addlog("Warning: " & response, clsLog.Level.WARN, clsACARS._module)
                Return True
            Catch ex As Exception
                mySYS.log.addlog(String.Format("Unable to send message ({0}): ", url) & ex.ToString, clsLog.Level.FATAL, clsACARS._module)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Adds to the tail; ServiceTask takes from the head.
        ''' </summary>
        Public Sub EnqueueMessage(message As String)
            Try
                messageQueue.Enqueue(message)
                mySYS.log.addlog(String.Format("Message <{0}> added to queue.", message), clsLog.Level.DEBUG, clsACARS._module)
            Catch ex As Exception
                mySYS.log.addlog("Unable to add message ( " & message & " ) to queue: " & ex.ToString, clsLog.Level.FATAL, clsACARS._module)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Validates INITIAL ACARS Info
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsINIT

        Private _module As String = "ACARS.INIT"
        ''' <summary>
        ''' prosim is ready for communications
        ''' </summary>
        ''' <remarks></remarks>
        Public Result As Boolean

        'networks
        Public IVAO As Boolean
        Public VATSIM As Boolean
        Public VPILOT As Boolean
        Public onlineNetwork As Boolean

        'doa
        Public Hoppie As Boolean
        Public TOPCAT As Boolean
        Public CPDLC As Boolean
        Public SATCOM As Boolean


        Public TOPCATWU As String

        Public Identification As String

        Public ICAO As String
        Public IATA As String

        Public COMAdvisory As String

        Public ServerAddress As String
        Public ServerPort As String

        Public appVersion As String
        Public appDate As String
        Public progID As String

        'CONFIG

        'CPDLC
        Public CPDLCHMI As String
        'ACARS
        Public TODCLDCSource As String
        Public CPDLCSource As Char


        ''' <summary>
        ''' Reads configuration into the fixed-width fields that getInitString concatenates, so it
        ''' must run first. Result mirrors the return value so callers can check it afterwards.
        ''' </summary>
        Public Function UpdateInit() As Boolean

            Try

                CPDLC = CBool(mySYS.config.hx("General.CPDLCEnabled"))
                Hoppie = CBool(mySYS.config.hx("General.HOPPIEEnabled"))

                IVAO = CBool(mySYS.config.hx("General.IVAOEnabled"))
                VATSIM = CBool(mySYS.config.hx("General.VATSIMEnabled"))
                VPILOT = CBool(mySYS.config.hx("VATSIM.vPilotPlugin"))

                ' True when either IVAO or VATSIM is enabled.
                onlineNetwork = IVAO Or VATSIM

                TOPCAT = CBool(mySYS.config.hx("General.TOPCATEnabled"))

                SATCOM = CBool(mySYS.config.hx("ACARS.SATCOMEnabled"))

                Identification = CStr(mySYS.config.hx("HOPPIE.Identification"))

                appVersion = mySYS.config.version.smallVersion

                appDate = mySYS.config.version.smallDate

                progID = appVersion & " " & appDate

                ' PadRight only lengthens, so a progID over 17 characters shifts every later field
                ' of the init string.
                progID = progID.PadRight(17, " ")

                TOPCATWU = CStr(mySYS.config.hx("TOPCAT.WeightUnits").ToUpper)

                ' The address is padded to 15 characters, the length of the longest dotted IPv4
                ' address, and the port to 5.
                ServerAddress = CStr(mySYS.config.hx("General.IP")).PadRight(15, " ")

                ServerPort = CStr(mySYS.config.hx("General.WWWPort")).PadRight(5, " ")

                ' ICAO and IATA are cut to 3 and 2 characters before padding, so they always have
                ' exactly those widths.
                ICAO = Left(CStr(mySYS.config.hx("ACARS.CompanyICAO")), 3).PadRight(3, " ")

                IATA = Left(CStr(mySYS.config.hx("ACARS.CompanyIATA")), 2).PadRight(2, " ")

                'comm advisory

                Dim comIndicator As String = ""

                Select Case mySYS.config.hx("ACARS.DATACom")
                    Case "VHF"
                        comIndicator = mySYS.config.ACARS.inactiveAdvisory.VHF
                    Case "HF"
                        comIndicator = mySYS.config.ACARS.inactiveAdvisory.HF
                    Case "SAT"
                        comIndicator = mySYS.config.ACARS.inactiveAdvisory.SAT
                    Case Else
                        comIndicator = ""
                End Select

                ' Padded to 24 characters; an unknown DATACom setting gives 24 spaces.
                COMAdvisory = String.Format(comIndicator).PadRight(24, " ")


                ' Source codes are "1" for HOPPIE, "2" for TOPCAT and "0" for anything else.
                Select Case mySYS.config.hx("ACARS.SourceTODCLDC")
                    Case "HOPPIE"
                        TODCLDCSource = "1"

                    Case "TOPCAT"
                        TODCLDCSource = "2"
                    Case Else
                        TODCLDCSource = "0"
                End Select

                'CONFIG

                Select Case mySYS.config.hx("CPDLC.HMI")
                    ' An unmatched HMI setting leaves CPDLCHMI as it was, which is Nothing on a
                    ' fresh instance, and getInitString then adds no characters for it.
                    Case "ROCKWELL/COLLINS"
                        CPDLCHMI = "RC"
                    Case "HONEYWELL"
                        CPDLCHMI = "HW"

                End Select

                ' An unmatched source likewise leaves CPDLCSource at its default character, code
                ' 0.
                Select Case mySYS.config.hx("CPDLC.Source")
                    Case "HOPPIE"
                        CPDLCSource = "H"c
                    Case "IVAO"
                        CPDLCSource = "I"c
                    Case "VATSIM"
                        CPDLCSource = "V"c
                End Select

                Result = True

                Return True
            Catch ex As Exception
                mdlUtils.handleException(ex, _module, "")
                Result = False
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Positional init string in which each 'endN note gives the zero-based index of a field's
        ''' last character. "1" plus the 17-character progID ends at 17, the printer flag at 18, the
        ''' address at 33 and the port at 38, up to the CPDLC source at 128. That makes 129
        ''' characters when every field has its nominal width. TOPCATWU is appended unpadded, so the
        ''' notes assume it is one character.
        ''' </summary>
        Public Function getInitString() As String
            Dim initString As String = ""


            initString = "1"

            initString &= progID

            'end17

            initString &= If(CBool(mySYS.config.hx("ACARS.PrinterEnabled")), "1", "0")
            'end18

            initString &= ServerAddress

            'end33

            initString &= ServerPort

            'end38

            initString &= If(CBool(mySYS.config.hx("General.CPDLCEnabled")), "DLNK", "ACARS").PadRight(6, " ")
            'end44

            initString &= If(Hoppie, "1", "0")
            'end45

            initString &= If(CBool(mySYS.config.hx("HOPPIE.MCDUApplication")), "1", "0")
            'end46

            initString &= If(CPDLC, "1", "0")
            'end47

            initString &= If(SATCOM, "1", "0")
            'end48

            initString &= If(onlineNetwork, "1", "0")
            'end49

            initString &= If(IVAO, "1", "0")
            'end50

            initString &= If(VPILOT, "01", "10")
            'end52

            initString &= If(TOPCAT, "1", "0")
            'end53

            initString &= COMAdvisory

            'end77

            initString &= If(Identification = "FLIGHTID", "1", "2")
            'end78

            initString &= ICAO
            'end81

            initString &= IATA
            'end83

            initString &= CStr(mySYS.WeatherService.weatherSource.ToUpper.PadRight(10, " "))
            'end93

            initString &= mySYS.config.hx("ACARS.SourceLOADSHEET").ToUpper.PadRight(10, " ")
            'end103

            initString &= mySYS.config.hx("ACARS.SourceAOCINIT").ToUpper.PadRight(10, " ")
            'end113

            initString &= mySYS.config.hx("ACARS.SourceATIS").ToUpper.PadRight(10, " ")
            'end123

            initString &= TOPCATWU

            'end124

            initString &= TODCLDCSource
            'end125

            initString &= CPDLCHMI

            'end127

            initString &= CPDLCSource

            'end128
            Return initString
        End Function


    End Class

    ''' <summary>
    ''' Process ACARS HTTP Request
    ''' </summary>
    ''' <param name="request"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessHTTPRequest(request As Uri) As String
        ' Single entry point for ACARS HTTP requests, in which exactly one of command or message
        ' must be present. Both together give an error text, and neither falls through to "INVALID
        ' QUERY". Every branch sets httpResult and jumps to returnResult, the only exit.
        Dim httpResult As String 'store http result
        Dim HTTPCommand As String = HttpUtility.ParseQueryString(request.Query).Get("command")
        Dim HTTPMessage As String = HttpUtility.ParseQueryString(request.Query).Get("message")

        Dim mode_command As Boolean
        Dim mode_message As Boolean

        Try

            ' A missing parameter is Nothing, which compares equal to "", so it counts as absent.
            If HTTPCommand <> "" Then mode_command = True
            If HTTPMessage <> "" Then mode_message = True

            If mode_message And mode_command Then
                httpResult = "COMMAND AND MESSAGE CANNOT BE USED TOGETHER"
                GoTo returnResult
            End If

            If mode_command Then
                ' Commands are matched in lower case; Option Compare Text ignores case as well.
                Select Case HTTPCommand.ToLower
                    Case "fmsreset"
                        mySYS.FMS.resetFMS()
                        httpResult = ""

                        GoTo returnResult
                    Case "initialize"
                        ' A fresh clsINIT per request, so the reply always reflects the current
                        ' configuration, or "E" when reading it failed.
                        Dim init As New clsINIT
                        init.UpdateInit()
                        If init.Result Then
                            httpResult = init.getInitString
                        Else
                            httpResult = "E"      'sensors invalid code
                        End If


                        GoTo returnResult
                    Case "sensors"
                        ' Polls first, so the reply is the current sensor string, or "E" if the
                        ' poll failed.
                        sensors.updateSensors()
                        Dim sens As String
                        sens = sensors.getSensors
                        httpResult = sens

                        GoTo returnResult
                    Case "oooi"

                        ' An HTML preformatted block in which an unset time shows "--:--"; block
                        ' and flight times print as stored.
                        Dim oooi As String = "<pre>"

                        oooi &= "OUT: " & If(mySYS.ACARS.VARS._OUT = Nothing, "--:--", mySYS.ACARS.VARS._OUT) & vbCrLf
                        oooi &= "OFF: " & If(mySYS.ACARS.VARS._OFF = Nothing, "--:--", mySYS.ACARS.VARS._OFF) & vbCrLf
                        oooi &= "ON: " & If(mySYS.ACARS.VARS._ON = Nothing, "--:--", mySYS.ACARS.VARS._ON) & vbCrLf
                        oooi &= "IN: " & If(mySYS.ACARS.VARS._IN = Nothing, "--:--", mySYS.ACARS.VARS._IN) & vbCrLf

                        oooi &= "FLIGHT TIME: " & mySYS.ACARS.VARS._FLIGHTTIME & vbCrLf
                        oooi &= "BLOCK TIME: " & mySYS.ACARS.VARS._BLOCKTIME & vbCrLf
                        oooi &= "</pre>"

                        httpResult = oooi

                        GoTo returnResult
                    Case "aoc.preflight.init.auto"

                        ' The ref parameter is passed only to the first source in the list below.
                        Dim refAirport As String = HttpUtility.ParseQueryString(request.Query).Get("ref")
                        Dim aocINIT As String = ""

                        Global.Acars.AcarsUtils.ApplyComDelay(aocINIT)

                        ' Each source fills currentFlight through its own service. The reply is
                        ' aocINIT, taken from currentFlight.output, only when
                        ' currentFlight.isLoaded is true; otherwise it is empty.
                        Select Case mySYS.config.hx("ACARS.SourceAOCINIT").ToLower
                            Case "pfpx"

                                If mySYS.PFPX.getService(currentFlight, refAirport, Nothing) Then
                                    aocINIT = currentFlight.output()
                                End If

                            Case "va" 'AVAILABLE FOR VIRTUAL AIRLINES

                                If mySYS.VA.getService(currentFlight) Then
                                    aocINIT = currentFlight.output
                                End If

                            Case "ivao" 'IVAO DISPATCHER SIMULATOR

                                If mySYS.IVAO.getService(currentFlight) Then
                                    aocINIT = currentFlight.output
                                End If

                            Case "vatsim" 'VATSIM DISPATHER SIMULATOR

                                If mySYS.VATSIM.getService(currentFlight) Then
                                    aocINIT = currentFlight.output
                                End If
                        End Select
                        If currentFlight.isLoaded Then
                            httpResult = aocINIT
                        Else
                            httpResult = ""
                        End If

                        GoTo returnResult

                    Case "aoc.request.fpl.load"
                        Dim route As String = ""

                        ' Reads result, the four values and errorMessage from the dictionary that
                        ' validateHTTPRequest returns.
                        Dim validMessage As Dictionary(Of String, String) = validateHTTPRequest(request, {"flightno", "dep", "arr", "day"}, False, True)

                        If CBool(validMessage("result")) Then
                            Dim CompanyDeparture As String = validMessage("dep").ToUpper
                            Dim CompanyDestination As String = validMessage("arr").ToUpper
                            Dim CompanyFlightNumber As String = validMessage("flightno").ToUpper
                            Dim CompanyDay As String = validMessage("day").ToUpper

                            ' A cache hit needs origin, destination and day to match in any case,
                            ' and the cached flight number to contain the requested one. Contains
                            ' compares case-sensitively against the upper-cased request, so a
                            ' cached "XY1234" matches a request for "1234".
                            Dim alreadyInCache As Boolean = CBool(CompanyDeparture = currentFlight.Origin) And CBool(CompanyDestination = currentFlight.Destination) And CBool(CompanyDay = currentFlight.DAY) And currentFlight.FlightNumber.Contains(CompanyFlightNumber)


                            If alreadyInCache Then
                                mySYS.log.addlog("Flight already in cache. Using it.", clsLog.Level.DEBUG, _module)
                            Else
                                mySYS.log.addlog("Flight not in cache, loading it first", clsLog.Level.DEBUG, _module)

                                ' The required-field check runs only on a cache miss.
                                If CompanyDeparture = "" Or CompanyDestination = "" Or CompanyFlightNumber = "" Then
                                    mySYS.log.addlog("REQUIRED DATA NOT AVAILABLE", clsLog.Level.DEBUG, _module)
                                    httpResult = ""
                                    GoTo returnResult
                                End If

                            End If

                            ' On a miss, each source refreshes currentFlight and then fetches the
                            ' route by flight number. Only the va source aborts when loading
                            ' fails, and an unknown source gives an empty reply.
                            Select Case mySYS.config.hx("ACARS.SourceAOCINIT").ToUpper
                                Case "PFPX" 'SITA DISPATCH
                                    If Not alreadyInCache Then
                                        mySYS.PFPX.getService(currentFlight, "", New ArrayList From {CompanyFlightNumber, CompanyDeparture, CompanyDestination})
                                    End If
                                    route = mySYS.PFPX.getRoute(CompanyFlightNumber, True)
                                Case "VA" 'VIRTUAL AIRLINE
                                    Dim proceedFMS As Boolean = alreadyInCache
                                    If Not alreadyInCache Then
                                        proceedFMS = mySYS.VA.getFlight(currentFlight, New ArrayList From {CompanyFlightNumber, CompanyDeparture, CompanyDestination})
                                    End If
                                    If proceedFMS Then
                                        route = mySYS.VA.getRoute(CompanyFlightNumber, False)
                                    Else
                                        httpResult = ""
                                        GoTo returnResult
                                    End If
                                Case "IVAO" 'ONLINE DISPATCH IVAO
                                    If Not alreadyInCache Then mySYS.IVAO.getService(currentFlight)
                                    route = mySYS.IVAO.getRoute(CompanyFlightNumber, False)
                                Case "VATSIM" 'ONLINE DISPATCH VATSIM
                                    If Not alreadyInCache Then mySYS.VATSIM.getFlight(currentFlight, New ArrayList From {CompanyFlightNumber, CompanyDeparture, CompanyDestination})
                                    route = mySYS.VATSIM.getRoute(CompanyFlightNumber, False)
                                Case Else
                                    httpResult = ""
                                    GoTo returnResult
                            End Select

                            ' The route goes through ApplyComDelay, and its return value is what
                            ' the caller receives.
                            httpResult = Global.Acars.AcarsUtils.ApplyComDelay(route)

                        Else
                            httpResult = validMessage("errorMessage")

                        End If
                        GoTo returnResult

                    Case "aoc.request.fpl.accept"
                        mySYS.prosim.acceptRoute()
                        httpResult = ""

                        GoTo returnResult

                    Case "aoc.preflight.loadsheet.request"
                        Dim lsheet As String = ""

                        ' Needs a loaded flight. The loadsheet goes back through the source's
                        ' uplink call, and the HTTP reply itself is always empty.
                        If currentFlight.isLoaded Then
                            Select Case mySYS.config.hx("ACARS.SourceLOADSHEET").ToLower
                                Case "pfpx"
                                    lsheet = mySYS.PFPX.getTemplate(currentFlight.FlightNumber, "pfpx.loadsheet.txt")

                                    mySYS.PFPX.uplinkLoadSheet(lsheet)
                                Case "hoppie"
                                    ' Asks this application's own web server on the loopback
                                    ' address at the General.WWWPort port.
                                    lsheet = mdlUtils.getHTML(String.Format("http://127.0.0.1:{0}/hoppie?type=datareq&packet=IDENT.lsh", mySYS.config.hx("General.WWWPort")), True)
                                    mySYS.hoppie.uplinkLoadSheet(lsheet)
                            End Select
                        Else
                            mySYS.log.addlog("No flight loaded", clsLog.Level.WARN, _module)
                        End If

                        httpResult = ""

                        GoTo returnResult
                    Case "weights"
                        Dim result As String = ""
                        ' Ten 5-wide fields, kilograms then pounds, each in the order EW, FUEL,
                        ' PAYLOAD, ZFW, GW. That makes 50 characters when every formatted value
                        ' fits in five, since PadLeft never truncates.
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.EW.toKg).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.FUEL.toKg).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.PAYLOAD.toKg).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.ZFW.toKg).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.GW.toKg).PadLeft(5, " ")

                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.EW.toLbs).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.FUEL.toLbs).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.PAYLOAD.toLbs).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.ZFW.toLbs).PadLeft(5, " ")
                        result &= Global.Acars.AcarsUtils.FormatFrequency(mySYS.fs.aircraft.weights.GW.toLbs).PadLeft(5, " ")

                        httpResult = result

                        GoTo returnResult

                    Case "wb"
                        Dim wbString As String = ""

                        '/wb?fuel=19500&ypax=110&fpax=2&bpax=16
                        'TEST MODE NO ERROR HANDLING

                        Dim passValid As Dictionary(Of String, String) = validateHTTPRequest(request, {"fuel", "ypax", "fpax", "bpax"}, True, True)
                        Dim cf, trim As Double

                        If CBool(passValid("result")) Then


                            ' A fixed test model of wing figures, a basic weight of 85560 with its
                            ' arm, and seven stations, two of them 64 × 126 = 8064. calculateCG
                            ' then gives the CG.
                            Dim acWing As New clsAircraft.clsWing(58.71, 672, 21, 27.2, 7.01)

                            Dim weightAndBalance As New clsWeightAndBalance(85560, -9, acWing)

                            weightAndBalance.addStation("FIRST", 33.4, 7728)
                            weightAndBalance.addStation("5-11", 16.1, 64 * 126)
                            weightAndBalance.addStation("12-21", -9.7, 64 * 126)
                            weightAndBalance.addStation("22-30", -28, 7896)
                            weightAndBalance.addStation("FWD CARGO", 24.7, 6414)
                            weightAndBalance.addStation("AFT CARGO", -34.4, 8743)
                            weightAndBalance.addStation("FUEL", -9.7, 10000)

                            cf = weightAndBalance.calculateCG


                            ' The CG is rounded through "##.##" before use. That format drops a
                            ' leading zero, so 0.5 becomes ".5" and 18.456 becomes "18.46". Trim
                            ' is computed for a fixed 109860 lb.
                            trim = weightAndBalance.macToTrim(10, CDbl(cf.ToString("##.##")), New mdlUtils.Weight() With {
                                              .Pounds = 109860
                                          })

                        Else
                            httpResult = passValid("errorMessage")
                            GoTo returnResult

                        End If

                        ' Both figures use the same "##.##" format, for example "CG 18.46 - TRIM
                        ' 4.2".
                        httpResult = String.Format("CG {0} - TRIM {1}", cf.ToString("##.##"), trim.ToString("##.##"))

                        GoTo returnResult

                    Case "loadsheet"

                        mySYS.log.addlog("Sending request to HOPPIE...", clsLog.Level.VERB, _module)

                        Dim hpURL As String = ""
                        Dim hpResult As String = ""

                        ' Unlike the loadsheet request branch, this one goes through General.IP
                        ' and returns the raw reply to the caller.
                        hpURL = "http://" & mySYS.config.hx("General.IP") & ":" & mySYS.config.hx("General.WWWPort") & "/hoppie?type=datareq&packet=IDENT.lsh"

                        hpResult = mdlUtils.getHTML(hpURL, True)

                        httpResult = hpResult

                        GoTo returnResult

                    Case "eta"

                        Dim val As String = HttpUtility.ParseQueryString(request.Query).Get("value")
                        ' The stored ETA is the text before the first dot, so "1430.7" is saved as
                        ' "1430".
                        If InStr(".", val) > -1 Then
                            val = Split(val, ".")(0)
                        End If


                        mySYS.log.addlog("ETA: " & val, clsLog.Level.DEBUG, _module)

                        VARS._ETA = val

                        httpResult = ""

                        GoTo returnResult

                    Case "dispatch.insertflight"
                        Dim depart As String = HttpUtility.ParseQueryString(request.Query).Get("origin")
                        Dim dest As String = HttpUtility.ParseQueryString(request.Query).Get("destination")
                        Dim fltNr As String = HttpUtility.ParseQueryString(request.Query).Get("flightno")
                        Dim route As String = HttpUtility.ParseQueryString(request.Query).Get("route")
                        Dim additionalMessage As String = ""

                        ' Each setter may raise FlightUpdated. load then tries the route in the
                        ' FMS, and the reply reports isLoaded.
                        currentFlight.Origin = depart
                        currentFlight.Destination = dest
                        currentFlight.FlightNumber = fltNr
                        currentFlight.Route = route

                        currentFlight.load()
                        If currentFlight.isLoaded Then
                            httpResult = "<PRE/>FLIGHT LOADED"
                        Else
                            httpResult = "<PRE/>FLIGHT NOT LOADED"
                        End If


                        GoTo returnResult


                    Case Else
                        httpResult = "COMMAND INVALID"
                        GoTo returnResult

                End Select
            End If

            If mode_message Then

                ' Message ids are matched in upper case.
                Select Case HTTPMessage.ToUpper

                    Case "5D"
                        mySYS.log.addlog("Processing ATIS request", clsLog.Level.INFO, _module)

                        Dim aptName As String = ""
                        Dim aptICAOType As String = ""
                        Dim aptMode As String = ""

                        Dim msgResult As Dictionary(Of String, String) = validateHTTPRequest(request, {"airport", "type", "mode"}, False, True)
                        If msgResult("result") Then

                            aptName = msgResult.Item("airport").ToUpper
                            ' type and mode are URL-decoded, lower-cased and stripped of non-word
                            ' characters, so "Auto Update Start" becomes "autoupdatestart". An
                            ' unknown mode does nothing and still gets an empty reply.
                            aptICAOType = System.Text.RegularExpressions.Regex.Replace(HttpUtility.UrlDecode(msgResult.Item("type").ToLower), "[^\w]", "")
                            aptMode = System.Text.RegularExpressions.Regex.Replace(HttpUtility.UrlDecode(msgResult.Item("mode").ToLower), "[^\w]", "")

                            'once we have all set, send the metar
                            Select Case aptMode
                                Case "autoupdatestart"
                                    'start autoupdate
                                    mySYS.ATIS.startMonitor(aptName)

                                Case "autoupdatestop"
                                    'stop autoupdate
                                    mySYS.ATIS.stopMonitor()


                                Case "singlereport"
                                    mySYS.ATIS.singleATIS(aptName)

                            End Select

                            httpResult = ""
                            GoTo returnResult

                        Else
                            httpResult = msgResult.Item("errorMessage")
                            GoTo returnResult
                        End If

                    Case "2S" 'METAR/TAFF REQUEST
                        mySYS.log.addlog("Processing WEATHER request", clsLog.Level.INFO, _module)


                        'fields
                        Dim WeatherType As String = If(mdlUtils.validKey("type", request), HttpUtility.ParseQueryString(request.Query).Get("type"), "")
                        ' Stations may be missing; all three go into the list as given, Nothing
                        ' included.
                        Dim AptName1 As String = HttpUtility.ParseQueryString(request.Query).Get("station1")
                        Dim AptName2 As String = HttpUtility.ParseQueryString(request.Query).Get("station2")
                        Dim AptName3 As String = HttpUtility.ParseQueryString(request.Query).Get("station3")
                        Dim WeatherMETAR As String = HttpUtility.ParseQueryString(request.Query).Get("metar")
                        Dim WeatherTAF As String = HttpUtility.ParseQueryString(request.Query).Get("taf")

                        Dim arAptList As New ArrayList
                        ' Collects METAR then TAF, each followed by CRLF, only for the parts whose
                        ' parameter is "SEL". The text is uplinked even when empty.
                        Dim metarTAFCollected As String = ""

                        arAptList.Add(AptName1)
                        arAptList.Add(AptName2)
                        arAptList.Add(AptName3)

                        'once we have all set, send the metar
                        If WeatherMETAR = "SEL" Then
                            metarTAFCollected &= mySYS.WeatherService.getMETAR(arAptList) & vbCrLf
                        End If

                        If WeatherTAF = "SEL" Then
                            metarTAFCollected &= mySYS.WeatherService.getTAF(arAptList) & vbCrLf
                        End If

                        mySYS.WeatherService.uplinkWeather(metarTAFCollected)

                        httpResult = ""
                        GoTo returnResult

                    Case "B1" 'OCEANIC CLEARANCE
                        mySYS.log.addlog("Processing OCEANIC CLEARANCE request", clsLog.Level.INFO, _module)

                        Dim MSG As Dictionary(Of String, String) = validateHTTPRequest(request, {"id", "entry", "time", "mach", "fl", "facility", "rem1", "rem2"}, False, True)
                        ' The reply is "ACK" whatever validation found; SendOceanicClearance
                        ' itself skips the request when result is not "True".
                        ClearanceMessages.SendOceanicClearance(MSG)
                        httpResult = "ACK"

                        GoTo returnResult

                    Case "B3" 'DEPARTURE CLEARANCE REQUEST

                        mySYS.log.addlog("Processing DEPARTURE CLEARANCE request", clsLog.Level.INFO, _module)

                        Dim MSG As Dictionary(Of String, String) = validateHTTPRequest(request, {"id", "ac", "ori", "dest", "gate", "facility", "atis", "rem1", "rem2"}, False, True)
                        ' The same holds for departure clearances.
                        ClearanceMessages.SendDepartureClearance(MSG)
                        httpResult = "ACK"

                        GoTo returnResult

                    Case "B4" ' ONBOARD ICAO CONNECTION POSITIVE RESPONSE
                        ' B4 is only acknowledged.
                        httpResult = "ACK"

                        GoTo returnResult

                    Case Else

                        httpResult = "INVALID MESSAGE ID"
                        GoTo returnResult
                End Select
            End If

            ' Reached only when neither command nor message was present.
            mySYS.log.addlog("Invalid query: " & request.ToString, clsLog.Level.ERROR, _module)
            httpResult = "INVALID QUERY"

        Catch ex As Exception
            ' Any exception yields "ERROR", with the full exception logged.
            mySYS.log.addlog("ProcessHTTPRequest: cannot process request (" & request.ToString & "): " & ex.ToString, clsLog.Level.FATAL, _module)
            httpResult = "ERROR"
        End Try

returnResult:
        Return httpResult
    End Function

End Class
End Namespace
