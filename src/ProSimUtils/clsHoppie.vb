' Connects the simulator to the Hoppie ACARS network over HTTP GET, building query URLs and
' parsing the text replies. Requests come from ProcessHTTPRequest, which forwards telex, ping,
' position, datareq, inforeq and poll calls, and from the nested PollService, whose pollMessages
' fills messageQueue. Each run of this service's ServiceTask dequeues at most one message,
' dispatches it to the CPDLC, telex or generic handlers, and then refreshes the station
' identification. The callsign in `from`, the Info status block and the locked queue are the state
' shared across these paths. Option Compare Text makes every = and Select Case string comparison
' case-insensitive, while StartsWith and Contains stay case-sensitive.
Option Compare Text

Imports System.Text.RegularExpressions
Imports System.Web

Namespace ProSimUtils
Public Class clsHoppie
    Inherits ProSimUtilsCore.ProSimUtilsService

    ''' <summary>
    ''' One message taken from a poll reply: the sending station, its type keyword (telex, cpdlc,
    ''' posreq and so on) and the text between the inner braces. All fields are set only by the
    ''' constructor and are exposed read-only.
    ''' </summary>
    Public Structure hoppieMessage
        Public Enum messageType
            PROGRESS
            CPDLC
            TELEX
            PING
            POSREQ
            POSITION
            DATAREQ
            POLL
        End Enum

        Private _address As String
        Public ReadOnly Property address() As String
            Get
                Return _address
            End Get
        End Property

        ''' <summary>
        ''' Kept as text: the enum passed to the constructor is converted implicitly here, and
        ''' toDataLinkMessage converts it back when it assigns it to a DataLinkMessage.
        ''' </summary>
        Private _direction As String
        Public ReadOnly Property direction() As String
            Get
                Return _direction
            End Get
        End Property

        ''' <summary>
        ''' Compared later against lowercase keywords such as "cpdlc" and "telex"; Option Compare
        ''' Text makes that match ignore case.
        ''' </summary>
        Private _type As String
        Public ReadOnly Property type() As String
            Get
                Return _type
            End Get
        End Property

        Private _payload As String
        Public ReadOnly Property payload() As String
            Get
                Return _payload
            End Get
        End Property

        Public Sub New(direction As clsMessages.DataLinkMessage.messageDirection, address As String, type As String, payload As String)
            _direction = direction
            _address = address
            _type = type
            _payload = payload
        End Sub

        ''' <summary>
        ''' Rebuilds the wire form of a single message, so address "AAA", type "posreq" and an empty
        ''' payload give "{AAA posreq {}}". processQueue prefixes "ok " to this, which lets
        ''' processPollResponse parse it like a poll reply.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "{" & address & " " & type & " {" & payload & "}}"
        End Function
    End Structure

    ''' <summary>
    ''' Status snapshot for display. status is 0 after a good ping or poll reply, 1 after an error
    ''' reply to a ping, and 2 from construction and after exceptions or failed polls.
    ''' </summary>
    Public Structure _INFO
        Public status As Integer
        Public identification As String
        Public message As String

        ''' <summary>
        ''' The label holds only the identification line and the message text, so status is not part
        ''' of it.
        ''' </summary>
        Public Function lblStatus() As String
            Dim message As String = ""
            message += "Identification: " & Me.identification & vbNewLine
            message += Me.message
            Return message
        End Function
    End Structure


    ''' <summary>
    ''' Shared, so the nested PollService can log under the same name through clsHoppie.logName.
    ''' </summary>
    Private Shared logName As String = "HOPPIE"
    ''' <summary>
    ''' These fields are filled once when the instance is built. ping and sendRequest read the
    ''' address and company code again from config, so those calls pick up later edits.
    ''' </summary>
    Private configEnabled As String = mySYS.config.hx("General.HOPPIEEnabled"), configHoppieId As String = mySYS.config.hx("HOPPIE.Logon")
    Private configCompanyCode As String = mySYS.config.hx("HOPPIE.CompanyCode"), configHoppieURL As String = mySYS.config.hx("HOPPIE.Address")
    ''' <summary>
    ''' Station callsign sent as from= on every request. It stays empty until setFrom or
    ''' hCheckIdentification assigns it.
    ''' </summary>
    Private from As String = ""
    Private AutoPoll As PollService
    ''' <summary>
    ''' Producer is pollMessages and consumer is processQueue. Both enqueue and dequeue lock on this
    ''' queue object.
    ''' </summary>
    Private messageQueue As Queue(Of hoppieMessage)
    Public Info As _INFO


    ''' <summary>
    ''' The module does its work only when General.HOPPIEEnabled equals "true" in any letter case.
    ''' </summary>
    Public Sub New()
        If Me.configEnabled = "true" Then
            mySYS.log.addlog("Loading Hoppie network module", clsLog.Level.INFO, logName)
            Load("HOPPIE.PROCESSOR", 1)
            ' The queue must exist before start, because ServiceTask reads messageQueue.Count on
            ' every run.
            Me.messageQueue = New Queue(Of hoppieMessage)
            ' The status starts at 2 and stays there until the first successful ping or poll sets
            ' it to 0.
            Me.Info.status = 2
            Me.start()
            ' Polling is started as a separate service after this processor is running, so polled
            ' messages always have a queue and a consumer.
            Me.AutoPoll = New PollService
        Else
            Me.Finalize()
        End If
    End Sub

    ''' <summary>
    ''' Stores any value, including empty, without checking it, and always returns True.
    ''' </summary>
    Public Function setFrom(value As String) As Boolean
        Me.from = value
        Return True
    End Function

    Public Function getFrom() As String
        Return Me.from
    End Function

    ''' <summary>
    ''' Pings the station identifed by _packet
    ''' </summary>
    ''' <returns>True is ping was successful. False if not</returns>
    Public Function ping(ByVal _packet As String, Optional ByVal silent As Boolean = True)
        Dim request As String = "", list As Boolean

        Try
            ' Info.identification is kept in step with the callsign before the request goes out.
            If Me.from <> Me.Info.identification Then Me.Info.identification = Me.from

            ' The ping is addressed from and to our own callsign. The text of _packet matters only
            ' for the ALL-CALLSIGNS check below.
            request = Me.configHoppieURL & "?from=" & Me.from & "&to=" & Me.from & "&type=ping&logon=" & Me.configHoppieId

            list = False

            ' The list flag makes a non-silent caller get the parsed station list instead of "OK".
            If _packet.Contains("ALL-CALLSIGNS") Then
                list = True
                request += "&packet=" & "ALL-CALLSIGNS"
            End If

            ' The company code is checked before any network call, and this error text is returned
            ' even when silent is set.
            If mySYS.config.hx("HOPPIE.CompanyCode") = "" Then
                Me.Info.status = 1
                Me.Info.message = "Company Code not set"
                Return "ERROR: Company Code not set"
            End If

            Dim hc As String = mdlUtils.getHTML(request, True)

            ' The reply must begin with lowercase "ok", because StartsWith is not affected by
            ' Option Compare Text.
            If hc.StartsWith("ok") Then
                Me.Info.status = 0
                Me.Info.message = ""
                If Not silent Then
                    If list Then
                        Return Me.hGetStationList(hc)
                    Else
                        Return "OK"
                    End If
                Else
                    Return True
                End If
            Else
                mySYS.log.addlog("Ping response: " & hc, clsLog.Level.WARN, logName)
                Me.Info.status = 1
                Me.Info.message = hc
                If Not silent Then
                    Return "ERROR: " & hc
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            mdlUtils.handleException(ex, logName, "Ping")
            Me.Info.status = 2
            ' Reaching this handler is treated as the server being unreachable, and the two-line
            ' text is shown through Info.message.
            Me.Info.message = "HOPPIE SERVER" & ControlChars.NewLine & "UNAVAILABLE"
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes a raw query string with no leading "?", for example
    ''' "type=telex&amp;to=ABCD&amp;packet=HELLO%20WORLD". That gives type "telex", destination
    ''' "ABCD" and packet "HELLO WORLD". These are re-encoded by buildQuery, where the space becomes
    ''' "+", and the call is then dispatched on type. Most success paths return an empty string, and
    ''' failures return the server's text.
    ''' </summary>
    Public Function ProcessHTTPRequest(qryParameters As String) As String
        Dim res() As String = qryParameters.Split("&")

        Dim messageType As String = "", messagePacket As String = ""
        ' Despite the name, this is the destination address, and it defaults to ACARS.CompanyICAO
        ' when the query has no to= parameter.
        Dim debugPacket As String = mySYS.config.hx("ACARS.CompanyICAO")
        Dim hoppieAddress As String = mySYS.config.hx("HOPPIE.Logon"), url As String

        Dim payload As String, response As String = ""

        '//Get all the request parameters
        For i As Integer = 0 To res.Length - 1
            ' Each parameter is split on its first raw "=" and only the second part is kept. Names
            ' match in any case, and a repeated name overwrites the earlier value.
            Dim param As String = res(i)

            If param.Split("=")(0) = "type" Then
                messageType = HttpUtility.UrlDecode(res(i).Split("=")(1))
            End If

            If res(i).Split("=")(0) = "packet" Then
                messagePacket = HttpUtility.UrlDecode(res(i).Split("=")(1))
            End If

            If res(i).Split("=")(0) = "to" Then
                debugPacket = HttpUtility.UrlDecode(res(i).Split("=")(1))
            End If
        Next

        '//Prepare the url
        url = buildQuery(hoppieAddress, Me.from, debugPacket, messageType, messagePacket)
        payload = ""
        ' Type keywords match in any case because of Option Compare Text.
        Select Case messageType
            Case "telex"
                ' Telex success requires the whole reply to equal "ok" (case-insensitive). In that
                ' case the caller gets an empty string, and in any other case it gets the raw
                ' reply.
                response = Me.sendRequest(url)
                mySYS.log.addlog("Response: " & response, clsLog.Level.INFO, Me.logName)

                '//Add the corresponding response
                If response = "ok" Then
                    payload = Me.from & " telex {" & messagePacket & "}"
                    payload = Me.formatSystemMessage(payload)
                    Return ""
                Else
                    Return response
                End If
            Case "ping"
                ' Non-silent ping, so the caller receives text rather than a Boolean.
                Return ping(messagePacket, False)
            Case "position"
                response = Me.sendRequest(url)
                mySYS.log.addlog("Response: " & response, clsLog.Level.INFO, Me.logName)
                Dim pos As String = response

                ' For an "error {illegal logon code}" style reply, the text after the first "{"
                ' has its last character removed, which gives "illegal logon code". Replies that
                ' start with neither prefix are returned unchanged.
                If pos.StartsWith("ok") Then
                    Return ""

                ElseIf response.StartsWith("erro") Then
                    '//Decode the error message
                    pos = pos.Split("{")(1).Substring(0, pos.Split("{")(1).Length - 1)
                    payload = "system error {" & pos & "}"
                    payload = Me.formatSystemMessage(payload)
                End If

                Return pos
            Case "datareq"
                '//Build the packet
                url = url.Replace("IDENT", HttpUtility.UrlEncode(Me.from))
                response = Me.sendRequest(url)
                mySYS.log.addlog("Response: " & response, clsLog.Level.VERB, Me.logName)
                Dim datareq As String = response

                If response.StartsWith("ok") Then
                    ' The reply is split on spaces and the fourth token is kept. Its trailing "}"
                    ' is dropped, and the rest is decoded with HexToString. A reply with fewer
                    ' than four space-separated tokens throws here.
                    datareq = datareq.Split(" ")(3)
                    datareq = datareq.Remove(Len(datareq) - 1, 1)
                    datareq = HexToString(datareq)

                    ' The packet is lowercased because Contains compares case-sensitively. .top
                    ' and .ldg requests become performance uplinks, and .lsh requests become
                    ' loadsheet uplinks.
                    If messagePacket.ToLower.Contains(".top") Or messagePacket.ToLower.Contains(".ldg") Then
                        '//Uplink the performance data
                        Me.uplinkPerformance(datareq)
                        Return ""
                    ElseIf messagePacket.ToLower.Contains(".lsh") Then
                        Me.uplinkLoadSheet(datareq)
                        Return ""
                    Else
                        Return ""
                    End If
                ElseIf response.StartsWith("erro") Then
                    datareq = datareq.Split("{")(1).Substring(0, datareq.Split("{")(1).Length - 1)
                    payload = "system error {" & datareq & "}"
                    payload = Me.formatSystemMessage(payload)
                End If
                Return datareq
            Case "inforeq"
                response = Me.sendRequest(url)
                mySYS.log.addlog("Response: " & response, clsLog.Level.VERB, Me.logName)
                Dim inforeq As String = response

                If response.StartsWith("ok") Then
                    ' The third "{" segment has its last two characters removed. For example, "ok
                    ' {SRC info {TEXT}}" splits into "ok ", "SRC info " and "TEXT}}", which gives
                    ' "TEXT".
                    inforeq = inforeq.Split("{")(2).Substring(0, inforeq.Split("{")(2).Length - 2)

                    ' The relay parse result only decides which log level is used, and it has no
                    ' effect on the returned text.
                    If Me.parseRelayedMessages(response) Then
                        mySYS.log.addlog("Message relayed: " & response, clsLog.Level.VERB, Me.logName)
                    Else
                        mySYS.log.addlog("Message NOT relayed: " & response, clsLog.Level.WARN, Me.logName)
                    End If
                ElseIf response.StartsWith("erro") Then
                    payload = "system " & response
                    payload = Me.formatSystemMessage(payload)
                End If
                ' On an error reply, inforeq still holds the whole reply. That text is what passes
                ' through ApplyComDelay.
                Return Acars.AcarsUtils.ApplyComDelay(inforeq)
            Case "poll"
                response = ""
                Try
                    ' Polled messages are delivered through the queue rather than in this reply,
                    ' so the caller always gets an empty string here.
                    Me.pollMessages()
                Catch ex As Exception
                    mdlUtils.handleException(ex, logName, "ProcessHTTPRequest")
                End Try

                Return response
            Case Else
                Return "INVALID TYPE"
        End Select
    End Function

    ''' <summary>
    ''' An empty message is ignored. Otherwise a DATALINK uplink is built and pushed onto the UPLINK
    ''' buffer. Any failure is logged and not rethrown.
    ''' </summary>
    Public Sub uplinkPerformance(ByVal message As String)
        Try
            Dim mmessage As New clsMessages.DataLinkMessage

            If message <> "" Then
                mmessage.ProSimMessageID = "message.uplink.performance"
                mmessage.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                mmessage.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                mmessage.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                mmessage.type = clsMessages.DataLinkMessage.messageType.PERFORMANCE
                mmessage.queue = clsMessages.DataLinkQueues.HOPPIE
                mmessage.textContent = message
                ' Raw content is produced only after every other field is set, so whatever the
                ' conversion reads from the message is already filled in.
                mmessage.rawContent = mmessage.toPERFORMANCEmessage
                mmessage.wrap = False

                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, mmessage)
            End If

        Catch ex As Exception
            mySYS.log.addlog("Unable to send loadsheet to buffer: " & ex.ToString, clsLog.Level.FATAL, logName)
        End Try
    End Sub

    ''' <summary>
    ''' Identical to uplinkPerformance apart from the message ID and the loadsheet conversion. The
    ''' type is still PERFORMANCE.
    ''' </summary>
    Public Sub uplinkLoadSheet(ByVal message As String)
        Try
            Dim mmessage As New clsMessages.DataLinkMessage

            If message <> "" Then
                mmessage.ProSimMessageID = "message.uplink.loadsheet"
                mmessage.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                mmessage.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                mmessage.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                mmessage.type = clsMessages.DataLinkMessage.messageType.PERFORMANCE
                mmessage.queue = clsMessages.DataLinkQueues.HOPPIE
                mmessage.textContent = message
                mmessage.rawContent = mmessage.toLOADSHEETmessage
                mmessage.wrap = False

                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, mmessage)
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to send loadsheet to buffer: " & ex.ToString, clsLog.Level.FATAL, logName)
        End Try
    End Sub

    ''' <summary>
    ''' Returns only the query part, with each value URL-encoded. For example, logon "L", from "AB
    ''' 1", to "C", type "telex" and packet "HI" give
    ''' "logon=L&amp;from=AB+1&amp;to=C&amp;type=telex&amp;packet=HI". sendRequest then adds the
    ''' address and "?".
    ''' </summary>
    Private Function buildQuery(ByVal logon As String, ByVal fromAddress As String, ByVal toAddress As String, ByVal messageType As String, ByVal packet As String) As String
        Dim s As String = ""
        s = "logon=" & HttpUtility.UrlEncode(logon) & "&from=" & HttpUtility.UrlEncode(fromAddress) &
            "&to=" & HttpUtility.UrlEncode(toAddress) & "&type=" & HttpUtility.UrlEncode(messageType) &
            "&packet=" & HttpUtility.UrlEncode(packet)
        Return s
    End Function

    ''' <summary>
    ''' Builds the request and sends it to HOPPIE
    ''' </summary>
    Private Function sendRequest(ByVal s As String) As String
        Dim response As String
        Try
            s = mySYS.config.hx("HOPPIE.Address") & "?" & s

            response = mdlUtils.getHTML(s, True)
            Return response
        Catch ex As Exception
            mySYS.log.addlog("Could not get data from hoppie: " & s, clsLog.Level.ERROR, Me.logName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the text between the first "{" and the next "}", so "EDDF telex {HELLO" gives
    ''' "HELLO" and a payload is cut at any inner "}". Input without "{" throws, and
    ''' processPollResponse catches that.
    ''' </summary>
    Private Function extractPayload(l As String) As String
        l = l.Split("{")(1)
        l = l.Split("}")(0)
        Return l
    End Function

    ''' <summary>
    ''' Process the polling response from HOPPIE
    ''' </summary>
    ''' <param name="s">The polling response</param>
    Private Function processPollResponse(ByVal s As String) As Boolean
        Dim messages() As String

        Try
            Dim listMessages As String = s

            '//Get rid of the 'ok {' at the beggining
            listMessages = listMessages.Substring(4)
            '//Get rid of the '}' at the end
            listMessages = listMessages.Substring(0, listMessages.Length - 2)

            messages = Regex.Split(listMessages, "} {")

            For Each message As String In messages
                ' The type keyword is the second space-separated word, and it matches in any case.
                Select Case message.Split(" ")(1)
                    Case "telex"
                        mySYS.log.addlog("TELEX message received: " & message, clsLog.Level.INFO, Me.logName)
                        '//Upload messages
                        Dim method As String = "PULL"
                        Select Case method
                            Case "PULL"
                                ' The telex payload is forwarded as an uplink by an HTTP GET to
                                ' the simulator host and port set in config. The payload is
                                ' appended to the URL as is.
                                getHTML("http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=uplink&message=HOPPIE MSG&content=" & Me.extractPayload(message), True)
                            Case "PUSH ACARS"
                                '//NOT Yet implemented
                            Case Else
                                mySYS.log.addlog("Uplink method unknown!", clsLog.Level.ERROR, Me.logName)
                        End Select
                    Case "ads-c"
                        mySYS.log.addlog("ADS-C message received: " & message, clsLog.Level.INFO, Me.logName)
                        ' The config text is converted implicitly to Boolean. Text such as "True",
                        ' "False" or a number converts, while other text throws and ends the loop
                        ' through the handler below.
                        If mySYS.config.hx("HOPPIE.ADSCenabled") Then
                            Me.hProcessADSCMessage(message)
                        Else
                            mySYS.log.addlog("ADS-C disabled. Skiping...", clsLog.Level.WARN, Me.logName)
                        End If
                    Case "cpdlc"
                        mySYS.log.addlog("CPDLC message received: " & message, clsLog.Level.INFO, Me.logName)
                        mySYS.log.addlog("CPDLC messages are not suported yet", clsLog.Level.WARN, Me.logName)
                    Case "posreq"
                        mySYS.log.addlog("POSREQ received", clsLog.Level.INFO, Me.logName)
                        If mySYS.config.hx("HOPPIE.PosReqEnabled") Then

                            If mySYS.config.hx("HOPPIE.PosReqAutoResponder") Then
                                ' The reply goes to the requesting station, taken from the first
                                ' word, and only when both PosReqEnabled and PosReqAutoResponder
                                ' are set.
                                Me.hSendPositionReport(message.Split(" ")(0))
                            End If
                        Else
                            mySYS.log.addlog("Ignoring POSREQ", clsLog.Level.VERB, Me.logName)
                        End If
                    Case Else
                        mySYS.log.addlog("Invalid message:" & message, clsLog.Level.WARN, Me.logName)
                End Select
            Next

            Return True

        Catch ex As Exception
            mySYS.log.addlog("Could not process messages: " & s & "(" & ex.Message & ")", clsLog.Level.ERROR, Me.logName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same trimming as processPollResponse but drops only one trailing character. A reply
    ''' shorter than five characters, such as a bare "ok", throws in the trims and yields False. Any
    ''' reply that survives the trims yields True.
    ''' </summary>
    Private Function parseRelayedMessages(s As String) As Boolean
        Dim messages() As String

        Try
            Dim listMessages As String = s

            '//Get rid of the 'ok {' at the beggining
            listMessages = listMessages.Substring(4)
            '//Get rid of the '}' at the end
            listMessages = listMessages.Substring(0, listMessages.Length - 1)

            messages = Regex.Split(listMessages, "} {")

            For Each message As String In messages
            Next

            Return True

        Catch ex As Exception
            mySYS.log.addlog("Could not parse relayed messages: " & s & "(" & ex.Message & ")", clsLog.Level.ERROR, Me.logName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Polls with the flight number as to= and processes the reply directly instead of queuing it.
    ''' It returns True only when the reply is longer than four characters and processPollResponse
    ''' succeeds, so a bare "ok" counts as no messages.
    ''' </summary>
    Public Function hPoll()
        Dim hc As String = "", cmd As String
        ' The callsign and flight number are placed in the URL without encoding.
        cmd = mySYS.config.hx("HOPPIE.Address") & "?logon=" & mySYS.config.hx("HOPPIE.Logon") & "&from=" & Me.from & "&to=" & mySYS.FMS.leg.FlightNumber & "&type=poll&packet="

        Try
            hc = getHTML(cmd, True)

            '//Identify if the response is OK
            mySYS.log.addlog("Hoppie Poll: " & cmd, clsLog.Level.VERB, Me.logName)
            If hc.StartsWith("ok") Then
                If hc.Length > 4 Then
                    mySYS.log.addlog("New messages Found!" & vbNewLine & "Messages: " &
                                hc & vbNewLine & "Processing messages...", clsLog.Level.VERB, Me.logName)
                    If Me.processPollResponse(hc) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    mySYS.log.addlog("No new messages found!", clsLog.Level.VERB, Me.logName)
                    Return False
                End If
            Else
                mySYS.log.addlog("Error Polling: " & cmd, clsLog.Level.ERROR, Me.logName)
                Return False
            End If
        Catch ex As Exception
            mySYS.log.addlog("Error Polling: " & cmd & "(" & ex.Message & ")", clsLog.Level.ERROR, Me.logName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Does nothing while the flight-sim status is 2. Otherwise it sends the packet
    ''' "/data1/origin/destination/lat/lon/alt/heading/speed/" to the station hTo. For example,
    ''' "/data1/AAAA/BBBB/50.1/8.6/350/270/250/".
    ''' </summary>
    Public Sub hSendPositionReport(hTo As String)
        If mySYS.fs.Info.status = 2 Then
            mySYS.log.addlog("FS not running...impossible to send position report", clsLog.Level.ERROR, Me.logName)
            Exit Sub
        End If
        Dim fHoppieAddress As String, fHoppieLogon As String
        ' The altitude is divided by 100 and truncated, so 35049 becomes "350".
        Dim altitude As String = Int(mySYS.fs.Airdata.altitude / 100).ToString
        ' Commas become points so that cultures with a decimal comma still send dotted
        ' coordinates.
        Dim lat As String = mySYS.fs.Airdata.lat.ToString.Replace(",", "."), lon As String = mySYS.fs.Airdata.lon.ToString.Replace(",", ".")
        Dim gspeed As String = mySYS.fs.Airdata.ias.ToString, heading As String = mySYS.fs.Airdata.tHdg.ToString
        Dim pireq As String
        Dim mypireq As String = "", myfplireq As String = ""
        Dim myFrom As String
        Dim flight As String, myorigin As String, mydestination As String

        Try
            '//Build the url request
            fHoppieAddress = mySYS.config.hx("HOPPIE.Address")
            fHoppieLogon = mySYS.config.hx("HOPPIE.Logon")
            flight = mySYS.FMS.leg.FlightNumber
            myorigin = mySYS.FMS.leg.origin
            mydestination = mySYS.FMS.leg.Destination
            mypireq = "/data1/" & myorigin & "/" & mydestination & "/" & lat & "/" & lon & "/" & altitude & "/" & heading & "/" & gspeed & "/"

            ' The packet is appended unencoded, and its slashes and dots pass through to the
            ' server as they are.
            pireq = fHoppieAddress & "?logon=" & fHoppieLogon & "&from=" & Me.from & "&to=" & hTo & "&type=position" & "&packet=" & mypireq

            If mdlUtils.getHTML(pireq, True).StartsWith("ok") Then
                myFrom = hTo & " position {" & mypireq & "}"
                mySYS.log.addlog("Position report sent: " & mypireq, clsLog.Level.INFO, logName)
            Else
                mySYS.log.addlog("Could not send position report: " & pireq, clsLog.Level.ERROR, logName)
            End If
            Exit Sub
        Catch ex As Exception
            mySYS.log.addlog("Could not send position report: " & ex.Message, clsLog.Level.ERROR, logName)
            mySYS.debug.WriteToErrorLog(ex.Message, ex.ToString, logName)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a message using the HOPPIE ACARS network
    ''' </summary>
    ''' <param name="type">The type of message to send</param>
    ''' <param name="message">The body of the message</param>
    ''' <param name="address">The address to send the message to. By default uses the company code.</param>
    Public Function hSendMessage(type As String, message As String, Optional address As String = Nothing) As Boolean

        Dim hoppieURL As String = mySYS.config.hx("HOPPIE.Address"), hoppieLogon As String = mySYS.config.hx("HOPPIE.Logon")
        Dim myTo As String = If(IsNothing(address), mySYS.config.hx("HOPPIE.CompanyCode"), address), myFrom As String = ""
        Dim response As String = ""
        Dim myPacket As String
        Dim pilotMessage As String

        Me.hCheckIdentification()
        ' Reads the callsign back through mySYS.hoppie, which is the globally registered instance,
        ' rather than through Me.
        myFrom = mySYS.hoppie.getFrom

        ' This text is used only in the log lines below.
        pilotMessage = mySYS.config.hx("HOPPIE.CompanyCode") & " " & type & " {" & message & "}"

        myPacket = hoppieURL & "?logon=" & hoppieLogon & "&from=" & myFrom & "&to=" & myTo & "&type=" & type & "&packet=" & HttpUtility.UrlEncode(message)
        mySYS.log.addlog("HTTP request: " & myPacket, clsLog.Level.DEBUG, Me.logName)
        response = getHTML(myPacket, True)

        If response.StartsWith("ok") Then
            mySYS.log.addlog("Message of type[" & type & "] sent: " & pilotMessage, clsLog.Level.VERB, Me.logName)
            Return True
        Else
            mySYS.log.addlog("Could not send message: " & pilotMessage & " Reason: " & response, clsLog.Level.ERROR, Me.logName)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Delegates to the ADS-C service and writes a log line only when that service reports success.
    ''' </summary>
    Public Sub hProcessADSCMessage(ByVal m As String)
        If mySYS.ADSC.processADSCMessage(m) Then
            mySYS.log.addlog("ADSC message processed: " & m, clsLog.Level.VERB, logName)
        End If
    End Sub

    ''' <summary>
    ''' Turns a reply such as "ok {AAA BBB CCC} " into one station per line. Trailing spaces and
    ''' braces are trimmed first, and then the text after the first "{" is split on spaces. A reply
    ''' without "{" throws, and inside ping that becomes the False result.
    ''' </summary>
    Public Function hGetStationList(ByVal response As String) As String
        Dim stationList As String = ""
        Dim stations() As String, station As String

        response = response.TrimEnd(" ").TrimEnd("}")
        '//First get rid of the Hoppie header {ok {
        stations = response.Split("{")(1).Split(" ")

        If stations.Count > 0 Then
            For Each station In stations
                stationList += station & ControlChars.NewLine
            Next
            Return stationList
        Else
            Return "NO STATIONS CONNECTED"
        End If

    End Function

    ''' <summary>
    ''' Uppercases the first word and turns the second into "HOPPIE." plus its uppercase form, so
    ''' "abc123 telex {hi}" becomes "ABC123 HOPPIE.TELEX {hi}". Replace with CompareMethod.Text
    ''' changes every occurrence in any case, including any inside the payload. Input with fewer
    ''' than two words throws.
    ''' </summary>
    Private Function formatSystemMessage(ByVal text As Object) As String
        Dim parts() As String = text.split(" ")
        Dim station As String = parts(0), stationUpper As String = station.ToUpper, keyword As String = parts(1), hoppieKeyword As String = "HOPPIE." & keyword.ToUpper, result As String = ""
        result = Replace(CStr(text), station, stationUpper, ,, Microsoft.VisualBasic.CompareMethod.Text)
        result = Replace(result, keyword, hoppieKeyword, ,, Microsoft.VisualBasic.CompareMethod.Text)
        Return result
    End Function

    ''' <summary>
    ''' The callsign is the flight number when HOPPIE.Identification is FLIGHTID, and the aircraft
    ''' registration otherwise. The callsign and Info are updated only when the value differs.
    ''' Because the comparison ignores case, a change in letter case alone does not trigger an
    ''' update.
    ''' </summary>
    Public Sub hCheckIdentification()
        Dim from As String = mySYS.hoppie.getFrom
        Dim aircraftRegistration As String = mySYS.Aircraft.Registration
        Dim flightNumber As String = mySYS.FMS.leg.FlightNumber
        Dim identification As String = ""

        If mySYS.config.hx("HOPPIE.Identification") = "FLIGHTID" Then
            identification = mySYS.FMS.leg.FlightNumber
        Else
            identification = mySYS.Aircraft.Registration
        End If

        If from <> identification Then
            mySYS.hoppie.setFrom(identification)
            mySYS.log.addlog("Using " & mySYS.hoppie.getFrom & " as station identification.", clsLog.Level.VERB, Me.logName)
            Me.Info.identification = mySYS.hoppie.getFrom
        End If
    End Sub


    ''' <summary>
    ''' The queue runs before the identification refresh, so a message handled in this run still
    ''' uses the previous callsign.
    ''' </summary>
    Public Overrides Sub ServiceTask()
        Me.processQueue()
        hCheckIdentification()
    End Sub

    ''' <summary>
    ''' Sends a poll addressed to ACARS.CompanyICAO and queues every well-formed message in the
    ''' reply. A reply starting with "ok" sets status 0, and any other reply sets status 2 with the
    ''' reply as the message. Exceptions are only logged and leave Info unchanged.
    ''' </summary>
    Private Sub pollMessages()
        Dim pattern As String
        Dim url As String
        Dim response As String

        Try
            mySYS.log.addlog("Polling HOPPIE for new messages...", clsLog.Level.DEBUG, Me.logName)

            ' Matches "{station type {payload}}". Station and type are made of word characters and
            ' hyphens, and the payload must contain no braces. For example, "ok {ABC telex {HI}}
            ' {XYZ cpdlc {/data2/1//NE/T}}" yields two matches, and a payload that contains braces
            ' is skipped.
            pattern = "{([\w-]+)\s+([\w-]+)\s+{([^\{\}]*)}}"
            url = String.Format("{0}?logon={1}&from={2}&to={3}&type=poll",
                    mySYS.config.hx("HOPPIE.Address"),
                    mySYS.config.hx("HOPPIE.Logon"),
                    Me.from,
                    mySYS.config.hx("ACARS.CompanyICAO"))

            response = mdlUtils.getHTML(url, True)

            If response.StartsWith("ok") Then
                ' A bare "ok" is two characters long, so any reply of three characters or fewer is
                ' treated as empty.
                If response.Length > 3 Then

                    Dim matches As MatchCollection = Regex.Matches(response, pattern)

                    mySYS.log.addlog(String.Format("{0} new message(s) found.", matches.Count),
                                     clsLog.Level.DEBUG, Me.logName)

                    For Each match As Match In matches
                        mySYS.log.addlog(String.Format("Adding message {0} to queue.", match.Value),
                                         clsLog.Level.DEBUG, Me.logName)

                        SyncLock Me.messageQueue
                            Me.messageQueue.Enqueue(New hoppieMessage(clsMessages.DataLinkMessage.messageDirection.UPLINK,
                                                                      match.Groups(1).Value,
                                                                      match.Groups(2).Value,
                                                                      match.Groups(3).Value))
                        End SyncLock
                    Next
                Else
                    mySYS.log.addlog("No new messages found.", clsLog.Level.DEBUG, Me.logName)
                End If

                Me.Info.status = 0
                Me.Info.message = ""
            Else
                mySYS.log.addlog("Error polling HOPPIE: " & response, clsLog.Level.ERROR, Me.logName)
                Me.Info.status = 2
                Me.Info.message = response
            End If

        Catch ex As Exception
            mySYS.log.addlog("Error polling messages: " & ex.ToString, clsLog.Level.FATAL, Me.logName)
        End Try
    End Sub

    ''' <summary>
    ''' The count is checked outside the lock so an empty queue costs no locking. At most one
    ''' message is dequeued per call. cpdlc and telex messages have their own handlers, and any
    ''' other type is rewritten as "ok {addr type {payload}}" for processPollResponse. If an
    ''' exception reaches the handler below, the message is enqueued again so a later run can retry
    ''' it.
    ''' </summary>
    Private Sub processQueue()
        Dim message As New hoppieMessage

        Try
            '//Check if there is something on the queue before working the queue to avoid loops
            If Me.messageQueue.Count > 0 Then
                SyncLock Me.messageQueue
                    mySYS.log.addlog("Loading message from the queue: " & Me.messageQueue.Peek.ToString,
                                 clsLog.Level.DEBUG, Me.logName)
                    message = Me.messageQueue.Dequeue
                    '//Perform "buisness as usual" rutines for each type of message
                    Select Case message.type
                        Case "cpdlc"
                            Me.processCPDLCMessage(message)
                        Case "telex"
                            Me.processTelexMessage(message)
                        Case Else
                            Me.processPollResponse("ok " & message.ToString)
                    End Select
                    mySYS.log.addlog("Messages still in the queue: " & Me.messageQueue.Count,
                     clsLog.Level.DEBUG, Me.logName)
                End SyncLock
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to process messageQueue: " & ex.ToString, clsLog.Level.FATAL, Me.logName)
            '//Enqueue the message again before exiting
            If Not IsNothing(message) Then
                Me.messageQueue.Enqueue(message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The payload follows "/data2/MIN/MRN/RESP/TEXT". Splitting "/data2/12/5/WU/CLIMB" on "/"
    ''' gives "", "data2", "12", "5", "WU" and "CLIMB", so MIN is 12, MRN is 5 and the response is
    ''' WU. An empty MIN or MRN becomes 0. A text containing "/" keeps only its first part. Fewer
    ''' than six parts throw, and the message is logged and dropped.
    ''' </summary>
    Private Sub processCPDLCMessage(message As hoppieMessage)
        mySYS.log.addlog("Processing CPDLC message: " & message.ToString, clsLog.Level.DEBUG, Me.logName)

        Try
            Dim cpdlcMessage As New CpdlcService.CPDLCMessage
            Dim parsedMessage() As String
            Dim cpdlcResponse As String

            cpdlcMessage.Originator = message.address

            parsedMessage = message.payload.Split("/")
            cpdlcMessage.MIN = If(parsedMessage(2) = "", 0, parsedMessage(2))
            cpdlcMessage.MRN = If(parsedMessage(3) = "", 0, parsedMessage(3))

            cpdlcResponse = parsedMessage(4)

            ' A LOGON ACCEPTED text opens the CPDLC connection with the sender and MRN and is not
            ' passed on as an uplink.
            If parsedMessage(5).Contains("LOGON ACCEPTED") Then
                mySYS.CPDLC.CPDLCLogon(message.address, cpdlcMessage.MRN)
            Else
                ' Unknown response codes are treated as NE.
                Select Case cpdlcResponse
                    Case "WU"
                        cpdlcResponse = CpdlcService.CPDLCMessage.ResponseType.WU
                    Case "AN"
                        cpdlcResponse = CpdlcService.CPDLCMessage.ResponseType.AN
                    Case "R"
                        cpdlcResponse = CpdlcService.CPDLCMessage.ResponseType.R
                    Case "NE"
                        cpdlcResponse = CpdlcService.CPDLCMessage.ResponseType.NE
                    Case Else
                        cpdlcResponse = CpdlcService.CPDLCMessage.ResponseType.NE
                End Select
                cpdlcMessage.Response = cpdlcResponse
                cpdlcMessage.Content = parsedMessage(5)

                mySYS.CPDLC.processUplink(cpdlcMessage)
            End If

        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to process message {0}: ", message.ToString) & ex.ToString,
                             clsLog.Level.FATAL, Me.logName)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the message to a telex DataLinkMessage and pushes it to the UPLINK buffer. Failures
    ''' are logged and the message is not requeued.
    ''' </summary>
    Private Sub processTelexMessage(message As hoppieMessage)
        Try
            mySYS.log.addlog("Processing Telex message: " & message.ToString, clsLog.Level.DEBUG, Me.logName)

            mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, Me.toDataLinkMessage(message))
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to process message {0}: ", message.ToString) & ex.ToString,
                             clsLog.Level.FATAL, Me.logName)
        End Try
    End Sub

    ''' <summary>
    ''' Copies address, direction and payload into a HOPPIE telex DataLinkMessage and computes its
    ''' raw content last. Nothing is returned when the conversion throws.
    ''' </summary>
    Private Function toDataLinkMessage(message As hoppieMessage) As clsMessages.DataLinkMessage
        Dim telexMessage As clsMessages.DataLinkMessage

        Try
            telexMessage = New clsMessages.DataLinkMessage

            telexMessage.address = message.address
            telexMessage.direction = message.direction
            telexMessage.textContent = message.payload
            telexMessage.source = clsMessages.DataLinkMessage.messageNetwork.HOPPIE
            telexMessage.type = clsMessages.DataLinkMessage.messageType.TELEX
            telexMessage.queue = clsMessages.DataLinkQueues.HOPPIE
            telexMessage.ProSimMessageID = "aoc.uplink.message"

            telexMessage.rawContent = telexMessage.toTELEXMessage

            Return telexMessage
        Catch ex As Exception
            mySYS.log.addlog("Unable to convert message", clsLog.Level.FATAL, Me.logName)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the downlink packet and sends it to the message's originator. An MRN of 0 leaves its
    ''' field empty, so MIN 42, MRN 0, response "WU" and content "REQUEST CLIMB" give
    ''' "/data2/42//WU/REQUEST CLIMB". A response message sends Content as it is, and otherwise an
    ''' empty Content falls back to msg.ToString. The server reply is not checked.
    ''' </summary>
    Public Sub processDownlink(ByRef msg As CpdlcService.CPDLCMessage)
        Dim httpRequest As String = ""
        Dim payload As String = ""
        '/data2/42/1/WU/XX
        payload = String.Format("/data2/{0}/{1}/{2}/{3}", msg.MIN,
                                If(msg.MRN = 0, "", msg.MRN),
                                msg.expectedResponse,
                                If(msg.isResponse, msg.Content, If(msg.Content = "", msg.ToString, msg.Content)))
        httpRequest = String.Format("{0}?logon={1}&from={2}&to={3}&type={4}&packet={5}",
                                    mySYS.config.hx("HOPPIE.Address"),
                                    mySYS.config.hx("HOPPIE.Logon"),
                                    Me.from, msg.Originator, "cpdlc",
                                    System.Web.HttpUtility.UrlEncode(payload))

        mdlUtils.getHTML(httpRequest, True)
    End Sub

    ''' <summary>
    ''' Companion service that only polls, and it hands messages to the main instance through
    ''' mySYS.hoppie.
    ''' </summary>
    Private Class PollService
        Inherits ProSimUtilsCore.ProSimUtilsService

        Public Sub New()
            Try
                ' HOPPIE.Poll must convert to an Integer. If it doesn't, the exception is logged
                ' and this service is never started.
                Load("HOPPIE.POLL", CInt(mySYS.config.hx("HOPPIE.Poll")))
                Me.start()
            Catch ex As Exception
                mySYS.log.addlog("Unable to start polling service", clsLog.Level.FATAL, clsHoppie.logName)
            End Try
        End Sub

        Public Overrides Sub ServiceTask()
            ' Not applies after the comparison, so polling goes ahead unless both statuses equal
            ' 2. For example, a prosim status of 2 with a sim status of 0 still polls. An empty
            ' logon always skips the poll.
            If (Not mySYS.prosim.Info.status = 2 Or Not mySYS.fs.Info.status = 2) AndAlso mySYS.config.hx("HOPPIE.Logon") <> "" Then
                mySYS.hoppie.pollMessages()
            End If
        End Sub
    End Class

End Class
End Namespace
