' Serves the cabin in-flight entertainment web pages and keeps a shared data.xml file in step with
' cabin state. ProcessHTTPRequest routes each request by its query: a profile value renders a page
' through load, and a command value sets or updates sign flags, toggles attendant calls or lists
' profiles. load fills the shared htmlParams table from the profile's ife.xml and the seat map,
' then parseHTML substitutes that table into ife.html. Every state change ends in updateData,
' which writes any sign flags that are not Nothing and then rewrites the attendCall list from the
' in-memory SeatCalls table. setSigns feeds simulator sign changes into the same path once
' addHandlers has run, and Option Compare Text makes the = and Select Case string tests here
' case-insensitive.
Option Compare Text
Option Explicit On
Imports System.Xml.Linq

Namespace ProSimUtils
Public Class CabinInterface

    ''' <summary>
    ''' Placeholder name to value table for the page being rendered; load clears and refills it on
    ''' each request and parseHTML reads it, so it holds only the last profile loaded.
    ''' </summary>
    Private Shared htmlParams As Dictionary(Of String, String)
    ''' <summary>
    ''' Tags every log entry written by this class.
    ''' </summary>
    Public Shared _module As String = "IFE"
    ''' <summary>
    ''' Folder whose subfolders are the profiles; the trailing backslash lets load append a profile
    ''' name directly.
    ''' </summary>
    Public Shared profilePath As String = Application.StartupPath + "\www\ife\"

    ''' <summary>
    ''' Open attendant calls keyed by upper-case seat, with the request type as value (OTHER when
    ''' none is given); every read and change is wrapped in SyncLock.
    ''' </summary>
    Private Shared SeatCalls As New Dictionary(Of String, String)
    Private Shared ignoreObjects As New ArrayList From {"enabled", "security", "nosmoke", "seatbelt", "devicesoff"}

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each call adds another subscription, so calling it twice makes every sign change write
    ''' data.xml twice.
    ''' </summary>
    Public Shared Sub addHandlers()
        AddHandler mySys.prosim.paxSignsChanged, AddressOf setSigns
    End Sub

    ''' <summary>
    ''' Proccess IFE Http request
    ''' </summary>
    ''' <param name="request"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ProcessHTTPRequest(request As Uri) As clsWebServer.httpResponse
        Dim res As New clsWebServer.httpResponse
        ' The content type stays empty unless a branch sets text/xml, as with plain text answers
        ' and the JSON profile list.
        res.ContentType = ""

        Try

            'A profile request loads the profile page.
            If IsNothing(Web.HttpUtility.ParseQueryString(request.Query).Get("profile")) = False Then
                ' The profile check comes before the command check, so a request carrying both
                ' renders the page and ignores the command.
                Return New clsWebServer.httpResponse With {.ResponseString = load(request)}
            End If

            Dim command As String = Web.HttpUtility.ParseQueryString(request.Query).Get("command")
            ' A missing command yields XML error 9000, and an unknown one yields error 9001 below.
            If IsNothing(command) Then
                res.ResponseString = XmlResponder.fromError(9000, request.ToString, "", "")
                res.ContentType = "text/xml"
                Return res
            End If

            ' Under Option Compare Text the labels compare case-insensitively, so the lower-cased
            ' command still matches attendCall and listProfiles.
            Select Case command.ToLower()

                Case Is = "set"
                    Dim dreq As Dictionary(Of String, String) = validateHTTPRequest(request, {"element", "state"}, False, True)
                    ' Only the named field is set and the others stay Nothing, so updateData
                    ' leaves their elements as stored; for example element=nosmoke&state=1 writes
                    ' noSmoke as 1 and answers True.
                    Dim dt As New ProfileSettings
                    Dim err As Boolean = False

                    'data.state[0] = off, 1!0 = on
                    Dim state As Boolean = dreq("state") <> "0"
                    Select Case dreq("element").ToLower()
                        Case Is = "enabled" : dt.Enabled = state
                        Case Is = "nosmoke" : dt.NoSmoke = state
                        Case Is = "seatbelt" : dt.SeatBelt = state
                        Case Is = "devicesoff" : dt.DevicesOff = state
                        Case Else
                            ' An unknown element is answered as plain text and data.xml is not
                            ' touched.
                            res.ResponseString = "invalid element"
                            Return res
                    End Select

                    If dreq("result") = "true" Then
                        If updateData(dt) = True Then
                            res.ResponseString = CStr(state)
                        Else
                            res.ResponseString = "unable to update data.xml"
                        End If
                    Else
                        res.ResponseString = dreq("errorMessage")
                    End If
                    Return res
                Case Is = "attendCall"
                    Dim dreq As Dictionary(Of String, String) = validateHTTPRequest(request, Nothing, True, True)
                    Dim requestType As String = "OTHER"
                    If dreq("result") = "true" Then

                        'Is this a reset request?
                        If dreq.ContainsKey("RESET") Then
                            ' Reset empties every open call and rewrites an empty attendCall list;
                            ' the no-argument updateData leaves all four flags Nothing, so they
                            ' keep their stored values.
                            SyncLock SeatCalls
                                SeatCalls.Clear()
                            End SyncLock
                            If updateData() Then
                                res.ResponseString = "OK"
                            Else
                                res.ResponseString = "FAIL|UPDATEDATA"
                            End If
                            Return res
                        End If


                        If dreq.ContainsKey("REQUEST") Then requestType = dreq("REQUEST")

                        If dreq.ContainsKey("SEAT") = True Then
                            ' The seat is upper-cased so that any spelling of the same seat
                            ' toggles one entry: the first call opens it, a second clears it, and
                            ' then the file is rewritten from SeatCalls.
                            If updateData(dreq("SEAT").ToUpper(), requestType) = True Then
                                If updateData() Then
                                    res.ResponseString = "OK"
                                Else
                                    res.ResponseString = "FAIL|UPDATEDATA"
                                End If
                            Else
                                res.ResponseString = "FAIL|TOGGLE"
                            End If
                        Else
                            ' Neither RESET nor SEAT was given.
                            res.ResponseString = "FAIL|QUERY"
                        End If

                    Else
                        res.ResponseString = dreq("errorMessage")
                    End If
                    Return res

                Case Is = "update"
                    Dim dreq As Dictionary(Of String, String) = validateHTTPRequest(request, {}, True, True)
                    ' Each flag the query omits stays Nothing and keeps its stored value, and any
                    ' value other than 0 means on; for example ENABLED=1&SEATBELT=0 writes only
                    ' enabled as 1 and seatBelt as 0.
                    Dim res2 As New ProfileSettings
                    If dreq.ContainsKey("ENABLED") Then res2.Enabled = dreq("ENABLED") <> "0" Else res2.Enabled = Nothing
                    If dreq.ContainsKey("NOSMOKE") Then res2.NoSmoke = dreq("NOSMOKE") <> "0" Else res2.NoSmoke = Nothing
                    If dreq.ContainsKey("SEATBELT") Then res2.SeatBelt = dreq("SEATBELT") <> "0" Else res2.SeatBelt = Nothing
                    If dreq.ContainsKey("DEVICESOFF") Then res2.DevicesOff = dreq("DEVICESOFF") <> "0" Else res2.DevicesOff = Nothing

                    If dreq("result") = "true" Then
                        If updateData(res2) = True Then
                            res.ResponseString = "OK"
                        Else
                            res.ResponseString = "FAIL TO UPDATE"
                        End If
                    Else
                        res.ResponseString = dreq("errorMessage")
                    End If

                    Return res
                Case Is = "listProfiles"
                    Dim format As String = Web.HttpUtility.ParseQueryString(request.Query).Get("format")
                    ' Format defaults to XML and is matched case-insensitively.
                    If IsNothing(format) Then
                        format = "XML"
                    End If

                    Dim profiles As New ArrayList

                    Dim definitionPath As String = ""
                    ' A subfolder counts as a profile only if it holds an ife.xml, and its last
                    ' path segment is the name returned.
                    For Each fd As String In IO.Directory.EnumerateDirectories(profilePath)
                        definitionPath = fd + "\ife.xml"
                        If IO.File.Exists(definitionPath) Then
                            profiles.Add(fd.Split("\"c, "/"c).Last)
                        End If
                    Next

                    Select Case format.ToUpper
                        Case Is = "XML"
                            res.ResponseString = XmlResponder.array2XML(profiles.ToArray)
                            res.ContentType = "text/xml"
                        Case Is = "JSON"
                            ' The JSON answer leaves the content type empty.
                            res.ResponseString = clsJson.array2JSON(profiles.ToArray)
                        Case Else
                            res.ResponseString = XmlResponder.fromError(9002, request.ToString, "", "")
                            res.ContentType = "text/xml"
                    End Select

                Case Else
                    res.ResponseString = XmlResponder.fromError(9001, request.ToString, "", "")
                    res.ContentType = "text/xml"
            End Select

            ' listProfiles ends here after choosing its answer.
            Return res
        Catch ex As Exception
            ' Any exception in the branches above is logged as FATAL and answered as an XML
            ' exception document.
            mySys.log.addlog("Error processing command: " + ex.ToString, clsLog.Level.FATAL, _module)
            res.ResponseString = XmlResponder.fromException(ex, request.ToString, True)
            res.ContentType = "text/xml"

            Return res
        End Try


    End Function

#Region "IFE Profiles Samples"

    ''' <summary>
    ''' Process HTTP request to load a specific profile and procces it.
    ''' </summary>
    ''' <param name="request">request URI object</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function load(request As Uri) As String
        ' htmlParams is shared and reset here, so each render starts from an empty table.
        If IsNothing(htmlParams) Then htmlParams = New Dictionary(Of String, String)
        htmlParams.Clear()

        ' This local shadows the shared profilePath field, hence the CabinInterface qualifier in
        ' the folder check below.
        Dim profilePath As String = ""
        Dim webRequest As Dictionary(Of String, String)
        Try
            'Parse values onto Params object
            webRequest = validateHTTPRequest(request, {"profile"}, True, True)

            'Check the profile value and return error message if profile is not valid.
            If CBool(webRequest("result")) = False Then Return "INVALID REQUEST: " + webRequest("errorMessage")

            'Check if the profile exists inside www/ife folder. Indicating that it is valid.
            If isProfileName(webRequest("profile")) AndAlso IO.Directory.Exists(CabinInterface.profilePath + webRequest("profile")) = True Then

                'Set the path for ife.xml file
                profilePath = String.Format("{0}\ife\{1}\ife.xml", clsWebServer.wwwPath, webRequest("profile"))

                'Load and process ife.xml file
                If IO.File.Exists(profilePath) = True Then
                    ' The seat goes in first and HTML-encoded; because loadDefinitionFile skips
                    ' keys already present, a SEAT in the query overrides any seat number
                    ' attribute in ife.xml.
                    If webRequest.ContainsKey("SEAT") Then htmlParams.Add("IFE.SEAT.NUMBER", Web.HttpUtility.HtmlEncode(webRequest("SEAT").ToUpper))
                    loadDefinitionFile(profilePath)

                    Dim pname As String = ""
                    ' IFE.SEAT.NUMBER must exist by now, either from the query or from a seat
                    ' element's number attribute; otherwise the lookup throws and the catch
                    ' returns the ERROR text. A seat with no passenger name gives an empty
                    ' IFE.SEAT.PAXNAME.
                    If IsNothing(mySys.Aircraft.seatMap.getSeat(htmlParams("IFE.SEAT.NUMBER")).paxName) = False Then pname = mySys.Aircraft.seatMap.getSeat(htmlParams("IFE.SEAT.NUMBER")).paxName
                    htmlParams("IFE.SEAT.PAXNAME") = pname
                Else
                    Return "DEFINITION FILE NOT FOUND: " + profilePath
                End If

                ' The definition and page files are read under clsWebServer.wwwPath, while the
                ' folder check above used profilePath.
                Dim htmlPath As String = String.Format("{0}\ife\{1}\ife.html", clsWebServer.wwwPath, webRequest("profile"))
                'If ife.html exists then load it and process any variables defined inside.
                If IO.File.Exists(htmlPath) Then
                    If htmlParams.Count = 0 Then Return ""
                    Return parseHTML(IO.File.ReadAllText(htmlPath), htmlParams)
                Else
                    Return "FILE NOT FOUND: " + htmlPath
                End If

            Else
                Return "INVALID PROFILE: " + webRequest("profile").ToUpper
            End If
        Catch ex As Exception
            mySys.log.addlog("Error loading profile. " + ex.ToString, clsLog.Level.FATAL, _module)
            Return "ERROR: " + ex.ToString
        End Try

    End Function

    ''' <summary>
    ''' Checks that a profile value names a single folder directly inside the profiles folder.
    ''' </summary>
    Private Shared Function isProfileName(name As String) As Boolean
        ' Accepts only a bare folder name. Empty, . and .. are refused, as is any character
        ' invalid in a file name, which on Windows includes both slashes, and GetFileName must
        ' return the name unchanged; for example default passes and ..\x fails.
        If String.IsNullOrEmpty(name) OrElse name = "." OrElse name = ".." Then Return False
        If name.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Return False
        Return IO.Path.GetFileName(name) = name
    End Function

#End Region

#Region "IFE HTML Document"

    ''' <summary>
    ''' Replaces each ${NAME} placeholder whose NAME is a key of _params with its value and leaves
    ''' unknown placeholders as written; for example Seat ${IFE.SEAT.NUMBER} with 12A becomes Seat
    ''' 12A.
    ''' </summary>
    Private Shared Function parseHTML(html As String, _params As Dictionary(Of String, String)) As String
        Try
            Dim tmp As String = html

            'Regex pattern to confirm a line has a variable between ${XXXX} then it will return the name between the {}
            Dim pattern As String = "\${([\w.]+)}"
            '\$(space to escape $ since we don't want to match with the regular expression) | (open capture group) | {(open key brace) | ([someting]+) will capture any word 1 or more times | }(key)
            '$ | {IFE.PHONE.POPCALL} returns IFE.PHONE.POPCALL on capture group.

            Dim match As String = ""
            Dim values As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(html, pattern)

            If values.Count > 0 Then
                For Each m As Text.RegularExpressions.Match In values
                    match = m.Groups(1).Value
                    'check if m.value is a key inside the _params (dictionary) object and replace the 'key' with the _params (value)
                    If _params.ContainsKey(match) Then
                        ' Matches are found in the original html but replaced in tmp. The added
                        ' backslash escapes the placeholder's $, and doubling $ in the value keeps
                        ' it from being read as a substitution group. Every occurrence is replaced
                        ' at once, so later repeats of the same placeholder find nothing left.
                        tmp = Text.RegularExpressions.Regex.Replace(tmp, "\" + m.Value, _params(match).Replace("$", "$$"))
                    End If
                Next
            End If

            Return tmp
        Catch ex As Exception
            ' On failure the exception text is returned as the page instead of being thrown.
            Return ex.ToString
        End Try

    End Function

#End Region

#Region "Data.xml Definition File"

    ''' <summary>
    ''' Turns every attribute of every child of the ife root into an upper-cased key
    ''' IFE.ELEMENT.ATTRIBUTE holding the attribute value; for example phone popcall=5 adds
    ''' IFE.PHONE.POPCALL with value 5. For a duplicate key the first value wins and later ones are
    ''' only logged.
    ''' </summary>
    Private Shared Sub loadDefinitionFile(path As String)
        Try
            Dim tmp As String = IO.File.ReadAllText(path)
            Dim key As String = ""

            Dim objs As List(Of XElement) = XDocument.Parse(tmp).Element("ife").Elements.ToList

            For Each obj As XElement In objs
                mySys.log.addlog(String.Format("Loading ife element: {0}", obj.ToString), clsLog.Level.DEBUG, _module)
                For Each attr As XAttribute In obj.Attributes
                    key = String.Format("IFE.{0}.{1}", obj.Name.ToString.ToUpper, attr.Name.ToString.ToUpper)

                    If htmlParams.ContainsKey(key) Then
                        mySys.log.addlog(String.Format("Variable {0} already exists. Skiping...", key), clsLog.Level.DEBUG, _module)
                    Else
                        htmlParams.Add(key, attr.Value)
                    End If
                Next
            Next
        Catch ex As Exception
            mySys.log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            ' Rethrown after logging so that load reports the failure as ERROR text.
            Throw
        End Try
    End Sub

#End Region

#Region "SET"

    ''' <summary>
    ''' Set IFE sign notifiers
    ''' </summary>
    Public Shared Sub setSigns(ByVal seatBelts As Boolean, ByVal noSmoke As Boolean)
        ' Only the two sign flags are set; Enabled and DevicesOff stay Nothing and keep their
        ' stored values, while the attendCall list is rewritten as on every update.
        Dim data As New ProfileSettings

        data.NoSmoke = noSmoke
        data.SeatBelt = seatBelts

        updateData(data)
    End Sub

#End Region

#Region "data.xml"

    ''' <summary>
    ''' The fields have no declared type, so they are Object and can hold Nothing; updateData treats
    ''' Nothing as leave unchanged and any other value as a Boolean written as 1 or 0.
    ''' </summary>
    Private Structure ProfileSettings
        Dim Enabled
        Dim SeatBelt
        Dim NoSmoke
        Dim DevicesOff
    End Structure

    Private Shared Function updateData(Optional ByVal data As ProfileSettings = Nothing) As Boolean
        Try

            Dim path As String = Application.StartupPath + "\www\ife\data.xml"
            ' On first use data.xml is created with an empty root, so the load below finds a root
            ' element.
            If fileExists(path) = False Then IO.File.WriteAllText(path, "<root />")
            Dim xdoc As XDocument = XDocument.Load(path)
            Dim xroot As XElement = xdoc.Element("root")
            Dim xelm As XElement
            'Update IFE.NOSMOKE, IFE.SEATBELT, IFE.ENABLED

            'Values set to nothing are not written.
            If Not IsNothing(data) Then
                If Not IsNothing(data.Enabled) Then XmlResponder.writeDataElement(xroot, "enabled", If(CBool(data.Enabled), "1", "0"))
                If Not IsNothing(data.NoSmoke) Then XmlResponder.writeDataElement(xroot, "noSmoke", If(CBool(data.NoSmoke), "1", "0"))
                If Not IsNothing(data.SeatBelt) Then XmlResponder.writeDataElement(xroot, "seatBelt", If(CBool(data.SeatBelt), "1", "0"))
                If Not IsNothing(data.DevicesOff) Then XmlResponder.writeDataElement(xroot, "devicesOff", If(CBool(data.DevicesOff), "1", "0"))
            End If

            'write SeatCalls
            If IsNothing(xroot.Element("attendCall")) Then xroot.Add(New XElement("attendCall"))
            xelm = xroot.Element("attendCall")

            ' The list is rebuilt from SeatCalls on every call, so after each successful save the
            ' file mirrors memory and a call removed in memory also disappears from the file.
            xelm.RemoveAll()

            'clear and loop through seatcalls
            SyncLock SeatCalls
                For Each kvp As KeyValuePair(Of String, String) In SeatCalls
                    ' Each open call becomes a call element with seat, name and request
                    ' attributes, where name is the passenger from the seat map, or empty when the
                    ' seat has none.
                    xelm.Add(New XElement("call", New XAttribute("seat", kvp.Key), _
                                                   New XAttribute("name", If(mysys.aircraft.seatMap.getseat(kvp.key).paxname, "")), _
                                                   New XAttribute("request", kvp.Value)))
                Next
            End SyncLock

            xdoc.Save(path)
            data = Nothing
            Return True
        Catch ex As Exception
            ' Any failure is logged and returns False, which callers turn into their FAIL or
            ' unable to update answers.
            mySys.log.addlog("Error saving data.xml: " + ex.ToString, clsLog.Level.FATAL, _module)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Toggles one seat's call: a present seat is removed and an absent one is added with the
    ''' request type. ProcessHTTPRequest passes the seat already upper-cased. The function returns
    ''' False only when an exception is thrown, for example for a Nothing seat.
    ''' </summary>
    Private Shared Function updateData(seat As String, request As String) As Boolean
        Try
            SyncLock SeatCalls
                If SeatCalls.ContainsKey(seat.ToUpper) Then
                    SeatCalls.Remove(seat)
                Else
                    SeatCalls.Add(seat, request)
                End If
            End SyncLock

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
