Option Compare Text
Imports ProSimUtils.ProSimUtilsCore
Imports System.Threading
Imports System.Web
Imports System.Text.RegularExpressions
Namespace ProSimUtils
Public Class clsIVAO
    Inherits ProSimUtilsService

    Dim _name As String = "IVAO"
    Dim enabled As Boolean = CBool(config.hx("General.IVAOEnabled"))
    Public ivaoData As onlineData
    Dim temp As String = IO.Path.Combine(Application.StartupPath, "temp")
    Dim whazzupFile As String = IO.Path.Combine(temp, "ivao.whazzup.txt")
    Dim whazzupLock As New Object
    Dim rand As New Random
    Public ClosestStations As New Generic.Dictionary(Of String, String())
    Public Info As _INFO
    Public IVAP As clsIVAP

    Public Structure _INFO
        Public status As STATUS
        Public message As String
        Public metarPath As String
        Public tafPath As String
        Public whazzupPath As String
        Public WhazzupUrls As ArrayList
        Public Function lblStatus() As String
            Return message & vbNewLine
        End Function
    End Structure

    Public Sub New()
        MyBase.New()
        Info.message = ""
        If CBool(config.hx("IVAO.IVAPEnabled")) Then IVAP = New clsIVAP
        If enabled Then
            Info.status = STATUS.FAIL
            Me.load(_name, 60)
            Me.start()
        End If
    End Sub

    Public Shadows Sub dispose()
        If enabled Then Me.stop()
        MyBase.dispose()
    End Sub

    Public Overrides Sub ServiceTask()
        Try
            If Info.status <> STATUS.OK Then getStatusFile()
            If Info.status = STATUS.OK Then thread_loadWhazzupFile()
            Thread.Sleep(5000)
            If fs.Info.status = STATUS.OK AndAlso CStr(config.hx("CPDLC.Source")) = "IVAO" Then getClosestStations()
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
        End Try
    End Sub

    Public Sub getStatusFile()
        Try
            If Not IO.Directory.Exists(temp) Then IO.Directory.CreateDirectory(temp)
            log.addlog("Downloading IVAO status.txt...", clsLog.Level.INFO, _name)
            Dim statusFile As String = IO.Path.Combine(temp, "ivao.status.txt")
            My.Computer.Network.DownloadFile(CStr(config.hx("IVAO.StatusAddress")), statusFile, "", "", False, 10000, True)
            'ReadAllLines splits on CRLF, LF and CR alike
            Dim urls As New ArrayList
            For Each line As String In IO.File.ReadAllLines(statusFile)
                line = line.Trim
                Dim eq As Integer = line.IndexOf("="c)
                If line.StartsWith(";") OrElse eq < 1 Then Continue For
                Dim key As String = line.Substring(0, eq).Trim.ToLower
                Dim value As String = line.Substring(eq + 1).Trim
                If key.StartsWith("metar") Then
                    Info.metarPath = value
                    log.addlog("Metar path: " & value, clsLog.Level.VERB, _name)
                ElseIf key.StartsWith("taf") Then
                    Info.tafPath = value
                    log.addlog("Taf path: " & value, clsLog.Level.VERB, _name)
                ElseIf key = "url0" Then
                    urls.Add(value)
                End If
            Next
            Info.WhazzupUrls = urls
            If urls.Count = 0 Then
                log.addlog("No whazzup url (url0) in status.txt", clsLog.Level.ERROR, _name)
                Info.message = "status.txt: no whazzup url"
                Info.status = STATUS.FAIL
            Else
                Info.message = "STATUS.TXT FOUND"
                Info.status = STATUS.OK
            End If
        Catch ex As Exception
            If TypeOf ex Is Net.WebException OrElse TypeOf ex.InnerException Is IO.IOException Then
                log.addlog(If(ex.InnerException, ex).Message, clsLog.Level.ERROR, _name)
            Else
                log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            End If
            Info.message = "status.txt error"
            Info.status = STATUS.FAIL
        End Try
    End Sub

    Public Sub loadWhazzupFile()
        Dim ths As New Thread(AddressOf thread_loadWhazzupFile)
        ths.IsBackground = True
        ths.Start()
    End Sub

    Private Sub thread_loadWhazzupFile()
        SyncLock whazzupLock
            Try
                If IsNothing(Info.WhazzupUrls) OrElse Info.WhazzupUrls.Count = 0 Then
                    log.addlog("Cannot download WHAZZUP: no url from status.txt", clsLog.Level.WARN, _name)
                    Exit Sub
                End If
                'selecting random whazzup file from url0
                Info.whazzupPath = CStr(Info.WhazzupUrls(rand.Next(Info.WhazzupUrls.Count)))
                log.addlog("Downloading IVAO WHAZZUP from " & Info.whazzupPath, clsLog.Level.INFO, _name)
                My.Computer.Network.DownloadFile(Info.whazzupPath, whazzupFile & "_", "", "", False, 30000, True)
                IO.File.Copy(whazzupFile & "_", whazzupFile, True)
                Info.status = STATUS.OK
                If Not If(Info.message, "").Contains("WHAZZUP OK") Then Info.message = If(Info.message, "") & vbCrLf & "WHAZZUP OK"
            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
                Info.message = "WHAZZUP error"
                Info.status = STATUS.FAIL
            End Try
        End SyncLock
    End Sub

    Public Function getClosestStations() As Boolean
        Try
            If Not fileExists(whazzupFile) Then
                log.addlog("getClosestStations: temp whazzup file not found", clsLog.Level.ERROR, _name)
                Return False
            End If
            Dim inv As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
            Dim lat As Double = CDbl(fs.Airdata.lat), lon As Double = CDbl(fs.Airdata.lon)
            Dim rDistance As New Generic.Dictionary(Of String, Integer) From {{"DEL", 10}, {"GND", 10}, {"TWR", 20}, {"APP", 200}, {"DEP", 200}, {"CTR", 500}}
            Dim found As New Generic.Dictionary(Of String, String()) From {{"UNICOM", {"122.800"}}}
            Dim lines() As String = IO.File.ReadAllLines(whazzupFile)
            For Each line In lines
                Dim m As Match = Regex.Match(line, "^[A-Z]{2,4}_(\w+_)?(DEL|GND|TWR|APP|DEP|CTR):")
                If Not m.Success Then Continue For
                Dim atc() As String = line.Split(":"c)
                Dim aLat, aLon As Double
                If atc.Length < 7 OrElse atc(3) <> "ATC" OrElse Not Double.TryParse(atc(5), System.Globalization.NumberStyles.Float, inv, aLat) OrElse Not Double.TryParse(atc(6), System.Globalization.NumberStyles.Float, inv, aLon) Then Continue For
                Dim dist As Double = Acars.AviationFormulas.GreatCircleDistance(aLat, aLon, lat, lon, Acars.AviationFormulas.DistanceUnit.NauticalMiles)
                log.addlog(String.Format("ONLINE STATION: {0} | {1}|{2} => {3}", atc(0), atc(5), atc(6), dist), clsLog.Level.DEBUG, _name)
                If dist < rDistance(m.Groups(2).Value.ToUpper) Then found(atc(0).ToUpper.Replace("_", ".")) = {atc(4)}
            Next
            ClosestStations = found
            log.addlog(String.Format("Found {0} closest station out of {1} whazzup lines", found.Count - 1, lines.Count), clsLog.Level.DEBUG, _name)
            Return True
        Catch ex As Exception
            log.addlog("getClosestStations: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    Private Function getData() As Boolean
        Try
            Dim vid As String = CStr(config.hx("IVAO.VID")).Trim
            log.addlog(String.Format("Searching for VID {0} ...", vid), clsLog.Level.INFO, _name)
            If vid = "" OrElse Not fileExists(whazzupFile) Then Return False
            For Each line In IO.File.ReadAllLines(whazzupFile)
                Dim d() As String = line.Split(":"c)
                If d.Length > 30 AndAlso d(1) = vid AndAlso d(3) = "PILOT" Then
                    log.addlog(String.Format("VID {0} found: {1}", vid, line), clsLog.Level.DEBUG, _name)
                    ivaoData.callsign = d(0)
                    ivaoData.origin = d(11)
                    ivaoData.destination = d(13)
                    ivaoData.rmk = d(29)
                    ivaoData.route = d(30)
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            log.addlog("Error processing VID: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    Public Function getService(ByRef currentFlight As clsACARS.clsACARSFlight) As Boolean
        Try
            If getData() Then
                currentFlight.STD = Now.ToString("HHmm")
                currentFlight.DAY = Now.ToString("dd")
                currentFlight.FlightNumber = ivaoData.callsign
                currentFlight.Origin = ivaoData.origin
                currentFlight.Destination = ivaoData.destination
                currentFlight.Route = ivaoData.route
                Return True
            Else
                log.addlog("No flight found for VID " & CStr(config.hx("IVAO.VID")), clsLog.Level.WARN, _name)
                Return False
            End If
        Catch ex As Exception
            log.addlog("IVAO getService error: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    Public Function getRoute(ByVal FlightID As String, Optional ByVal small As Boolean = False) As String
        Try
            Dim routeString As String
            If small Then
                routeString = String.Format("{0} {1}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Destination)
            Else
                routeString = String.Format("{0} {1} {2}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Route, mySYS.ACARS.currentFlight.Destination)
            End If

            If prosim.saveRouteToCompanyRoutes(routeString) Then
                Thread.Sleep(5000)
                'validateRoute: 0 valid, 1 invalid waypoints, 2 not found, 99 error
                Select Case prosim.validateRoute()
                    Case 0
                        Return "0" & routeString
                    Case 1
                        'whazzup routes may hold random waypoints: retry with origin and destination only
                        log.addlog("Invalid waypoints found. Reloading just Origin and Destination", clsLog.Level.WARN, _name)
                        If Not small Then Return getRoute(FlightID, True)
                    Case 2
                        log.addlog("Route not found", clsLog.Level.WARN, _name)
                        Return "2ROUTE NOT FOUND"
                End Select
            End If
            log.addlog("OPERATIONS SERVER ERROR", clsLog.Level.ERROR, _name)
            Return "OPERATIONS SERVER ERROR"
        Catch ex As Exception
            log.addlog("GetRoute: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return ""
        End Try
    End Function

    ''' <summary>ATIS of an airport from the whazzup: the first of its ATIS, TWR, APP, DEP, GND, DEL stations that has one</summary>
    Public Function multiATIS(airport As String) As DATIS
        Dim atisData As New DATIS
        Try
            log.addlog("Looking for ATIS of " & airport & "...", clsLog.Level.DEBUG, _name)
            If Not fileExists(whazzupFile) Then
                log.addlog("ATIS: temp whazzup file not found", clsLog.Level.ERROR, _name)
                atisData.result = DATIS.ATISResult.ERROR
                Return atisData
            End If
            Dim priority() As String = {"ATIS", "TWR", "APP", "DEP", "GND", "DEL"}
            Dim best As Integer = priority.Length
            For Each line In IO.File.ReadAllLines(whazzupFile)
                Dim d() As String = line.Split(":"c)
                If d.Length < 36 OrElse d(3) <> "ATC" OrElse d(35).Trim = "" Then Continue For
                If Not d(0).ToUpper.StartsWith(airport.ToUpper & "_") Then Continue For
                Dim p As Integer = Array.IndexOf(priority, d(0).Substring(d(0).LastIndexOf("_"c) + 1).ToUpper)
                If p < 0 OrElse p >= best Then Continue For
                best = p
                'lines are separated by ^ and one sign; the first line names the station
                Dim lines As List(Of String) = Regex.Replace(d(35).ToUpper, "\^\W", vbLf).Split(ControlChars.Lf).ToList
                If lines.Count > 1 AndAlso lines(0).Contains(d(0).ToUpper) Then lines.RemoveAt(0)
                atisData.message = String.Join(vbLf, lines).Trim
            Next
            If best < priority.Length Then
                log.addlog("ATIS: " & atisData.message, clsLog.Level.DEBUG, _name)
                atisData.result = DATIS.ATISResult.OK
            Else
                log.addlog("STATION NOT FOUND", clsLog.Level.WARN, _name)
                atisData.result = DATIS.ATISResult.STATION_NOT_FOUND
            End If
        Catch ex As Exception
            log.addlog("Error getting ATIS: " & ex.ToString, clsLog.Level.FATAL, _name)
            atisData.result = DATIS.ATISResult.ERROR
        End Try
        Return atisData
    End Function

    Public Function ProcessHTTPRequest(request As Uri) As String
        Try
            Dim query As Specialized.NameValueCollection = HttpUtility.ParseQueryString(request.Query)
            Select Case query.Get("command")
                Case "weather"
                    Dim wxs As String = HttpUtility.UrlEncode(query.Get("station"))
                    Select Case query.Get("type")
                        Case "metar"
                            Return getHTML(Info.metarPath & "?id=" & wxs, True)
                        Case "taf"
                            Return getHTML(Info.tafPath & "?id=" & wxs, True)
                        Case Else
                            Return "INVALID WEATHER TYPE"
                    End Select
                Case "atis"
                    Dim atis As DATIS = multiATIS(query.Get("station"))
                    Select Case atis.result
                        Case DATIS.ATISResult.OK
                            Return atis.message
                        Case DATIS.ATISResult.STATION_NOT_FOUND
                            Return "STATION NOT FOUND"
                        Case Else
                            Return "SERVICE ERROR"
                    End Select
                Case Else
                    Return "COMMAND INVALID"
            End Select
        Catch ex As Exception
            handleException(ex, _name, "Error processing HTTP request")
            Return ""
        End Try
    End Function

    Public Class clsIVAP
        Dim _name As String = "IVAO.IVAP"
        Public Info As _INFO
        Dim ivap_pointer As IntPtr      'input box
        Dim ivaptext_pointer As IntPtr  'dialog box
        Dim firstTimeConnected As Boolean = True
        Dim lastDialog As String = ""
        Dim sentMessages As New List(Of String)
        Const WM_SETTEXT As Integer = &HC, WM_GETTEXT As Integer = &HD, WM_GETTEXTLENGTH As Integer = &HE, WM_CHAR As Integer = &H102

        Delegate Function EnumWindowProcess(handle As IntPtr, parameter As IntPtr) As Boolean
        Private Declare Auto Function EnumWindows Lib "user32.dll" (lpEnumFunc As EnumWindowProcess, lParam As IntPtr) As Boolean
        Private Declare Auto Function EnumChildWindows Lib "user32.dll" (hWndParent As IntPtr, lpEnumFunc As EnumWindowProcess, lParam As IntPtr) As Boolean
        Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
        Private Declare Auto Function GetClassName Lib "user32.dll" (hWnd As IntPtr, lpClassName As System.Text.StringBuilder, nMaxCount As Integer) As Integer
        Private Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As String) As Integer
        Private Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As System.Text.StringBuilder) As Integer
        Private Declare Auto Function SendMessage Lib "user32.dll" (hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As IntPtr) As Integer

        Public Structure _INFO
            Public status As Integer
            Public version As String
            Public message As String
            Public Function lblStatus() As String
                Return message
            End Function
        End Structure

        Public Sub New()
            log.addlog("Loading IVAP client module", clsLog.Level.INFO, _name)
            Info.status = 2
            Info.message = "DISCONNECTED"
        End Sub

        Private Function getText(hWnd As IntPtr) As String
            Dim sb As New System.Text.StringBuilder(SendMessage(hWnd, WM_GETTEXTLENGTH, 0, IntPtr.Zero) + 1)
            SendMessage(hWnd, WM_GETTEXT, sb.Capacity, sb)
            Return sb.ToString
        End Function

        Private Function getClassName(hWnd As IntPtr) As String
            Dim sb As New System.Text.StringBuilder(256)
            GetClassName(hWnd, sb, sb.Capacity)
            Return sb.ToString
        End Function

        'all windows of the process, top-level and children
        Private Function getWindows(pid As Integer) As List(Of IntPtr)
            Dim tops As New List(Of IntPtr)
            EnumWindows(Function(h As IntPtr, l As IntPtr) As Boolean
                            Dim p As Integer
                            GetWindowThreadProcessId(h, p)
                            If p = pid Then tops.Add(h)
                            Return True
                        End Function, IntPtr.Zero)
            Dim all As New List(Of IntPtr)(tops)
            For Each t As IntPtr In tops
                EnumChildWindows(t, Function(h As IntPtr, l As IntPtr) As Boolean
                                        all.Add(h)
                                        Return True
                                    End Function, IntPtr.Zero)
            Next
            Return all
        End Function

        Public Sub GetIVAPHandles()
            'SEARCH FOR PROCESS
            Dim proc As Process = Nothing
            For Each p As Process In Process.GetProcesses
                If p.ProcessName.ToLower.Contains("ivap") Then
                    proc = p
                    Exit For
                End If
            Next
            If IsNothing(proc) Then
                If Info.message <> "IVAP NOT FOUND" Then log.addlog("IVAP not running!", clsLog.Level.ERROR, _name)
                Info.status = 2
                Info.message = "IVAP NOT FOUND"
                ivap_pointer = IntPtr.Zero
                ivaptext_pointer = IntPtr.Zero
                firstTimeConnected = True
                Exit Sub
            End If

            'SEARCH FOR INPUT AND DIALOG CONTROLS
            Dim input As IntPtr = IntPtr.Zero, dialog As IntPtr = IntPtr.Zero
            For Each w As IntPtr In getWindows(proc.Id)
                Dim cls As String = getClassName(w).ToLower
                If input.Equals(IntPtr.Zero) AndAlso cls = "edit" Then input = w
                If dialog.Equals(IntPtr.Zero) AndAlso cls.StartsWith("richedit") Then dialog = w
            Next
            If ivap_pointer.Equals(IntPtr.Zero) AndAlso Not input.Equals(IntPtr.Zero) Then
                Info.version = If(proc.MainWindowHandle.Equals(IntPtr.Zero), proc.ProcessName, getText(proc.MainWindowHandle))
                log.addlog("IVAP FOUND: " & Info.version, clsLog.Level.INFO, _name)
            End If
            ivap_pointer = input
            ivaptext_pointer = dialog
            If input.Equals(IntPtr.Zero) Then
                Info.status = 2
                Info.message = "IVAP Found" & vbNewLine & "TB Control not found!"
            ElseIf dialog.Equals(IntPtr.Zero) Then
                Info.status = 1
                Info.message = "IVAP Found" & vbNewLine & "Dialog not found!"
            Else
                Info.status = 0
                Info.message = "IVAP Found"
            End If
        End Sub

        'uplinks the lines added to the IVAP dialog since the last call
        Public Sub GetIVAPNewMessages()
            Try
                If ivaptext_pointer.Equals(IntPtr.Zero) Then Exit Sub
                Dim dialog As String = getText(ivaptext_pointer)
                If firstTimeConnected Then
                    firstTimeConnected = False
                    lastDialog = dialog
                    Exit Sub
                End If
                If String.Equals(dialog, lastDialog, StringComparison.Ordinal) Then Exit Sub
                Dim newLines() As String
                If dialog.StartsWith(lastDialog, StringComparison.Ordinal) Then
                    newLines = dialog.Substring(lastDialog.Length).Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Else
                    'dialog scrolled: take what follows the last line known
                    Dim oldLines() As String = lastDialog.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    newLines = dialog.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    If oldLines.Length > 0 Then
                        Dim last As Integer = Array.LastIndexOf(newLines, oldLines(oldLines.Length - 1))
                        If last >= 0 Then newLines = newLines.Skip(last + 1).ToArray
                    End If
                End If
                lastDialog = dialog
                For Each line As String In newLines
                    line = line.Trim
                    If line = "" Then Continue For
                    Dim text As String = line.ToUpper
                    Dim own As String
                    SyncLock sentMessages
                        own = sentMessages.FirstOrDefault(Function(s) text.Contains(s.ToUpper))
                        If Not IsNothing(own) Then sentMessages.Remove(own)
                    End SyncLock
                    If Not IsNothing(own) Then Continue For
                    log.addlog("IVAP message: " & line, clsLog.Level.DEBUG, _name)
                    Dim msg As New clsMessages.DataLinkMessage With {.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK, .queue = clsMessages.DataLinkQueues.IVAO, .source = clsMessages.DataLinkMessage.messageNetwork.IVAO, .destination = clsMessages.DataLinkMessage.messageNetwork.IVAO, .type = clsMessages.DataLinkMessage.messageType.TELEX, .ProSimMessageID = "aoc.uplink.message", .address = "", .textContent = line}
                    Dim m As Match = Regex.Match(line, "^(?:\[?\d{1,2}:\d{2}(?::\d{2})?\]?\s*)?([A-Z0-9_\-]{2,12})\s*[:>]\s*(.+)$", RegexOptions.IgnoreCase)
                    If m.Success Then
                        msg.address = m.Groups(1).Value.ToUpper
                        msg.textContent = m.Groups(2).Value
                    End If
                    msg.rawContent = msg.toTELEXMessage
                    mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, msg)
                Next
            Catch ex As Exception
                log.addlog("GetIVAPNewMessages: " & ex.ToString, clsLog.Level.FATAL, _name)
            End Try
        End Sub

        Public Function SendMessage2IVAP(msg As String) As Boolean
            If Info.status = 2 OrElse ivap_pointer.Equals(IntPtr.Zero) Then
                log.addlog("Cannot send message '" & msg & "' to IVAP: IVAP NOT RUNNING", clsLog.Level.WARN, _name)
                Return False
            End If
            Try
                SendMessage(ivap_pointer, WM_SETTEXT, 0, msg)
                Thread.Sleep(100)
                SendMessage(ivap_pointer, WM_CHAR, 13, IntPtr.Zero)
                SyncLock sentMessages
                    sentMessages.Add(msg)
                    If sentMessages.Count > 20 Then sentMessages.RemoveAt(0)
                End SyncLock
                Return True
            Catch ex As Exception
                log.addlog("SendMessage2IVAP: " & ex.ToString, clsLog.Level.FATAL, _name)
                Return False
            End Try
        End Function

    End Class

End Class
End Namespace
