' Serves CPDLC datalink requests that arrive as HTTP query commands. It keeps logon state with an
' ATC station and forwards messages through whichever network source the config names (HOPPIE,
' IVAO or VATSIM). The constructor loads message-element templates from an XML file into a shared
' dictionary, ProcessHTTPRequest dispatches each command, and replaceVars fills those templates
' when a CPDLCMessage is turned into text. The "verify" command builds up to five elements in the
' CPDLCResponse field, and a later "downlink" command sends that pending reply and clears it, so
' verify must come before downlink for a composed reply. Option Compare Text makes every string
' comparison here case-insensitive, Select Case included.
Option Compare Text

#Region "Imports"

Imports System.Text.RegularExpressions
Imports ProSimUtils.ProSimUtilsCore
Imports System.Threading
Imports System.Xml
Imports System.Web
Imports System.Timers

#End Region

Namespace ProSimUtils
Public Class CpdlcService

#Region "Declarations"

    Private Shared LogSection As String = "CPDLC"

    ''' <summary>
    ''' Used only by Create, which trims its last two characters.
    ''' </summary>
    Dim ip As String = ""
    ''' <summary>
    ''' Element ids that the downlink command sends at once as a standalone reply; any other id
    ''' sends the reply composed by verify.
    ''' </summary>
    Private iv_PENDIING_DOWNLINKS() As String = {"DM0", "DM1", "DM2", "DM3", "DM4", "DM5"}
    ''' <summary>
    ''' Maps element id to template text and is filled by loadElements. It is Shared so that the
    ''' Shared replaceVars and every CPDLCMessage.ToString read the same table.
    ''' </summary>
    Private Shared CPDLCElements As Dictionary(Of String, String)
    ''' <summary>
    ''' Its count is copied into the MIN of each message this class builds.
    ''' </summary>
    Private MIN As ProSimUtilsCore.counter = New ProSimUtilsCore.counter(63)
    ''' <summary>
    ''' Reply being composed across requests: verify resets and fills it, and downlink sends and
    ''' resets it. Because it is a structure, assigning Nothing resets every field, including its
    ''' element list.
    ''' </summary>
    Private CPDLCResponse As CPDLCMessage
    Public Info As _INFO
    ''' <summary>
    ''' Held as a structure field, so calls such as ATC.Logon change this stored value in place;
    ''' copying it to a local first would change only the copy.
    ''' </summary>
    Private ATC As New LogonState

    ''' <summary>
    ''' Declared WithEvents so that serviceTimer_elapse is attached to its Elapsed event once the
    ''' constructor assigns it.
    ''' </summary>
    WithEvents serviceTimer As System.Timers.Timer

#End Region

#Region "Structures"

    Public Structure _INFO
        Public status As STATUS
        Public message As String

        ''' <summary>
        ''' Builds the multi-line status text: the configured source, then either the logged station
        ''' and callsign or NOT RUNNING / NOT LOGGED, then any message. Logon state is read through
        ''' mySYS.CPDLC, so it reports that instance rather than the one that holds this structure.
        ''' </summary>
        Public Function lblStatus() As String
            Dim ret As String = ""

            ret &= "SOURCE: " & mySYS.config.hx("CPDLC.Source") & vbCrLf

            If mySYS.CPDLC.ATC.IsLogged Then
                ret &= "LOGGED" & vbCrLf
                ret &= "ATC: " & mySYS.CPDLC.ATC.GetStation & vbCrLf
                ret &= "CALLSIGN: " & mySYS.CPDLC.ATC.GetCallsign & vbCrLf
            Else
                If Me.status = STATUS.FAIL Then
                    ret &= "NOT RUNNING" & vbCrLf
                Else
                    ret &= "NOT LOGGED" & vbCrLf
                End If
            End If


            ret &= Me.message

            Return ret
        End Function

    End Structure

#End Region

#Region "Timers"

#End Region

#Region "Properties"


#End Region

#Region "Methods"

    Sub New()
        Try

            ' When CPDLC is disabled, nothing is loaded, no timer starts and Info keeps its
            ' default status.
            If mySYS.config.hx("General.CPDLCEnabled") Then

                'load Elements
                mySYS.log.addlog("Starting CPDLC service...", clsLog.Level.VERB, LogSection)


                Dim LOADED As Boolean = loadElements()

                ' The timer starts only after the templates load, because every element lookup
                ' depends on CPDLCElements; a failed load sets FAIL, which makes
                ' ProcessHTTPRequest refuse every command.
                If LOADED Then

                    Me.serviceTimer = New System.Timers.Timer
                    ' System.Timers.Timer repeats by default, so the handler runs once a second on
                    ' a pool thread.
                    Me.serviceTimer.Interval = 1000
                    Me.serviceTimer.Start()
                    Me.Info.status = STATUS.OK
                Else
                    mySYS.log.addlog("Unable to start CPDLC service", clsLog.Level.FATAL, LogSection)
                    Me.Info.message = "UNABLE TO START"
                    Me.Info.status = STATUS.FAIL
                End If
            Else


                MyBase.Finalize()

            End If

        Catch ex As Exception
            ' Any exception during start-up ends in FAIL status, the same as a failed template
            ' load.
            mySYS.log.addlog("Unable to start CPDLC service: " + ex.ToString(), clsLog.Level.FATAL, LogSection)
            If Not IsNothing(Me.serviceTimer) Then Me.serviceTimer.Dispose()
            Me.Info.status = STATUS.FAIL
            Me.Info.message = "UNABLE TO START"
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the query's command parameter and returns the text sent back to the caller.
    ''' Any exception, such as a missing command parameter, a key absent from the validated
    ''' variables or an unparsable number, is logged and yields an empty string.
    ''' </summary>
    Public Function ProcessHTTPRequest(request As Uri) As String
        Try
            If Not mySYS.config.hx("General.CPDLCEnabled") = True Then
                Return "CPDLC NOT ENABLED"
            End If

            ' Status is read through the global mySYS.CPDLC instance, not Me.
            If mySYS.CPDLC.Info.status = STATUS.FAIL Then
                Return "CPDLC SERVICE NOT RUNNING"
            End If

            Dim command As String = HttpUtility.ParseQueryString(request.Query).Get("command")
            Dim ret As String = ""


            If IsNothing(CPDLCResponse) Then
                CPDLCResponse = New CPDLCMessage
            End If

            ' Under Option Compare Text these Case labels match regardless of case, so the
            ' mixed-case first label still matches the lowered command.
            Select Case command.ToLower
                Case "ATCStation.sendMessage"


                    Dim vars As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"originator", "response", "content"}, False, True)


                    Dim MSG As CPDLCMessage = New CPDLCMessage
                    With MSG
                        .CALLSIGN = mySYS.FMS.leg.FlightNumber
                        .MIN = Me.MIN.count
                        .MRN = 0
                        .Originator = vars("originator")
                        ' Enum.Parse is case-sensitive here, so response must name a ResponseType
                        ' member exactly, such as "WU"; any other text throws and the request
                        ' returns an empty string.
                        .Response = [Enum].Parse(GetType(CPDLCMessage.ResponseType), vars("response"))
                        .Content = vars("content")
                    End With

                    ' A message from ATC is queued as an uplink, and the caller gets an empty
                    ' string.
                    processUplink(MSG)

                    Return ""

                Case "logoff"
                    Dim MSG As CPDLCMessage = New CPDLCMessage
                    With MSG
                        .CALLSIGN = mySYS.FMS.leg.FlightNumber
                        .MIN = Me.MIN.count
                        .MRN = 0
                        .Originator = Me.ATC.GetStation
                        .expectedResponse = "N"
                        .Content = "LOGOFF"
                    End With

                    ' Only HOPPIE sends a logoff downlink; the IVAO and VATSIM branches send
                    ' nothing, yet CPDLCLogoff clears local state in every case.
                    Select Case mySYS.config.hx("CPDLC.Source")
                        Case "HOPPIE"

                            mySYS.hoppie.processDownlink(MSG)

                        Case "IVAO"

                        Case "VATSIM"


                    End Select

                    CPDLCLogoff()

                    Return ""

                Case "logon"

                    Dim vars As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"callsign", "atcunit"}, False, True)

                    ' The logon is attempted only when validation passes, but the command returns
                    ' "0" either way.
                    If vars("result") = "True" Then

                        Dim MSG As CPDLCMessage = New CPDLCMessage
                        With MSG
                            .CALLSIGN = mySYS.FMS.leg.FlightNumber
                            .MIN = Me.MIN.count
                            .MRN = 0
                            .Originator = vars("atcunit")
                            .expectedResponse = "Y"
                            .Content = "REQUEST LOGON"
                        End With

                        Select Case mySYS.config.hx("CPDLC.Source")
                            Case "HOPPIE"
                                mySYS.hoppie.processDownlink(MSG)

                            Case "IVAO"

                            Case "VATSIM"

                        End Select

                        ' The MIN just sent becomes the id CPDLCLogon checks; on the handshake
                        ' path a first call only records it as pending.
                        CPDLCLogon(MSG.Originator, MSG.MIN)

                    End If

                    Return "0"

                Case "logonresponse"
                    ' Returns "1" followed by the station name when logged on, and an empty string
                    ' otherwise.
                    If Me.ATC.IsLogged Then
                        Return "1" & Me.ATC.GetStation
                    Else

                        Return ""
                    End If

                Case "verify"
                    Dim lret As String = ""

                    Dim vars As Dictionary(Of String, String) = validateHTTPRequest(request, Nothing, True, True)

                    If vars("result") = "True" Then
                        For Each keyvalue As KeyValuePair(Of String, String) In vars
                            lret &= String.Format("{0} => {1}", keyvalue.Key, keyvalue.Value) & vbCrLf
                        Next
                    End If

                    ' Starts a fresh reply: assigning Nothing to the structure drops every element
                    ' added by an earlier verify.
                    CPDLCResponse = Nothing


                    mySYS.log.addlog(lret, clsLog.Level.DEBUG, LogSection)

                    ' A level in feet wins over a flight level: ALTFT 5000 gives LEVEL "5000FT",
                    ' otherwise ALTFL 350 gives "FL350". This element is added only when no OPTION
                    ' is chosen.
                    If (vars("ALTFT") <> "" Or vars("ALTFL") <> "") And (vars("OPTION") = "NONE" Or vars("OPTION") = "") Then
                        Dim dvars As New Dictionary(Of String, String)
                        dvars.Add("LEVEL", If(vars("ALTFT") <> "", vars("ALTFT") & "FT", "FL" & vars("ALTFL")))
                        Me.CPDLCResponse.addElement("DM6", dvars)
                    End If

                    ' An OPTION other than CLIMB TO or DESCEND TO adds nothing, and this level
                    ' always uses ALTFL.
                    If vars("OPTION") <> "" Then
                        Dim dvars As New Dictionary(Of String, String)
                        dvars.Add("LEVEL", "FL" & vars("ALTFL"))


                        Select Case vars("OPTION")
                            Case "CLIMB TO"
                                Me.CPDLCResponse.addElement("DM9", dvars)
                            Case "DESCEND TO"
                                Me.CPDLCResponse.addElement("DM10", dvars)
                        End Select

                    End If

                    If vars("IAS") <> "" Or vars("MACH") <> "" Then
                        Dim dvars As New Dictionary(Of String, String)
                        ' IAS 250 gives "250KTS"; otherwise MACH 78 gives "M78".
                        dvars.Add("SPEED", If(vars("IAS") <> "", vars("IAS") & "KTS", "M" & vars("MACH")))
                        Me.CPDLCResponse.addElement("DM18", dvars)
                    End If

                    If vars("FIX") <> "" Or vars("AIRPORT") <> "" Or vars("NAVAID") <> "" Or vars("LATLON") <> "" Then
                        Dim dvars As New Dictionary(Of String, String)
                        ' The first non-empty value of FIX, AIRPORT, NAVAID and LATLON, in that
                        ' order, becomes the position.
                        dvars.Add("POSITION", If(vars("FIX") <> "", vars("FIX"), If(vars("AIRPORT") <> "", vars("AIRPORT"), If(vars("NAVAID") <> "", vars("NAVAID"), vars("LATLON")))))
                        Me.CPDLCResponse.addElement("DM22", dvars)
                    End If

                    If vars("DISTANCE") <> "" And vars("DIRECTION") <> "" Then
                        Dim dvars As New Dictionary(Of String, String)
                        ' Distance is zero-padded to three digits, so "5" becomes "005 NM".
                        dvars.Add("SPECIFIEDDISTANCE", vars("DISTANCE").PadLeft(3, "0"c) & " NM")
                        dvars.Add("DIRECTION", vars("DIRECTION"))

                        Me.CPDLCResponse.addElement("DM27", dvars)
                    End If


                    If vars("DUETO") <> "NONE" And Not vars("DUETO") = "" Then

                        Dim dvars As New Dictionary(Of String, String)

                        ' WEATHER or WX selects DM65, and any other value selects DM66. Both are
                        ' added with no variables, so replaceVars returns their template
                        ' unchanged.
                        Me.CPDLCResponse.addElement(If(vars("DUETO") = "WEATHER" Or vars("DUETO") = "WX", "DM65", "DM66"), dvars)
                    End If

                    ' Returns the composed text for display while the reply stays pending for
                    ' downlink. Elements beyond the fifth that qualify above were dropped by
                    ' addElement.
                    Return CPDLCResponse.ToString

                Case "downlink"
                    Dim vars As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"mrn", "element"}, True, True)
                    If vars("result") = "True" Then
                        Dim id As String = vars("element")
                        ' A listed id sends an immediate standalone reply and replaces any
                        ' composed one; any other id sends the composed reply.
                        If iv_PENDIING_DOWNLINKS.Contains(id) Then
                            ' A listed id that has no loaded template falls through to the final
                            ' empty return without sending anything.
                            If CPDLCElements.ContainsKey(id) Then
                                Me.CPDLCResponse = New CPDLCMessage
                                With Me.CPDLCResponse
                                    .isResponse = True
                                    .CALLSIGN = mySYS.FMS.leg.FlightNumber
                                    .MIN = Me.MIN.count
                                    ' mrn is converted implicitly to Integer: an empty value gives
                                    ' 0, and non-numeric text throws.
                                    .MRN = If(vars("mrn") = "", 0, vars("mrn"))
                                    .Originator = Me.ATC.GetStation
                                    .expectedResponse = "N"
                                    .Content = CPDLCElements(id)
                                End With

                                Select Case mySYS.config.hx("CPDLC.Source")
                                    Case "HOPPIE"
                                        mySYS.hoppie.processDownlink(Me.CPDLCResponse)
                                    Case "IVAO"
                                        If Not IsNothing(mySYS.IVAO.IVAP) Then mySYS.IVAO.IVAP.SendMessage2IVAP(Me.CPDLCResponse.ToString)
                                    Case "VATSIM"
                                        If Not IsNothing(mySYS.VATSIM.VATClient) Then mySYS.VATSIM.VATClient.SendMessage2VATClient(Me.CPDLCResponse.ToString)
                                End Select

                                Me.CPDLCResponse = Nothing
                                ' Returns the raw template text, with no variable substitution.
                                Return CPDLCElements(id)
                            End If
                        Else

                            ' A cleared reply renders as empty, because its null element list
                            ' makes ToString fail and return "". Nothing is sent unless verify has
                            ' run since the last send. Only HOPPIE rewrites the header fields;
                            ' IVAO and VATSIM receive just the joined element text.
                            If Not Me.CPDLCResponse.ToString = "" Then
                                Select Case mySYS.config.hx("CPDLC.Source")
                                    Case "HOPPIE"
                                        Me.CPDLCResponse.isResponse = False
                                        Me.CPDLCResponse.CALLSIGN = mySYS.FMS.leg.FlightNumber
                                        Me.CPDLCResponse.MIN = Me.MIN.count
                                        Me.CPDLCResponse.MRN = If(vars("mrn") = "", 0, vars("mrn"))
                                        Me.CPDLCResponse.Originator = Me.ATC.GetStation
                                        Me.CPDLCResponse.expectedResponse = "N"

                                        mySYS.hoppie.processDownlink(Me.CPDLCResponse)
                                    Case "IVAO"
                                        If Not IsNothing(mySYS.IVAO.IVAP) Then mySYS.IVAO.IVAP.SendMessage2IVAP(Me.CPDLCResponse.ToString)
                                    Case "VATSIM"
                                        If Not IsNothing(mySYS.VATSIM.VATClient) Then mySYS.VATSIM.VATClient.SendMessage2VATClient(Me.CPDLCResponse.ToString)
                                End Select
                            End If
                            Me.CPDLCResponse = Nothing
                            Return "ACK"

                        End If
                    End If


                    Return ""

                Case "stations"

                    Dim vars As Dictionary(Of String, String) = validateHTTPRequest(request, Nothing, True, True)
                    Dim lret As String = ""
                    Dim ldbg As String = ""

                    ' Under Option Compare Text, "true" also matches "True".
                    If vars("result") = "true" Then
                        Select Case mySYS.config.hx("CPDLC.Source")
                            Case "IVAO"
                                For Each station As KeyValuePair(Of String, String()) In mySYS.IVAO.ClosestStations
                                    ldbg &= station.Key & " => " & station.Value(0) & vbCrLf
                                    ' Each station becomes a 19-character cell, 12 characters for
                                    ' the name and 7 for its first value, with no separator
                                    ' between cells. PadRight never truncates, so a longer name
                                    ' shifts every later cell.
                                    lret &= station.Key.PadRight(12, " "c) & station.Value(0).PadRight(7, " "c)
                                Next
                            Case "VATSIM"
                                For Each station As KeyValuePair(Of String, String()) In mySYS.VATSIM.ClosestStations
                                    ldbg &= station.Key & " => " & station.Value(0) & vbCrLf
                                    lret &= station.Key.PadRight(12, " "c) & station.Value(0).PadRight(7, " "c)
                                Next
                            ' HOPPIE and any other source have no station list and return an empty
                            ' string.
                            Case Else
                                Return ""
                        End Select
                        ' A DEBUG key switches the output to one "name => value" line per station.
                        If vars.ContainsKey("DEBUG") Then
                            Return ldbg
                        Else
                            Return lret
                        End If
                    Else
                        Return "ERROR"
                    End If



                Case Else
                    Return "INVALID COMMAND"
            End Select

        Catch ex As Exception
            mySYS.log.addlog("Error processing CPDLC request: " + ex.ToString(), clsLog.Level.FATAL, LogSection)
            Return ""
        End Try
    End Function

    Private Shared Function replaceVars(ByVal element As String, ByVal vars As Dictionary(Of String, String)) As String
        Try
            If vars.Count = 0 Then
                Return CPDLCElements(element)
            End If

            Dim ret As String = CPDLCElements(element).ToUpper


            Dim results As MatchCollection = Regex.Matches(ret, "{(\w*)}", RegexOptions.Singleline)
            For Each m As Match In results

                ' Group 0 is the whole placeholder, braces included; used as the Replace pattern,
                ' it replaces every occurrence of that placeholder in one pass.
                Dim key As String = m.Groups(0).Value
                Dim value As String

                If vars.ContainsKey(m.Groups(1).Value.ToUpper) Then
                    value = vars(m.Groups(1).Value.ToUpper)
                Else
                    Return ""
                End If


                Select Case mySYS.config.hx("CPDLC.Source")
                    Case "HOPPIE"
                        ret = Regex.Replace(ret, key, "@" & value & "@")
                    Case Else
                        ret = Regex.Replace(ret, key, value)
                End Select

            Next


            Return ret
        Catch ex As Exception
            mySYS.log.addlog("replaceVars: " + ex.ToString(), clsLog.Level.FATAL, LogSection)

            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Clears local logon state and sets status WARN; no message is sent from here.
    ''' </summary>
    Sub CPDLCLogoff()
        Try
            Me.ATC.Logoff()
        Catch ex As Exception
            mySYS.log.addlog("Error processing CPDLC logoff. " + ex.ToString(), clsLog.Level.FATAL, LogSection)
        End Try
    End Sub

    ''' <summary>
    ''' After ATC.Logon, a successful logon requests the simulator URL built from the configured
    ''' ProSim737 address and port, asking for cpdlc.logon.response. A rejected or still-pending
    ''' logon sends nothing.
    ''' </summary>
    Sub CPDLCLogon(ByVal station As String, messageID As Integer)
        Try

            ATC.Logon(station, messageID)

            If ATC.IsLogged Then
                getHTML(String.Format("http://{0}:{1}/xml?query=acars&type=downlink&message=cpdlc.logon.response", mySYS.config.hx("ProSim737.IPAddress"), mySYS.config.hx("ProSim737.Port")), True)
            End If
        Catch ex As Exception
            mySYS.log.addlog("Error processing CPDLC logon. " + ex.ToString(), clsLog.Level.FATAL, LogSection)

        End Try
    End Sub

    Sub AddBlock(ByVal ref As String, ByVal value As String)
    End Sub

    ''' <summary>
    ''' Drops the last two characters of ip, then logs and returns it; ip needs at least two
    ''' characters, or Substring throws.
    ''' </summary>
    Function Create()
        ip = ip.Substring(0, ip.Length - 2)
        mySYS.log.addlog("CPDLC message created: " + ip, clsLog.Level.INFO, LogSection)
        Return ip
    End Function

    ''' <summary>
    ''' Reads config/CPDLCMessages.xml under the startup folder and maps each child of the CPDLC
    ''' root by its id attribute to its content attribute; a repeated id keeps the last value.
    ''' Returns False when the file is absent or parsing fails, which leaves the service in FAIL.
    ''' </summary>
    Private Function loadElements() As Boolean
        Try
            mySYS.log.addlog("Loading message elements...", clsLog.Level.DEBUG, LogSection)
            Dim CPDLCElementsFile As String = Application.StartupPath() + "/config/CPDLCMessages.xml"

            If fileExists(CPDLCElementsFile) Then
                Dim xmlstr As String

                xmlstr = IO.File.ReadAllText(CPDLCElementsFile)

                CPDLCElements = New Dictionary(Of String, String)

                CPDLCElements.Clear()

                Dim xElements As List(Of XElement) = XDocument.Parse(xmlstr).Element("CPDLC").Elements.ToList()


                For Each elem As XElement In xElements
                    mySYS.log.addlog(String.Format("Loading CPDLC element: {0}", elem.ToString), clsLog.Level.DEBUG, LogSection)
                    CPDLCElements(CStr(elem.Attribute("id"))) = CStr(elem.Attribute("content"))

                Next

                mySYS.log.addlog("Elements loaded!", clsLog.Level.DEBUG, LogSection)
                Return True
            Else
                mySYS.log.addlog("Elements File not found!", clsLog.Level.DEBUG, LogSection)
                Return False
            End If

        Catch ex As Exception
            mySYS.log.addlog("Unable to load CPDLC message file: " + ex.ToString(), clsLog.Level.FATAL, LogSection)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on each timer tick and starts a new background thread for processQueueTHREAD, so the
    ''' timer thread returns at once; background threads do not keep the process alive.
    ''' </summary>
    Private Sub processQueue()
        Dim LOG_THREAD As System.Threading.Thread = New System.Threading.Thread(AddressOf processQueueTHREAD)
        LOG_THREAD.IsBackground = True
        LOG_THREAD.Start()
    End Sub

    Private Sub processQueueTHREAD()
    End Sub

    ''' <summary>
    ''' Formats an uplink as a fixed-width raw line and queues it in the UPLINK buffer. With MIN 7
    ''' and response R, the line is "   7", then "      OPEN", the UTC time, the originator, " R"
    ''' and the content; textContent keeps only the content.
    ''' </summary>
    Sub processUplink(ByVal msg As CPDLCMessage)
        Try
            Dim _ATCMessage As clsMessages.DataLinkMessage
            Dim CPDLCMessageText As String = ""

            CPDLCMessageText &= msg.MIN.ToString.PadLeft(4)
            CPDLCMessageText &= "OPEN".PadLeft(10)
            CPDLCMessageText &= Acars.TimeFormatter.FormatUtcTime(Now, False)
            CPDLCMessageText &= msg.Originator
            CPDLCMessageText &= msg.Response.ToString.PadLeft(2)
            CPDLCMessageText &= msg.Content

            _ATCMessage = New clsMessages.DataLinkMessage

            With _ATCMessage
                .direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                .ProSimMessageID = "cpdlc.uplink.message"
                .type = clsMessages.DataLinkMessage.messageType.CPDLC

                .rawContent = CPDLCMessageText
                .textContent = msg.Content

                .queue = clsMessages.DataLinkQueues.CPDLC


            End With

            mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, _ATCMessage)


        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to process CPDLC uplink message: ") + ex.ToString(), clsLog.Level.FATAL, LogSection)
        End Try

    End Sub
    Sub processDownlink()
        Try

        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to process CPDLC downlink message: ") + ex.ToString(), clsLog.Level.FATAL, LogSection)
        End Try

    End Sub

    Private Sub serviceTimer_elapse() Handles serviceTimer.Elapsed
        processQueue()
    End Sub

#End Region

#Region "Nested types"
    ''' <summary>
    ''' Logon state with the ATC station. For VATSIM and IVAO, a station is accepted only if it is
    ''' among that network's closest stations; for any other source, logon is a two-step handshake.
    ''' </summary>
    Private Structure LogonState
        Public ReadOnly Property GetStation() As Object
            Get
                Return CPDLCATCStation
            End Get
        End Property

        Public ReadOnly Property IsLogged() As Boolean
            Get
                Return CPDLCLogged
            End Get
        End Property

        Public ReadOnly Property GetCallsign() As Object
            Get
                Return AtcCallsign
            End Get
        End Property

        ''' <summary>
        ''' Clearing every field also cancels a pending handshake.
        ''' </summary>
        Sub Logoff()
            Me.CPDLCATCStation = ""
            Me.CPDLCLogged = False
            Me.ExpectedResponse = ""
            Me.AtcCallsign = ""

            mySYS.CPDLC.Info.status = STATUS.WARN


        End Sub
        Sub Logon(ByVal station As String, ByVal messageID As Integer)
            Select Case mySYS.config.hx("CPDLC.Source")
                Case "VATSIM"
                    mySYS.log.addlog("Initializing logon process", clsLog.Level.DEBUG, "CPDLC.ATC")
                    If mySYS.VATSIM.ClosestStations.ContainsKey(station) Then
                        CPDLCATCStation = station

                        mySYS.log.addlog("Validated. LOGGED", clsLog.Level.DEBUG, "CPDLC.ATC")
                        CPDLCLogged = True
                        AtcCallsign = mySYS.FMS.leg.FlightNumber

                        mySYS.CPDLC.Info.status = STATUS.OK
                    Else
                        mySYS.log.addlog("Invalid! NOT LOGGED", clsLog.Level.DEBUG, "CPDLC.ATC")
                        mySYS.CPDLC.Info.status = STATUS.WARN
                    End If

                Case "IVAO"
                    mySYS.log.addlog("Initializing logon process", clsLog.Level.DEBUG, "CPDLC.ATC")
                    If mySYS.IVAO.ClosestStations.ContainsKey(station) Then
                        CPDLCATCStation = station

                        mySYS.log.addlog("Validated. LOGGED", clsLog.Level.DEBUG, "CPDLC.ATC")
                        CPDLCLogged = True
                        AtcCallsign = mySYS.FMS.leg.FlightNumber

                        mySYS.CPDLC.Info.status = STATUS.OK
                    Else
                        mySYS.log.addlog("Invalid! NOT LOGGED", clsLog.Level.DEBUG, "CPDLC.ATC")
                        mySYS.CPDLC.Info.status = STATUS.WARN
                    End If

                Case Else
                    ' The first call records the station and message id and waits. The next call
                    ' logs on only if both match; otherwise the pending id is cleared so the call
                    ' after that starts over. The id is stored as text and compared back against
                    ' the integer.
                    If ExpectedResponse = "" Then
                        mySYS.log.addlog("Initializing logon process", clsLog.Level.DEBUG, "CPDLC.ATC")
                        CPDLCATCStation = station
                        ExpectedResponse = messageID
                    Else

                        mySYS.log.addlog("Verifying Logon answer...", clsLog.Level.DEBUG, "CPDLC.ATC")
                        If messageID = ExpectedResponse And station = CPDLCATCStation Then
                            mySYS.log.addlog("Validated. LOGGED", clsLog.Level.DEBUG, "CPDLC.ATC")
                            CPDLCLogged = True
                            AtcCallsign = mySYS.FMS.leg.FlightNumber
                            mySYS.CPDLC.Info.status = STATUS.OK
                        Else
                            mySYS.log.addlog("Invalid! NOT LOGGED", clsLog.Level.DEBUG, "CPDLC.ATC")
                            mySYS.CPDLC.Info.status = STATUS.WARN
                            ExpectedResponse = ""
                        End If
                    End If

            End Select

        End Sub

        Private CPDLCATCStation As String
        Private CPDLCLogged As Boolean
        Private AtcCallsign As String
        Private ExpectedResponse As String

    End Structure

    ''' <summary>
    ''' A CPDLC message: header fields plus template elements, turned into text by ToString.
    ''' </summary>
    Structure CPDLCMessage
        Dim Originator As String
        Dim CALLSIGN As String
        Dim MRN As Integer
        Dim MIN As Integer
        Dim Content As String
        Dim isResponse As Boolean
        Dim Response As ResponseType
        Dim expectedResponse As String
        Dim elements As ArrayList

        ''' <summary>
        ''' Agrega un elemento del arbol CPDLC a las respuestas
        ''' </summary>
        ''' <param name="element">Nombre del elemento (ej: DM73)</param>
        ''' <param name="vars">Diccionario de variables del elemento</param>
        ''' <remarks>Máximo 5 elementos por mensaje</remarks>
        Public Sub addElement(ByVal element As String, ByVal vars As Dictionary(Of String, String))
            Try



                ' The list is created on first use, so a reply reset by Nothing starts empty;
                ' errors here are swallowed.
                If IsNothing(elements) Then
                    elements = New ArrayList
                End If

                If elements.Count < 5 Then
                    elements.Add(New Element With {.id = element, .content = vars})
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Renders each element through replaceVars and joins the results with ", ", so elements
        ''' rendering "A" and "B" give "A, B". An element with an unfilled placeholder adds an empty
        ''' entry. If no element was ever added, the list is null, iteration throws and the result
        ''' is empty.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Dim ret As String = ""
                Dim msgs As New ArrayList()

                For Each elem As Element In elements
                    msgs.Add(replaceVars(elem.id, elem.content))
                Next

                ret = String.Join(", ", msgs.ToArray())


                Return ret
            Catch ex As Exception
                Return ""
            End Try
        End Function


        Structure Element
            Dim id As String
            Dim content As Dictionary(Of String, String)
        End Structure

        ''' <summary>
        ''' Response strings in sendMessage must match these member names, and processUplink prints
        ''' the name padded to two characters.
        ''' </summary>
        Enum ResponseType
            WU
            AN
            R
            [NE]
            Y
            [N]
        End Enum
    End Structure

#End Region

End Class
End Namespace
