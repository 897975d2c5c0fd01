' Manages a Skype-based SATCOM link. When it is enabled in config, it loads an XML directory of
' aliases into memory and starts or attaches to the local Skype client. ProcessHTTPRequest is the
' entry point: it dispatches query commands that edit the directory file, list the directory,
' place calls by alias, and answer or finish calls by ID. Directory edits are written to the XML
' file first and then read back into the dictionary by loadDirectory, so the file is the source of
' truth. Skype call-status events update Info.callStatus and push coded status packets to the
' message buffer, while failures are reported through Info.status and Info.message.
Option Compare Text

Imports System.Web
Imports SKYPE4COMLib
Imports System.IO

Namespace ProSimUtils
Public Class clsSATCOM

    ''' <summary>
    ''' Shared so that the nested _INFO structure's lblStatus can refer to it when logging.
    ''' </summary>
    Private Shared MODULE_NAME As String = "SATCOM"

    Private Enum ServiceType
        Skype
        TeamSpeak
    End Enum

	''' <summary>
	''' Status snapshot for the host. status and message are set by the constructor, loadDirectory
	''' and availaibleCall, while callStatus is set by the constructor and the Skype event handler.
	''' </summary>
	Public Structure _INFO
		Dim status As STATUS
        Dim message As String
		''' <summary>
		''' Builds a two-line label: the call state, then the message. For callStatus "DIALING" and
		''' an empty message it returns "CALL: DIALING" followed by a line break.
		''' </summary>
		Public Function lblStatus() As String
			Try
                Dim _lblStatus As String = ""
                _lblStatus &= "CALL: " & callStatus & vbCrLf
                _lblStatus &= message
                Return _lblStatus
			Catch ex As Exception
				mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
                Return "ERROR"
			End Try
        End Function
		''' <summary>
		''' Holds a string such as IDLE, DIALING, RINGING or IN PROGRESS; it stays Nothing until the
		''' constructor succeeds, and until then the label reads just "CALL: ".
		''' </summary>
		Dim callStatus As Object
	End Structure
	Public Info As _INFO

    ''' <summary>
    ''' One in-memory directory record; Skype entries fill SkypeName, TeamSpeak entries fill
    ''' Channel, and the unused one of the two is an empty string.
    ''' </summary>
    Private Structure DirectoryEntry
        Dim [Alias] As String        'alias for the service
        Dim Kind As ServiceType      'the type of SATCOM service
        Dim SkypeName As String     'skype name
        Dim Reserved1 As String
        Dim Reserved2 As String
        Dim Reserved3 As String
        Dim Reserved4 As String
        Dim Channel As String       'channel ID

        ''' <summary>
        ''' The unused name or channel defaults to an empty string, which keeps getDirectory's
        ''' PadLeft calls from meeting Nothing.
        ''' </summary>
        Public Sub New(ByVal entryAlias As String, ByVal entryKind As ServiceType, Optional ByVal entrySkypeName As String = "", Optional ByVal entryChannel As String = "")
            Me.[Alias] = entryAlias
            Me.Kind = entryKind
            Me.SkypeName = entrySkypeName
            Me.Channel = entryChannel
        End Sub
    End Structure

    ''' <summary>
    ''' The directory XML lives in the config folder under the application's startup path; every
    ''' read and write in this class uses this one path.
    ''' </summary>
    Private dirFile As String = Application.StartupPath & "/config/satcomDirectory.xml"
    ''' <summary>
    ''' Keyed by alias with a case-insensitive comparer, so "ops" and "OPS" are the same entry; it
    ''' stays Nothing when SATCOM is disabled.
    ''' </summary>
    Private SATCOM_DIRECTORY As Dictionary(Of String, DirectoryEntry)

    ''' <summary>
    ''' WithEvents lets skype_CallStatus receive the client's CallStatus events through its Handles
    ''' clause.
    ''' </summary>
    Private WithEvents skypeClient As Skype

    Private Enum DirectoryAction
        Add
        None
    End Enum

    Public Sub New()

        Try
            ' Everything below runs only when the config value converts to True; otherwise neither
            ' the directory nor the Skype client is created. A value that cannot convert to
            ' Boolean throws and is reported as SYSTEM ERROR.
            If CBool(mySYS.config.getKey("ACARS.SATCOMEnabled")) Then
                mySYS.log.addlog("Loading SATCOM module...", clsLog.Level.INFO, MODULE_NAME)

                ' The directory loads before Skype starts, so a Skype failure below still leaves
                ' the aliases in memory but sets SYSTEM ERROR.
                SATCOM_DIRECTORY = New Dictionary(Of String, DirectoryEntry)(StringComparer.OrdinalIgnoreCase)
                Me.loadDirectory()
                'log in to skype
                Me.skypeClient = New Skype
                ' Starts the Skype client only if it is not already running; the window is
                ' minimized either way.
                If Not Me.skypeClient.Client.IsRunning Then
                    mySYS.log.addlog("Skype not running... starting skype client", clsLog.Level.DEBUG, MODULE_NAME)
                    Me.skypeClient.Client.Start(False, False)
                End If
                Me.skypeClient.Client.Minimize()
                mySYS.log.addlog(String.Format("SKYPE API Version: {0}", Me.skypeClient.ApiWrapperVersion), clsLog.Level.DEBUG, MODULE_NAME)
                ' OK and IDLE are set only after every Skype step has succeeded.
                Info.status = STATUS.OK
                Info.callStatus = "IDLE"
            Else
                Me.Finalize()
            End If
        Catch ex As Exception
            Info.status = STATUS.FAIL
            Info.message = "SYSTEM ERROR"
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the dictionary from the XML file, turning each child of the root directory element
    ''' into an entry keyed by its alias attribute. Any exception, including a missing root or a
    ''' child without a service attribute, sets DIRECTORY ERROR and returns False. The dictionary is
    ''' cleared first, so a failure part way through leaves only the entries read before it.
    ''' </summary>
    Private Function loadDirectory() As Boolean
        Try
            mySYS.log.addlog("Loading SATCOM directory...", clsLog.Level.DEBUG, MODULE_NAME)
            ' If the file is missing, an empty directory file is written and the dictionary is
            ' left as it was; this still counts as success.
            If mdlUtils.fileExists(dirFile) Then
                Dim myDirString As String = IO.File.ReadAllText(dirFile)
                SATCOM_DIRECTORY.Clear()
                Dim entries = XDocument.Parse(myDirString).Element("directory").Elements.ToList
                For Each entry In entries
                    ' Under Option Compare Text this match ignores case, so "skype" also counts;
                    ' children with any other service value are skipped.
                    Select Case entry.Attribute("service").Value
                        Case "SKYPE"
                            ' Assigning through Item means a later entry with the same alias
                            ' replaces an earlier one instead of throwing.
                            SATCOM_DIRECTORY.Item(entry.Attribute("alias")) = New DirectoryEntry(entry.Attribute("alias"), ServiceType.Skype, entry.Attribute("skype"), "")
                        Case "TEAMSPEAK"
                            SATCOM_DIRECTORY.Item(entry.Attribute("alias")) = New DirectoryEntry(entry.Attribute("alias"), ServiceType.TeamSpeak, "", entry.Attribute("channel"))
                    End Select
                Next
                mySYS.log.addlog(String.Format("SATCOM entries: {0}", SATCOM_DIRECTORY.Count), clsLog.Level.DEBUG, MODULE_NAME)
                Return True
            Else
                mySYS.log.addlog("SATCOM directory not found. Creating empty file.", clsLog.Level.ERROR, MODULE_NAME)
                File.WriteAllText(dirFile, Acars.ResourceStrings.EmptyDirectoryText())
                Return True
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to load SATCOM Directory!" & vbCrLf & ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Info.status = STATUS.FAIL
            Info.message = "DIRECTORY ERROR"
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reloads from disk, then returns one fixed-width string with no separators: each entry adds
    ''' its alias and then its Skype name or channel, each right-aligned in 20 characters, so an
    ''' alias "OPS" contributes 17 spaces then "OPS". Values longer than 20 characters are not cut,
    ''' which shifts the later columns. Returns "" on error.
    ''' </summary>
    Private Function getDirectory() As String
        Try
            Me.loadDirectory()
            Dim myResult As String = ""
            For Each entry As KeyValuePair(Of String, DirectoryEntry) In Me.SATCOM_DIRECTORY
                Select Case entry.Value.Kind
                    Case ServiceType.Skype
                        myResult &= entry.Key.PadLeft(20, " ")
                        myResult &= entry.Value.SkypeName.PadLeft(20, " ")
                    Case ServiceType.TeamSpeak
                        myResult &= entry.Key.PadLeft(20, " ")
                        myResult &= entry.Value.Channel.PadLeft(20, " ")
                End Select
            Next
            Return myResult
        Catch ex As Exception
            mySYS.log.addlog("Unable to get SATCOM Directory!" & vbCrLf & ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Places an outgoing Skype call to the name stored for the alias and reports the outcome
    ''' through Info rather than a return value. An unknown or missing alias throws and sets WARN
    ''' with CALL ERROR. A TeamSpeak alias places no call but still attaches and reports OK.
    ''' </summary>
    Private Sub availaibleCall(ByVal alias_ As String)
        Try
            mySYS.log.addlog(String.Format("Making skype call to {0}", alias_), clsLog.Level.DEBUG, MODULE_NAME)
            Dim myCall As SKYPE4COMLib.Call
            Select Case Me.SATCOM_DIRECTORY.Item(alias_).Kind
                Case ServiceType.Skype
                    myCall = New SKYPE4COMLib.Call
                    myCall = Me.skypeClient.PlaceCall(Me.SATCOM_DIRECTORY.Item(alias_).SkypeName)
                    mySYS.log.addlog(String.Format("Skype call ID: {0}", myCall.Id), clsLog.Level.DEBUG, MODULE_NAME)
            End Select
            ' Attaches to the client with its current protocol after the call is placed; Info is
            ' set to OK only if this succeeds.
            Me.skypeClient.Attach(Me.skypeClient.Protocol, True)
            Info.status = STATUS.OK
            Info.message = ""
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Info.status = STATUS.WARN
            Info.message = "CALL ERROR"
        End Try
    End Sub

    ''' <summary>
    ''' Maps Skype call-state changes to packets for the message buffer, for peer-to-peer calls
    ''' only. The packet data is a one-digit code followed by the call ID: 0 ended, 1 dialing, 2 in
    ''' progress, 3 incoming ringing. An outgoing call 57 that starts ringing sends "157" under
    ''' satcom.call.status, while an incoming ringing call uses satcom.call.incoming. Any other call
    ''' type or state exits without sending or changing callStatus.
    ''' </summary>
    Private Sub skype_CallStatus(pCall As SKYPE4COMLib.Call, newStatus As SKYPE4COMLib.TCallStatus) Handles skypeClient.CallStatus
        Dim myData As clsMessages.dataPacket = Nothing
        Dim sendData As Boolean = False
        Select Case pCall.Type
            Case TCallType.cltOutgoingP2P
                Select Case newStatus
                    Case TCallStatus.clsCancelled, TCallStatus.clsFailed, TCallStatus.clsFinished, TCallStatus.clsRefused
                        myData.data = "0" & pCall.Id
                        myData.ProSimMessageID = "satcom.call.status"
                        sendData = True
                        Info.callStatus = "IDLE"
                        mySYS.log.addlog(String.Format("Closing Skype call {0}({1})", pCall.Id, pCall.Status), clsLog.Level.DEBUG, MODULE_NAME)
                    ' Routing and remote ringing both count as dialing for an outgoing call.
                    Case TCallStatus.clsRouting, TCallStatus.clsRinging
                        myData.data = "1" & pCall.Id
                        myData.ProSimMessageID = "satcom.call.status"
                        Info.callStatus = "DIALING"
                        sendData = True
                    Case TCallStatus.clsInProgress
                        myData.data = "2" & pCall.Id
                        myData.ProSimMessageID = "satcom.call.status"
                        Info.callStatus = "IN PROGRESS"
                        sendData = True
                    Case Else
                        Exit Sub
                End Select
            Case TCallType.cltIncomingP2P
                Select Case newStatus
                    Case TCallStatus.clsRinging
                        myData.data = "3" & pCall.Id
                        myData.ProSimMessageID = "satcom.call.incoming"
                        sendData = True
                        Info.callStatus = "RINGING"
                        mySYS.log.addlog(String.Format("Inbound Skype call {0}: {1}({2})", pCall.Id, pCall.PartnerDisplayName, pCall.PartnerHandle), clsLog.Level.DEBUG, MODULE_NAME)
                    Case TCallStatus.clsFailed, TCallStatus.clsFinished, TCallStatus.clsRefused, TCallStatus.clsCancelled
                        myData.data = "0" & pCall.Id
                        myData.ProSimMessageID = "satcom.call.status"
                        sendData = True
                        Info.callStatus = "IDLE"
                        mySYS.log.addlog(String.Format("Cancelling Skype call {0}", pCall.Id), clsLog.Level.DEBUG, MODULE_NAME)
                    Case TCallStatus.clsInProgress
                        myData.data = "2" & pCall.Id
                        myData.ProSimMessageID = "satcom.call.status"
                        Info.callStatus = "IN PROGRESS"
                        sendData = True
                    Case Else
                        Exit Sub
                End Select
            Case Else
                Exit Sub
        End Select
        ' Every case that reaches here has set data, so one packet is sent for each handled state
        ' change.
        If myData.data <> "" Then
            mySYS.messages.send2DataBuffer(myData)
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw XML text of the directory file, or "" if it cannot be read.
    ''' </summary>
    Private Function getDirectoryFile() As String

        Try
            Dim result As String = ""
            result = IO.File.ReadAllText(Me.dirFile)
            Return result
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Deletes every child whose alias matches, ignoring case under Option Compare Text, then
    ''' saves. Returns True even when nothing matched. Returns False if the file cannot be loaded or
    ''' saved, or if a child lacks an alias attribute. The caller reloads the dictionary afterwards.
    ''' </summary>
    Private Function removeEntry(ByVal alias_ As String) As Boolean
        Try
            Dim document As XDocument = XDocument.Load(Me.dirFile)
            ' ToList takes a snapshot, so removing elements inside the loop does not disturb the
            ' enumeration.
            For Each entry In document.Element("directory").Elements.ToList
                If entry.Attribute("alias").Value = alias_ Then entry.Remove()
            Next
            'Save changes
            document.Save(Me.dirFile) : document = Nothing
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends a SKYPE entry for Add, or rewrites the file unchanged for None. It does no duplicate
    ''' check of its own; ProcessHTTPRequest checks the dictionary before calling it.
    ''' </summary>
    Private Function setEntry(ByVal action As DirectoryAction, ByVal alias_ As String, ByVal skypeName As String) As Boolean
        Try
            Dim document As XDocument = XDocument.Load(Me.dirFile)
            Select Case action
                Case DirectoryAction.Add
                    document.Element("directory").Add(<entry service="SKYPE" alias=<%= alias_ %> skype=<%= skypeName %>/>)
                Case DirectoryAction.None
            End Select
            'Save changes
            document.Save(Me.dirFile) : document = Nothing
            Return True
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the command query parameter and dispatches on it; each branch sets ResponseString. A
    ''' missing command leaves cmd as Nothing, so ToLower throws, and the catch returns an empty
    ''' string, as it does for any other exception.
    ''' </summary>
    Public Function ProcessHTTPRequest(ByVal request As Uri) As clsWebServer.httpResponse

        Dim hResult As New clsWebServer.httpResponse
        hResult.ResponseString = Nothing
        hResult.ContentType = "text/html"
        Try
            'Get command
            Dim cmd As String = HttpUtility.ParseQueryString(request.Query).Get("command")
            Select Case cmd.ToLower
                Case "removeentry"
                    ' Parameters are checked by validateHTTPRequest; its "result" entry decides
                    ' between acting and returning its "errorMessage".
                    Dim myQuery As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, {"alias"}, False, True)
                    If myQuery("result") = "true" Then
                        If Me.removeEntry(myQuery("alias")) Then
                            hResult.ResponseString = "OK"
                        Else
                            hResult.ResponseString = "UNABLE TO REMOVE ENTRY"
                        End If
                        ' The reload runs whether or not the removal succeeded, so the dictionary
                        ' matches the file.
                        Me.loadDirectory()
                    Else 'parameters not provided
                        hResult.ResponseString = myQuery.Item("errorMessage") 'INVALID PARAMETERS
                    End If
                Case "addentry"
                    Dim myQuery As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, {"service", "alias", "skypeName"}, False, True)
                    If myQuery("result") = "true" Then
                        ' The alias is uppercased before both the duplicate check and saving, so
                        ' stored aliases from this path are upper case; the Skype name keeps its
                        ' case.
                        If Me.SATCOM_DIRECTORY.ContainsKey(myQuery("alias").ToUpper) Then
                            hResult.ResponseString = "ALIAS ALREADY EXISTS"
                        Else
                            Select Case myQuery("service").ToUpper
                                Case "SKYPE"
                                    If Me.setEntry(DirectoryAction.Add, myQuery("alias").ToUpper, myQuery("skypeName")) Then
                                        hResult.ResponseString = "OK"
                                    Else
                                        hResult.ResponseString = "UNABLE TO SAVE ENTRY"
                                    End If
                                    ' The reload picks up the new entry, making it visible to
                                    ' later duplicate checks and calls.
                                    Me.loadDirectory()
                                Case Else
                                    hResult.ResponseString = "INVALID SERVICE"
                            End Select
                        End If
                    Else 'parameters not provided
                        hResult.ResponseString = myQuery.Item("errorMessage") 'INVALID PARAMETERS
                    End If
                Case "directoryfile"
                    If mdlUtils.fileExists(Me.dirFile) Then
                        hResult.ResponseString = Me.getDirectoryFile()
                        hResult.ContentType = "text/xml"
                    Else
                        hResult.ResponseString = ""
                    End If
                Case "directory"
                    hResult.ResponseString = Me.getDirectory()
                Case "call"
                    ' No validation here: a missing alias reaches availaibleCall, which records
                    ' CALL ERROR in Info while the response stays empty.
                    Dim alias_ = HttpUtility.ParseQueryString(request.Query).Get("alias")
                    Me.availaibleCall(alias_)
                    hResult.ResponseString = ""
                Case "end"
                    Dim callID = HttpUtility.ParseQueryString(request.Query).Get("callid")
                    ' end and reject both finish the call with the given ID; answer picks it up
                    ' instead.
                    Me.skypeClient.Call(callID).Finish()
                    hResult.ResponseString = ""
                Case "reject"
                    Dim callID = HttpUtility.ParseQueryString(request.Query).Get("callid")
                    Me.skypeClient.Call(callID).Finish()
                    hResult.ResponseString = ""
                Case "answer"
                    Dim callID = HttpUtility.ParseQueryString(request.Query).Get("callid")
                    Me.skypeClient.Call(callID).Answer()
                    hResult.ResponseString = ""
                Case Else
                    hResult.ResponseString = "COMMAND INVALID"
            End Select
            ' Catches any branch that leaves the response unset.
            If IsNothing(hResult.ResponseString) Then
                mySYS.log.addlog("Invalid query: " & request.ToString, clsLog.Level.ERROR, MODULE_NAME)
                hResult.ResponseString = "INVALID QUERY"
            End If
        Catch ex As Exception
            mySYS.log.addlog("ProcessHTTPRequest: cannot process request (" & request.ToString & "): " & ex.ToString, clsLog.Level.FATAL, MODULE_NAME)
            hResult.ResponseString = ""
        End Try

        Return hResult
    End Function
End Class
End Namespace
