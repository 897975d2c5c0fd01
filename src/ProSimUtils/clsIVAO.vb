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
    Dim temp As String = Application.StartupPath & "\temp"
    Public ClosestStations As Generic.Dictionary(Of String, String())
    Public Info As _INFO
    Public IVAP As clsIVAP
    Private ReadOnly whazzupLock As New Object

    Public Structure _INFO
        Public status As STATUS
        Public message As String
        Public metarPath As String
        Public tafPath As String
        Public whazzupPath As String
        Public WhazzupUrls As ArrayList
        Public Function lblStatus() As String
            Dim returnMessage As String = ""
            returnMessage = returnMessage & message & vbNewLine
            Return returnMessage
        End Function
    End Structure

    Public Sub New()
        MyBase.New()
        ClosestStations = New Generic.Dictionary(Of String, String())
        If config.hx("IVAO.IVAPEnabled") Then IVAP = New clsIVAP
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

    Public Sub loadWhazzupFile()
        Try
            'selecting random whazzup file from url0
            Dim rand As New Random
            Info.whazzupPath = Info.WhazzupUrls(Int(rand.Next(Info.WhazzupUrls.Count)))

            log.addlog("Downloading IVAO WHAZZUP from " & Info.whazzupPath, clsLog.Level.INFO, _name)
            Dim ths As New Threading.Thread(AddressOf thread_loadWhazzupFile)
            ths.IsBackground = True
            ths.Start()
        Catch ex As Exception
            handleException(ex, _name, "loadWhazzupFile")
        End Try
    End Sub

    Public Sub thread_loadWhazzupFile()
        Try
            My.Computer.Network.DownloadFile(Info.whazzupPath, temp & "\ivao.whazzup_", "", "", False, 30000, True)
            System.Threading.Thread.Sleep(100)
            If IO.File.Exists(temp & "\ivao.whazzup_") Then
                SyncLock whazzupLock
                    IO.File.Copy(temp & "\ivao.whazzup_", temp & "\ivao.whazzup.txt", True)
                End SyncLock
                Info.status = STATUS.OK
                If Info.message Is Nothing OrElse Not Info.message.Contains("WHAZZUP OK") Then Info.message = Info.message & vbCrLf & "WHAZZUP OK"
            End If
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            Info.message = "WHAZZUP error"
            Info.status = STATUS.FAIL
            Exit Sub
        End Try
    End Sub

    Private Function getData() As Boolean
        Try
            log.addlog(String.Format("Searching for VID {0} ...", config.hx("IVAO.VID")), clsLog.Level.INFO, _name)
            Dim fileStatusTXT = temp & "\ivao.whazzup.txt"
            Dim lines() As String = IO.File.ReadAllLines(fileStatusTXT)
            Dim students As Boolean = False
            For Each line In lines
                If line.StartsWith("!CLIENTS") Then
                    students = True
                ElseIf students Then
                    If line.StartsWith("!") Then Exit For
                    Dim d() As String = line.Split(":")
                    If d(1) = config.hx("IVAO.VID") And d(3) = "PILOT" Then
                        log.addlog(String.Format("VID {0} found: {1}", config.hx("IVAO.VID"), line), clsLog.Level.DEBUG, _name)
                        ivaoData.callsign = d(0)
                        ivaoData.origin = d(11)
                        ivaoData.destination = d(13)
                        ivaoData.rmk = d(29)
                        ivaoData.route = d(30)
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            log.addlog("Error processing VID: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    Public Sub getStatusFile()
        Try
            If Not IO.Directory.Exists(temp) Then
                IO.Directory.CreateDirectory(temp)
            End If

            log.addlog("Downloading IVAO status.txt...", clsLog.Level.INFO, _name)
            My.Computer.Network.DownloadFile(config.hx("IVAO.StatusAddress"), temp & "\ivao.status.txt", "", "", False, 10000, True)
            'its lines end in CRLF or LF
            Dim lines() As String = IO.File.ReadAllLines(temp & "\ivao.status.txt")
            Info.WhazzupUrls = New ArrayList
            For Each line In lines
                line = line.Trim
                If line.StartsWith("metar") Then
                    Info.metarPath = line.Split("=")(1)
                    Info.status = STATUS.OK
                    Info.message = "STATUS.TXT FOUND"
                    log.addlog("Metar path: " & Info.metarPath, clsLog.Level.VERB, _name)
                End If
                If line.StartsWith("taf") Then
                    Info.tafPath = line.Split("=")(1)
                    log.addlog("Taf path: " & Info.tafPath, clsLog.Level.VERB, _name)
                End If
                If line.StartsWith("url0") Then Info.WhazzupUrls.Add(line.Split("=")(1))
            Next
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            Info.message = "status.txt error"
            Info.status = STATUS.FAIL
            Exit Sub
        End Try
    End Sub

    Public Function ProcessHTTPRequest(request As Uri) As String
        Try
            Dim Handled As String
            Dim c As String = HttpUtility.ParseQueryString(request.Query).Get("command")

            Select Case c
                Case "weather"
                    Dim wxt As String = HttpUtility.ParseQueryString(request.Query).Get("type")
                    Dim wxs As String = HttpUtility.ParseQueryString(request.Query).Get("station")
                    Select Case wxt
                        Case "metar"
                            Return getHTML(Info.metarPath & "?id=" & HttpUtility.UrlEncode(wxs), True)
                        Case "taf"
                            Return getHTML(Info.tafPath & "?id=" & HttpUtility.UrlEncode(wxs), True)
                        Case Else
                            Return "INVALID WEATHER TYPE"
                    End Select
                Case "atis"
                    Dim station As String = HttpUtility.ParseQueryString(request.Query).Get("station")
                    Dim atis As DATIS = multiATIS(station)
                    Select Case atis.result
                        Case DATIS.ATISResult.OK
                            Return atis.message
                        Case DATIS.ATISResult.STATION_NOT_FOUND
                            Return "STATION NOT FOUND"
                        Case Else
                            Return "SERVICE ERROR"
                    End Select
                Case Else
                    Handled = "COMMAND INVALID"
            End Select
            Return Handled
        Catch ex As Exception
            handleException(ex, _name, "Error processing HTTP request")
            Return ""
        End Try
    End Function

    Public Function getRoute(ByVal FlightID As String, Optional ByVal small As Boolean = False) As String
        Try
            Dim routeString As String = ""
            If small = True Then
                routeString = String.Format("{0} {1}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Destination)
            Else
                routeString = String.Format("{0} {1} {2}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Route, mySYS.ACARS.currentFlight.Destination)
            End If

            If prosim.saveRouteToCompanyRoutes(routeString) Then
                Thread.Sleep(5000)
                Select Case prosim.validateRoute()
                    Case 0
                        Return "0" & routeString
                    Case 1
                        'try to submit just origin and destination instead of full route
                        'this is because some route in whazzup are filled even with random waypoints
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
                log.addlog("No flight found for VID " & config.hx("IVAO.VID"), clsLog.Level.WARN, _name)
                Return False
            End If
        Catch ex As Exception
            log.addlog("IVAO getService error: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    'ATIS of an airport: the first of its ATIS, TWR, APP, DEP, GND and DEL stations that has one
    Public Function multiATIS(airport As String) As DATIS
        Dim atisData As New DATIS
        Try
            log.addlog("Looking for ATIS of " & airport & "...", clsLog.Level.DEBUG, _name)
            Dim fileStatusTXT = temp & "\ivao.whazzup.txt"
            If Not fileExists(fileStatusTXT) Then
                log.addlog("ATIS: temp whazzup file not found", clsLog.Level.ERROR, _name)
                atisData.result = DATIS.ATISResult.ERROR
                Return atisData
            End If
            Dim priority() As String = {"ATIS", "TWR", "APP", "DEP", "GND", "DEL"}
            Dim best As Integer = priority.Length
            For Each line In IO.File.ReadAllLines(fileStatusTXT)
                Dim d() As String = line.Split(":")
                If d.Length < 36 Then Continue For
                If d(3) <> "ATC" Or d(35) = "" Or Not d(0).ToUpper.StartsWith(airport.ToUpper & "_") Then Continue For
                Dim p As Integer = Array.IndexOf(priority, d(0).Substring(d(0).LastIndexOf("_") + 1).ToUpper)
                If p < 0 Or p >= best Then Continue For
                best = p
                Dim atis As String = Regex.Replace(d(35).ToUpper, "(\^\W)", vbLf)
                Dim lines() As String = atis.Split(vbLf)
                If lines(0).Contains(d(0).ToUpper) Then
                    For i As Integer = 1 To UBound(lines, 1)
                        lines(i - 1) = lines(i)
                    Next
                    ReDim Preserve lines(UBound(lines, 1) - 1)
                End If
                atisData.message = String.Join(vbLf, lines)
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

    Public Overrides Sub ServiceTask()
        Try
            If Info.status <> STATUS.OK Then getStatusFile()
            Thread.Sleep(2000)
            If Info.status = STATUS.OK Then loadWhazzupFile()
            Thread.Sleep(5000)
            If fs.Info.status = 0 And config.hx("CPDLC.Source") = "IVAO" Then clsVATSIM.getClosestStations(ClosestStations, temp & "\ivao.whazzup.txt", whazzupLock, _name)
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            Exit Sub
        End Try
    End Sub

    Public Class clsIVAP
        Dim _name As String = "IVAO.IVAP"
        Public Info As _INFO
        Dim ivap_pointer As IntPtr      'input box
        Dim ivaptext_pointer As IntPtr  'dialog box
        Dim firstTimeConnected As Boolean = True
        Dim lastDialog As String = ""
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
                If dialog = lastDialog Then Exit Sub
                Dim lineEnds() As Char = {ControlChars.Cr, ControlChars.Lf}
                Dim newLines() As String
                Dim first As Integer = 0
                If dialog.StartsWith(lastDialog) Then
                    newLines = dialog.Substring(lastDialog.Length).Split(lineEnds, StringSplitOptions.RemoveEmptyEntries)
                Else
                    'dialog scrolled: take what follows the last line known
                    newLines = dialog.Split(lineEnds, StringSplitOptions.RemoveEmptyEntries)
                    Dim oldLines() As String = lastDialog.Split(lineEnds, StringSplitOptions.RemoveEmptyEntries)
                    If oldLines.Length > 0 Then first = Array.LastIndexOf(newLines, oldLines(UBound(oldLines))) + 1
                End If
                lastDialog = dialog
                For i As Integer = first To UBound(newLines)
                    Dim line As String = newLines(i).Trim
                    If line = "" Then Continue For
                    log.addlog("IVAP message: " & line, clsLog.Level.DEBUG, _name)
                    Dim msg As New clsMessages.DataLinkMessage With {.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK, .queue = clsMessages.DataLinkQueues.IVAO, .source = clsMessages.DataLinkMessage.messageNetwork.IVAO, .destination = clsMessages.DataLinkMessage.messageNetwork.IVAO, .type = clsMessages.DataLinkMessage.messageType.TELEX, .ProSimMessageID = "aoc.uplink.message", .address = "", .textContent = line}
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
                Return True
            Catch ex As Exception
                log.addlog("SendMessage2IVAP: " & ex.ToString, clsLog.Level.FATAL, _name)
                Return False
            End Try
        End Function

    End Class

End Class
End Namespace
