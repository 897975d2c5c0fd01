' Runs the messaging module. It has two message buffers, one data-packet buffer, and named
' MessageQueue tables that keep a history of sent messages for listing and printing. Callers
' enqueue with send2Buffer or send2DataBuffer. Each ServiceTask tick then takes at most one item
' from the uplink, downlink and data buffers, in that order, and pushes it to the CDU or out to a
' network. A failed send is put back at the tail for a later tick. ProcessHTTPRequest is the web
' entry point: it lists queues, prints a stored message, injects an uplink or printer job, or
' downlinks a message immediately. Option Compare Text makes the plain string equality tests below
' case-insensitive.
Option Compare Text

Imports System.Data
Imports System.Web

Namespace ProSimUtils
''' <summary>Loads and maintains a Messaging module
''' </summary>
Public Class clsMessages
    Inherits ProSimUtilsCore.ProSimUtilsService

#Region "Definitions"

    ''' <summary>
    ''' Used as the log source tag for every entry this class writes and as the name passed to load
    ''' in the constructor.
    ''' </summary>
    Private moduleName As String = "MESSAGES"
    ''' <summary>
    ''' Selects one of the two transient buffers: UPLINK maps to the AOC entry of messageBuffers and
    ''' DOWNLINK to the ATS entry, as send2Buffer and bufferSize show.
    ''' </summary>
    Public Enum bufferQueues
        UPLINK
        DOWNLINK
    End Enum

    ''' <summary>
    ''' Keys both messageBuffers and PSUqueue. A message's queue field picks the history table it is
    ''' saved to, and AOC, value 0, is what a new message carries until it is set.
    ''' </summary>
    Public Enum DataLinkQueues
        AOC
        ATS
        CPDLC
        HOPPIE
        IVAO
        VATSIM
    End Enum
#End Region

#Region "Fields"


    ''' <summary>
    ''' Pending packets for the CDU. Every access that changes it holds a SyncLock on the queue
    ''' object itself.
    ''' </summary>
    Private dataBuffer As Queue(Of dataPacket)
    ''' <summary>
    ''' Only the AOC and ATS keys are created, in the constructor, so any other key would throw
    ''' KeyNotFoundException here. Each queue is locked on itself while it is changed.
    ''' </summary>
    Private messageBuffers As New Dictionary(Of DataLinkQueues, Queue(Of DataLinkMessage))
    ''' <summary>
    ''' AOC, ATS and CPDLC always exist; HOPPIE, IVAO and VATSIM only when their config switch is
    ''' on. A lookup by msg.queue for a table that was not created throws and lands in the caller's
    ''' handler.
    ''' </summary>
    Public PSUqueue As New Dictionary(Of DataLinkQueues, MessageQueue)
#End Region

    ''' <summary>
    ''' Raised by doDownlink for every downlink message before it is routed, so subscribers see it
    ''' even when the network send afterwards fails.
    ''' </summary>
    Public Event downlink As EventHandler(Of downlinkEventArgs)

    Public messageList As DataGrid

    ''' <summary>
    ''' Counts the messages waiting in one buffer. As the default property it can also be read as
    ''' Me(bufferQueues.UPLINK). Both defined enum values return inside the Select, so the trailing
    ''' 0 is reached only for an integer cast to an undefined value.
    ''' </summary>
    Default Public ReadOnly Property bufferSize(ByVal bufferType As bufferQueues) As Integer
        Get
            Select Case bufferType

                Case bufferQueues.DOWNLINK

                    Return messageBuffers.Item(DataLinkQueues.ATS).Count

                Case bufferQueues.UPLINK

                    Return messageBuffers.Item(DataLinkQueues.AOC).Count


            End Select
            Return 0
        End Get
    End Property

#Region "Public methods"

    ''' <summary>
    ''' Buffers and history tables are built before start is called. Any exception is logged as
    ''' FATAL and skips every remaining step, including start.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mySYS.log.addlog("Loading messaging module", clsLog.Level.INFO, moduleName)

        Try


            Me.load(moduleName, 1)

            'Init uplink buffer
            mySYS.log.addlog("Initializing uplink buffer...", clsLog.Level.INFO, moduleName)

            ' This ATS entry is what send2Buffer, bufferSize and processDownlinkBuffer treat as
            ' the DOWNLINK buffer.
            messageBuffers.Add(DataLinkQueues.ATS, New Queue(Of DataLinkMessage))

            'Init downlink buffer
            mySYS.log.addlog("Initializing downlink buffer...", clsLog.Level.INFO, moduleName)

            ' This AOC entry is what send2Buffer, bufferSize and processUplinkBuffer treat as the
            ' UPLINK buffer.
            messageBuffers.Add(DataLinkQueues.AOC, New Queue(Of DataLinkMessage))

            'Init data buffer
            mySYS.log.addlog("Initializing data buffer...", clsLog.Level.INFO, moduleName)

            dataBuffer = New Queue(Of dataPacket)

            'Init queues
            PSUqueue.Add(DataLinkQueues.AOC, New MessageQueue("AOC", 20))
            ' The second argument becomes the table's queueSize and is logged; nothing in this
            ' file limits the rows by it.
            PSUqueue.Add(DataLinkQueues.ATS, New MessageQueue("ATS", 25))
            PSUqueue.Add(DataLinkQueues.CPDLC, New MessageQueue("CPDLC", 32))

            ' CBool converts the stored config value; a value it cannot read as Boolean throws and
            ' abandons the rest of the constructor, start included.
            If CBool(mySYS.config.Items("General.HOPPIEEnabled")) Then
                PSUqueue.Add(DataLinkQueues.HOPPIE, New MessageQueue("HOPPIE", 64))
            End If

            If CBool(mySYS.config.Items("IVAO.IVAPEnabled")) Then
                PSUqueue.Add(DataLinkQueues.IVAO, New MessageQueue("IVAO", 64))
            End If

            ' The VATSIM table exists when either the client or the vPilot plugin setting is on;
            ' the two raw values are combined with Or before CBool converts the result.
            If CBool(mySYS.config.Items("VATSIM.ClientEnabled") Or mySYS.config.Items("VATSIM.vPilotPlugin")) Then
                PSUqueue.Add(DataLinkQueues.VATSIM, New MessageQueue("VATSIM", 64))
            End If


            Me.start()

        Catch ex As Exception
            mySYS.log.addlog("Error loading messaging module: " & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Every path ends in a string reply, including exceptions, which are caught and returned as
    ''' text. A request without a command parameter leaves command as Nothing, so ToLower throws and
    ''' the error text is returned. Commands are lowercased first, so LIST and list behave alike.
    ''' </summary>
    Public Function ProcessHTTPRequest(request As Uri) As String
        Dim command As String = HttpUtility.ParseQueryString(request.Query).Get("command")
        Dim result As String

        Try
            Select Case command.ToLower
                Case "list"
                    result = listMessageQueues()
                Case "print"
                    Dim queue As String = HttpUtility.ParseQueryString(request.Query).Get("queue")

                    Dim id As String = HttpUtility.ParseQueryString(request.Query).Get("message")

                    ' Enum.Parse ignores case, so queue=cpdlc selects CPDLC. An unknown name
                    ' throws, and a known but disabled queue fails in the dictionary lookup; both
                    ' give the error reply. The status code from print is discarded and the reply
                    ' is empty either way.
                    PSUqueue.Item(CType([Enum].Parse(GetType(DataLinkQueues), queue, True), DataLinkQueues)).print(id)
                    result = ""
                Case "send"
                    ' The text is uppercased before it is queued or printed; a missing text
                    ' parameter makes Get return Nothing and ToUpper throw.
                    Dim data As String = HttpUtility.ParseQueryString(request.Query).Get("text").ToUpper
                    Dim tPrinter As String = HttpUtility.ParseQueryString(request.Query).Get("printer")
                    Dim tCDU As String = HttpUtility.ParseQueryString(request.Query).Get("cdu")

                    Dim tResponse As String = "<pre>"


                    ' Under Option Compare Text this also accepts ON or On.
                    If tCDU = "on" Then
                        ' rawContent is rendered while source is still DATALINK and queue still
                        ' AOC. It therefore starts with 0, then the ID padded to 15, the time,
                        ' DATALINK padded to 10 and DISPATCH, which is already 8 wide.
                        Dim tmpMsg As New DataLinkMessage
                        tmpMsg.address = "DISPATCH"
                        tmpMsg.direction = DataLinkMessage.messageDirection.UPLINK
                        tmpMsg.ProSimMessageID = "aoc.uplink.message"
                        tmpMsg.textContent = data
                        tmpMsg.rawContent = tmpMsg.toTELEXMessage
                        tmpMsg.queue = DataLinkQueues.AOC
                        ' Goes through mySYS.messages rather than Me. It is only buffered here and
                        ' reaches the CDU on a later ServiceTask tick.
                        mySYS.messages.send2Buffer(bufferQueues.UPLINK, tmpMsg)
                        tResponse &= "Message added to queue" & vbCrLf
                    End If

                    If tPrinter = "on" Then
                        ' Printed immediately with wrapping on; this path does not go through any
                        ' buffer.
                        mySYS.ACARS.printer.printMessage(data, True)
                        tResponse &= "Message sent to printer" & vbCrLf
                    End If

                    ' The reply still equals the opening tag only when neither cdu nor printer was
                    ' on. The Return inside the Try exits at once.
                    If tResponse = "<pre>" Then
                        result = "nothing to do"
                        Return result
                    End If

                    result = tResponse



                Case "downlink"

                    ' Requires source, type, message and address. On success the result key holds
                    ' the text true; otherwise errorMessage carries the reason that is sent back.
                    Dim tValidate As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, {"source", "type", "message", "address"}, False, True)
                    If tValidate.Item("result") = "true" Then
                        Dim msg As New DataLinkMessage
                        ' Sources other than the three networks fall back to DATALINK, which
                        ' doDownlink forwards nowhere, so such a message is only raised as an
                        ' event and stored. Example: source=hoppie becomes HOPPIE, so doDownlink
                        ' calls hSendMessage with telex, the text and the address.
                        Select Case tValidate.Item("source").ToUpper
                            Case "VATSIM"
                                msg.source = DataLinkMessage.messageNetwork.VATSIM
                            Case "IVAO"
                                msg.source = DataLinkMessage.messageNetwork.IVAO
                            Case "HOPPIE"
                                msg.source = DataLinkMessage.messageNetwork.HOPPIE
                            Case Else
                                msg.source = DataLinkMessage.messageNetwork.DATALINK
                        End Select
                        msg.destination = msg.source 'doDownlink routes by destination
                        ' PRIVATE maps to TELEX, ATC to CPDLC, anything else to OTHER. The type
                        ' only goes into the history row and plays no part in routing.
                        Select Case tValidate.Item("type").ToUpper
                            Case "PRIVATE"
                                msg.type = DataLinkMessage.messageType.TELEX
                            Case "ATC"
                                msg.type = DataLinkMessage.messageType.CPDLC
                            Case Else
                                msg.type = DataLinkMessage.messageType.OTHER
                        End Select
                        msg.address = tValidate.Item("address")
                        msg.direction = DataLinkMessage.messageDirection.DOWNLINK
                        msg.textContent = tValidate.Item("message")
                        ' Sent synchronously, bypassing the downlink buffer. queue is never set
                        ' here, so the message keeps AOC and is saved to that table. doDownlink
                        ' catches its own errors, so ACK is returned even when the send failed.
                        doDownlink(msg)

                        result = "ACK"
                    Else
                        result = tValidate.Item("errorMessage")
                    End If

                Case Else
                    ' The command is HTML-encoded before it is echoed, so any markup in the query
                    ' comes back as plain text.
                    Dim tMsg As String = "Invalid message commmand: " & command
                    mySYS.log.addlog(tMsg, clsLog.Level.WARN, moduleName)
                    result = HttpUtility.HtmlEncode(tMsg)
            End Select
        Catch ex As Exception
            mySYS.log.addlog("Error processing request: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            result = "Error processing request: " & ex.ToString
        End Try
        Return result
    End Function

    ''' <summary>Main service processing task</summary>
    Public Overrides Sub ServiceTask()
        ' Does nothing while the status from mySYS.prosim is FAIL, so buffered items simply wait.
        ' Each process method catches its own errors, so the message box here only reports
        ' failures of the status check itself.
        Try
            If mySYS.prosim.Info.status <> mdlUtils.STATUS.FAIL Then

                'Process uplink buffer
                Me.processUplinkBuffer()

                'Process downlink buffers
                Me.processDownlinkBuffer()

                'Process data buffer
                Me.processDataBuffer()

            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a message to the dindicated buffer stack
    ''' </summary>
    ''' <param name="q">Buffer to send data to</param>
    ''' <param name="msg">Message to be sent</param>
    ''' <remarks></remarks>
    Public Sub send2Buffer(ByVal q As bufferQueues, ByVal msg As DataLinkMessage)

        ' Locks the same queue object the process methods lock, so enqueues from HTTP or other
        ' threads do not interleave with a dequeue. A value outside the two enum members falls
        ' through and the message is dropped.
        Select Case q

            Case bufferQueues.DOWNLINK
                SyncLock messageBuffers.Item(DataLinkQueues.ATS)
                    messageBuffers.Item(DataLinkQueues.ATS).Enqueue(msg)
                End SyncLock


            Case bufferQueues.UPLINK
                SyncLock messageBuffers.Item(DataLinkQueues.AOC)
                    messageBuffers.Item(DataLinkQueues.AOC).Enqueue(msg)
                End SyncLock


        End Select

    End Sub

    ''' <summary>Sends a message to the Data buffer, to be sent to ProSim</summary>
    ''' <param name="msg">Message to be sent</param>
    ''' <remarks></remarks>
    Public Sub send2DataBuffer(ByVal msg As dataPacket)
        ' dataPacket is a structure, so the queue holds its own copy.
        SyncLock dataBuffer
            dataBuffer.Enqueue(msg)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Count is read before taking the lock; the Dequeue and the send then run under the lock. A
    ''' packet put back by doDataBuffer is therefore enqueued by the thread already holding the
    ''' lock, which SyncLock allows because Monitor locks are reentrant.
    ''' </summary>
    Public Sub processDataBuffer()
        Try
            If dataBuffer.Count > 0 Then
                SyncLock dataBuffer
                    doDataBuffer(dataBuffer.Dequeue)
                End SyncLock
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to process DATA buffer: " & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' A packet the CDU refuses, or whose send throws, goes back to the tail of the data buffer. It
    ''' is retried on a later tick after any packets already waiting, with no retry limit.
    ''' </summary>
    Public Sub doDataBuffer(ByVal msg As dataPacket)
        Try
            If IsNothing(msg) Then
            Else
                If Not mySYS.prosim.sendDataPacket2CDU(msg) Then
                    mySYS.log.addlog("Unable to send data packet to CDU, sending back to queue.", clsLog.Level.ERROR, moduleName)
                    send2DataBuffer(msg)
                End If
            End If
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to send data packet {0} ({1}), sending back to queue: {2}", msg.ProSimMessageID, msg.data, ex.ToString), clsLog.Level.FATAL, moduleName)
            send2DataBuffer(msg)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as processDataBuffer on the AOC queue: one message per call, dequeued and sent
    ''' while the lock is held.
    ''' </summary>
    Public Sub processUplinkBuffer()
        Try
            If messageBuffers.Item(DataLinkQueues.AOC).Count > 0 Then
                SyncLock messageBuffers.Item(DataLinkQueues.AOC)
                    doUplink(messageBuffers.Item(DataLinkQueues.AOC).Dequeue)
                End SyncLock

            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to process uplink buffer: " & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Forces direction to UPLINK before calling send2CDU. A refused message is requeued at the
    ''' tail of the uplink buffer and not stored. Only an accepted one is saved to the table named
    ''' by msg.queue; if that table was not created, the lookup throws into the catch after the CDU
    ''' has already taken the message.
    ''' </summary>
    Public Sub doUplink(ByVal msg As DataLinkMessage)
        Try

            If IsNothing(msg) Then
                mySYS.log.addlog("Empty message, nothing to do!", clsLog.Level.WARN, moduleName)
            Else
                msg.direction = DataLinkMessage.messageDirection.UPLINK
                If Not mySYS.prosim.send2CDU(msg) Then
                    mySYS.log.addlog("Unable to send message to CDU, sending back to queue.", clsLog.Level.ERROR, moduleName)
                    send2Buffer(bufferQueues.UPLINK, msg)
                Else
                    Me.PSUqueue.Item(msg.queue).save(msg, False)
                End If

            End If
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to uplink {0} message ({1}): {2}", msg.type.ToString, msg, ex.ToString), clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Takes one message per call from the ATS queue, with the same check-then-lock pattern as the
    ''' uplink side.
    ''' </summary>
    Public Sub processDownlinkBuffer()
        Try

            If messageBuffers.Item(DataLinkQueues.ATS).Count > 0 Then
                SyncLock messageBuffers.Item(DataLinkQueues.ATS)
                    doDownlink(messageBuffers.Item(DataLinkQueues.ATS).Dequeue)
                End SyncLock
            End If


        Catch ex As Exception
            mySYS.log.addlog("Unable to process downlink buffer: " & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on messages whose direction is DOWNLINK; any other message is ignored without a
    ''' log entry. After the event, routing follows destination, not source. The message is then
    ''' stored in its history table unless an earlier call threw.
    ''' </summary>
    Public Sub doDownlink(ByVal msg As DataLinkMessage)
        Try
            If IsNothing(msg) Then
                mySYS.log.addlog("Empty message, nothing to do!", clsLog.Level.WARN, moduleName)
            Else

                If msg.direction = DataLinkMessage.messageDirection.DOWNLINK Then

                    RaiseEvent downlink(Me, New downlinkEventArgs With {.message = msg})


                    Select Case msg.destination
                        Case DataLinkMessage.messageNetwork.IVAO
                            ' With no IVAP connection the send is skipped without error, and the
                            ' message is still stored.
                            If Not IsNothing(mySYS.IVAO.IVAP) Then mySYS.IVAO.IVAP.SendMessage2IVAP(msg.textContent)
                        Case DataLinkMessage.messageNetwork.VATSIM
                            ' When the vPilot plugin setting is on, nothing goes to the VATSIM
                            ' client here, so only subscribers of the downlink event receive the
                            ' message.
                            If Not CBool(mySYS.config.Items("VATSIM.vPilotPlugin")) Then

                                If Not IsNothing(mySYS.VATSIM.VATClient) Then _
                                        mySYS.VATSIM.VATClient.SendMessage2VATClient(msg.textContent)
                            End If

                        Case DataLinkMessage.messageNetwork.HOPPIE
                            ' Every HOPPIE message is sent with the telex kind, whatever msg.type
                            ' holds, and the address is passed along with the text.
                            mySYS.hoppie.hSendMessage("telex", msg.textContent, msg.address)
                    End Select


                    ' Runs for DATALINK destinations too, which none of the cases above forwards.
                    Me.PSUqueue.Item(msg.queue).save(msg, False)

                End If
            End If
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to downlink {0} message ({1}): {2}", msg.type.ToString, msg, ex.ToString), clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>Lists the buffers and the stored message queues as HTML</summary>
    Public Function listMessageQueues() As Object
        ' Starts with both buffer counts, e.g. Buffer (uplink / downlink): 2/0 when two uplinks
        ' wait. It then adds each history table in dictionary enumeration order with its row count
        ' and an HTML table. On failure it returns the exception text instead of throwing.
        Try
            Dim tResult As String = "<pre>"
            tResult = tResult & "Buffer (uplink / downlink): " & Me.bufferSize(bufferQueues.UPLINK) & "/" & Me.bufferSize(bufferQueues.DOWNLINK) & "<BR />"

            For Each q As KeyValuePair(Of DataLinkQueues, MessageQueue) In PSUqueue
                tResult = tResult & String.Format(" - {0}: {1} message(s)", q.Key.ToString, q.Value.queue.Rows.Count) & "<BR />"
                ' Encoding works on a copy, so the stored rows keep their raw text for print.
                tResult &= clsHTMLHelper.hTable(htmlEncodedTable(q.Value.queue))
                tResult &= "<BR />"
            Next

            Return tResult
        Catch ex As Exception
            mySYS.log.addlog("listMessageQueues: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Copies structure and rows, then replaces every non-DBNull cell with its HTML-encoded text,
    ''' e.g. A&lt;B becomes A&amp;lt;B. DBNull cells are left as they are.
    ''' </summary>
    Private Shared Function htmlEncodedTable(ByVal source As DataTable) As DataTable
        Dim tTable As DataTable = source.Copy
        For Each row As DataRow In tTable.Rows
            For i As Integer = 0 To tTable.Columns.Count - 1
                If Not IsDBNull(row(i)) Then row(i) = HttpUtility.HtmlEncode(CStr(row(i)))
            Next
        Next
        Return tTable
    End Function


#End Region

#Region "Types"

    ''' <summary>
    ''' One message as it moves through the buffers. queue picks the history table, destination
    ''' drives downlink routing, direction gates doDownlink, and wrap reaches the printer through
    ''' the stored row. The to...message functions render fixed-width text lines from these fields.
    ''' </summary>
    Public Class DataLinkMessage
        Public queue As DataLinkQueues
        Public ID As String
        Public source As messageNetwork
        Public destination As messageNetwork
        Public type As messageType
        Public direction As messageDirection
        Public status As MessageStatus
        Public address As String
        Public textContent As String
        Public rawContent As String
        Public wrap As Boolean
        Public ProSimMessageID As String

        Public Enum MessageStatus
            [NEW] = 0
            OPEN = 1
            VIEWED = 2
            TIMEDOUT = 3
            REJECTED = 4
            CLOSED = 5
        End Enum

        Public Enum messageDirection
            UPLINK = 0
            DOWNLINK = 1
        End Enum

        Public Enum messageNetwork
            DATALINK = 0
            HOPPIE = 1
            IVAO = 2
            VATSIM = 3
        End Enum

        ''' <summary>
        ''' Of these, only TELEX, CPDLC and OTHER are assigned in this file. The type is written to
        ''' the history row by name.
        ''' </summary>
        Public Enum messageType
            TELEX = 0
            WEATHER = 1
            ATIS = 2
            CLD = 3
            CLX = 4
            CPDLC = 5
            PERFORMANCE = 6
            OOOI = 7
            DATAPACKET = 8
            OTHER = 9
        End Enum

        ''' <summary>
        ''' ID is the millisecond count from the Unix epoch to DateTime.Now, measured in local time
        ''' rather than UTC. Two messages made in the same millisecond share an ID, and print then
        ''' finds only the first.
        ''' </summary>
        Public Sub New()
            Dim epochMs As Long
            epochMs = CLng((DateTime.Now - New DateTime(1970, 1, 1)).TotalMilliseconds)
            ID = epochMs.ToString
            wrap = True
        End Sub

        ''' <summary>
        ''' Returns the bare text, which is what the failure logs in doUplink and doDownlink embed
        ''' for the message.
        ''' </summary>
        Public Overrides Function ToString() As String
            Try
                Return textContent
            Catch ex As Exception
                mySYS.log.addlog("Unable to get string message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' CStr on the enum gives its number (AOC gives 0, CPDLC 2). Then come the ID right-aligned
        ''' in 15, the current time in 5, the status name in 8, and the text. PadLeft never
        ''' truncates, so wider values push later columns right. Any failure is logged and yields an
        ''' empty string.
        ''' </summary>
        Public Function toATISmessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= Global.Acars.TimeFormatter.FormatUtcTime(Now, False).PadLeft(5)
                tMsg &= status.ToString.PadLeft(8)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get atis message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Shorter layout with no time or status: queue number, ID in 15, then the text.
        ''' </summary>
        Public Function toWEATHERmessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get weather message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' After the time, adds the source network name right-aligned in 10 and the address in 8. A
        ''' Nothing address makes PadLeft throw, so the result is an empty string.
        ''' </summary>
        Public Function toTELEXMessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= Global.Acars.TimeFormatter.FormatUtcTime(Now, False).PadLeft(5)
                tMsg &= source.ToString.PadLeft(10)
                tMsg &= address.PadLeft(8)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get text message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Same layout as toWEATHERmessage: queue number, ID in 15, text.
        ''' </summary>
        Public Function toLOADSHEETmessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get loadsheet message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Produces exactly the same line as toLOADSHEETmessage.
        ''' </summary>
        Public Function toOFPmessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get loadsheet message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Same columns as toATISmessage, with status by name.
        ''' </summary>
        Public Function toPERFORMANCEmessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= Global.Acars.TimeFormatter.FormatUtcTime(Now, False).PadLeft(5)
                tMsg &= status.ToString.PadLeft(8)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get performance message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Same columns as toATISmessage and toPERFORMANCEmessage.
        ''' </summary>
        Public Function toCLDmessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= CStr(queue)
                tMsg &= ID.PadLeft(15, " "c)
                tMsg &= Global.Acars.TimeFormatter.FormatUtcTime(Now, False).PadLeft(5)
                tMsg &= status.ToString.PadLeft(8)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get CLD message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Omits the queue number: ID and address are each right-aligned in 12, followed by the
        ''' time in 5 and the text. An ID longer than 12 characters is kept whole and shifts the
        ''' rest.
        ''' </summary>
        Public Function tovPilotMessage() As Object
            Try
                Dim tMsg As String = ""
                tMsg &= ID.PadLeft(12, " "c)
                tMsg &= address.PadLeft(12, " "c)
                tMsg &= Global.Acars.TimeFormatter.FormatUtcTime(Now, False).PadLeft(5)
                tMsg &= textContent
                Return tMsg
            Catch ex As Exception
                mySYS.log.addlog("Unable to get vPilot message: " & ex.ToString, clsLog.Level.FATAL, "MESSAGES.MESSAGE")
                Return ""
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Keeps a message history as a DataTable whose columns come from fields in insertion order.
    ''' save writes values by position; load and print read column 0 as the ID, 5 as the text and 6
    ''' as the wrap flag. The order of the fields.Add calls and of the save arguments must therefore
    ''' stay in step.
    ''' </summary>
    Public Class MessageQueue
        Private logSource As String = "MESSAGES.QUEUE"
        Public queue As DataTable
        Public queueName As String
        Public queueSize As Integer
        Private queueType As DataLinkMessage.messageType
        ''' <summary>
        ''' Keyed by internal name. Only _caption is used, as the column name; the constructor
        ''' leaves _name empty, and _size is not applied to the columns.
        ''' </summary>
        Public fields As New Dictionary(Of String, _field)

        Public Structure _field
            Public _name As String
            Public _caption As String
            Public _size As Integer

            Public Sub New(ByVal mName As String, ByVal mCaption As String, ByVal mSize As Integer)
                _name = mName
                _caption = mCaption
                _size = mSize
            End Sub
        End Structure

        ''' <summary>
        ''' The size argument is stored and logged only. If setup throws before the table is
        ''' created, queue stays Nothing and later save and print calls fail into their own
        ''' handlers.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal size As Integer)
            Try
                fields.Add("id", New _field With {._caption = "ID", ._size = 10})
                fields.Add("type", New _field With {._caption = "Type", ._size = 50})
                fields.Add("direction", New _field With {._caption = "Direction", ._size = 50})
                fields.Add("address", New _field With {._caption = "Address", ._size = 100})
                fields.Add("datestamp", New _field With {._caption = "DATE/TIME", ._size = 100})
                fields.Add("message", New _field With {._caption = "MSG", ._size = 999})
                fields.Add("wrap", New _field With {._caption = "WRAP", ._size = 0})

                queueName = name
                queueSize = size
                mySYS.log.addlog("Initializing " & queueName & " message queue with " & queueSize & " slots.", clsLog.Level.INFO, logSource)

                queue = New DataTable
                For Each f As KeyValuePair(Of String, _field) In fields
                    queue.Columns.Add(New DataColumn(f.Value._caption))
                Next
            Catch ex As Exception
                mySYS.log.addlog(String.Format("Error initializing {0} queue.", name), clsLog.Level.FATAL, logSource)
            End Try
        End Sub

        ''' <summary>
        ''' Adds one row of ID, type name, direction, address, timestamp, text and wrap, matching
        ''' the column order set in the constructor. A failed insert is logged and the message is
        ''' not kept.
        ''' </summary>
        Public Sub save(ByVal msg As DataLinkMessage, Optional ByVal print As Boolean = False)
            Try
                queue.Rows.Add(msg.ID, msg.type.ToString, msg.direction, msg.address, Global.Acars.TimeFormatter.FormatTimestamp(), msg.textContent, msg.wrap)
                mySYS.log.addlog("Message stored", clsLog.Level.DEBUG, logSource)
            Catch ex As Exception
                mySYS.log.addlog("Unable to store the message: " & ex.ToString, clsLog.Level.FATAL, logSource)
            End Try
        End Sub

        ''' <summary>
        ''' Scans the rows linearly, comparing the first column with id through late binding. It
        ''' returns a new message whose only filled field is rawContent, taken from the MSG column,
        ''' or Nothing when no row matches.
        ''' </summary>
        Public Function load(ByVal id As Integer) As DataLinkMessage
            Dim msg As New DataLinkMessage
            For Each row As DataRow In queue.Rows
                If row(0) = id Then
                    msg.rawContent = CStr(row(5))
                    MsgBox("found")
                    Return msg
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns 0 when a row was found and sent to the printer with its stored text and wrap
        ''' flag, 1 when no row matches, and 9 on any exception. The first matching row wins. CBool
        ''' turns the wrap column back from its stored value into a Boolean.
        ''' </summary>
        Public Function print(ByVal id As String) As Integer
            Try
                mySYS.log.addlog(String.Format("looking for message {0} to print", id), clsLog.Level.DEBUG, logSource)
                For Each row As DataRow In queue.Rows
                    If row(0) = id Then
                        mySYS.log.addlog(String.Format("message {0} found", id), clsLog.Level.DEBUG, logSource)
                        mySYS.ACARS.printer.printMessage(CStr(row(5)), CBool(row(6)))
                        Return 0
                    End If
                Next
                mySYS.log.addlog(String.Format("message {0} NOT found", id), clsLog.Level.WARN, logSource)
                Return 1
            Catch ex As Exception
                mySYS.log.addlog("Unable to print message: " & ex.ToString, clsLog.Level.FATAL, logSource)
                Return 9
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Carries the message to downlink subscribers. It is the same object doDownlink goes on to
    ''' route and store, so changes a handler makes are seen by that routing.
    ''' </summary>
    Public Class downlinkEventArgs
        Inherits EventArgs

        Public Property message As DataLinkMessage
    End Class

    ''' <summary>
    ''' Pairs a ProSimMessageID with its data string for sendDataPacket2CDU. As a structure it is
    ''' copied whenever it is queued or passed by value.
    ''' </summary>
    Public Structure dataPacket
        Public ProSimMessageID As String
        Public data As String
    End Structure

#End Region

End Class

End Namespace
