' Connects the program to the VATSIM network. A background service downloads the network status
' file to learn the METAR address and the data-feed addresses. It then keeps pulling one of those
' feeds into a temp folder, where other methods look up the user's flight by CID, a station's
' ATIS, or nearby ATC stations. Each service cycle runs in a fixed order: the status file if
' needed, the feed download on its own thread, then the nearby-station scan, with a lock shared
' between the feed copy and the scan's read. Two nested classes talk to a pilot client: one reads
' and types into a desktop client's windows through user32 calls, the other exchanges
' pipe-delimited text with a plugin through the app server's events. Option Compare Text makes
' string =, Like and Select Case case-insensitive in this file, while String.StartsWith and Regex
' stay case-sensitive.
Option Compare Text
Imports System.Net
Imports ProSimUtils.ProSimUtilsCore
Imports System.Threading
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Namespace ProSimUtils
''' <summary>
''' Holds all VATSIM state. Its ServiceTask override does the periodic downloads, while the public
''' lookup methods read the files that task leaves in the temp folder. Until a feed has been
''' downloaded, those lookups fail and return False, empty or error values through their catch
''' blocks.
''' </summary>
Public Class clsVATSIM
    Inherits ProSimUtilsService

    Dim _name As String = "VATSIM"
    ''' <summary>
    ''' Read once when the instance is built. When False, the constructor skips load, the nested
    ''' client helpers and start().
    ''' </summary>
    Dim enabled As Boolean = CBool(config.valueOf("General.VATSIMEnabled"))
    Public vatsimData As onlineData
    ''' <summary>
    ''' Folder for vatsim.status.txt, the raw feed download vatsim.whazzup_ and its published copy
    ''' vatsim.whazzup.txt. getStatusFile creates it if it is missing.
    ''' </summary>
    Dim temp As String = Application.StartupPath & "\temp"
    ''' <summary>
    ''' Nearby ATC stations, rebuilt by getClosestStations and keyed by callsign with underscores
    ''' turned into dots (EGLL_TWR becomes EGLL.TWR). After each scan UNICOM is the first entry.
    ''' Each value holds the frequency as a one-element array.
    ''' </summary>
    Public ClosestStations As Generic.Dictionary(Of String, String())
    WithEvents tmr As New System.Windows.Forms.Timer
    Public Info As _INFO
    Public VATClient As clsVatsimClient
    Public vPilot As clsvPilot
    ''' <summary>
    ''' Taken both when the download thread copies over vatsim.whazzup.txt and when
    ''' getClosestStations reads it, so the scan does not read the file mid-copy.
    ''' </summary>
    Private ReadOnly whazzupLock As New Object

    ''' <summary>
    ''' Rebuilds ClosestStations from the feed file. A line is kept when it looks like an ATC
    ''' callsign, its type field is ATC, and its great-circle distance in nautical miles from the
    ''' aircraft is below the radius for its facility suffix. Returns True after a full scan and
    ''' False if the file is missing or anything throws. A duplicate callsign makes Add throw, which
    ''' leaves the dictionary partly filled and the result False.
    ''' </summary>
    Friend Shared Function getClosestStations(ClosestStations As Generic.Dictionary(Of String, String()), fileStatusTXT As String, whazzupLock As Object, _name As String) As Boolean
        Try
            ' Coordinates in the feed use a dot. Swapping it for the current culture's decimal
            ' separator lets them convert to numbers under a culture whose separator is a comma.
            Dim comma As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            ClosestStations.Clear()
            ' UNICOM is added first, which is why the summary log below subtracts one to count
            ' only real stations.
            ClosestStations.Add("UNICOM", {122.8})

            ' Search radius in nautical miles for each facility suffix the regex can capture.
            ' Every suffix the pattern accepts has an entry, so the lookup below cannot miss.
            Dim rDistance As New Generic.Dictionary(Of String, Integer)
            rDistance.Add("DEL", 10)
            rDistance.Add("GND", 10)
            rDistance.Add("TWR", 20)
            rDistance.Add("APP", 200)
            rDistance.Add("DEP", 200)
            rDistance.Add("CTR", 500)

            ' Matches a 2-4 capital-letter prefix, an optional middle segment and a facility
            ' suffix at the start of the line, such as EGLL_TWR or EGLL_N_APP. The matched text,
            ' not the whole callsign field, becomes the dictionary key.
            Dim sExpr As String = "^([A-Z]{2,4})_(\w+_)?(DEL|GND|TWR|APP|DEP|CTR)"
            If fileExists(fileStatusTXT) Then
                Dim lines() As String
                SyncLock whazzupLock
                    lines = IO.File.ReadAllLines(fileStatusTXT)
                End SyncLock
                For Each line In lines
                    Dim m As Match = Regex.Match(line, sExpr, RegexOptions.Singleline)
                    If m.Success Then
                        ' Colon-separated fields as used here: 0 callsign, 3 client type, 4
                        ' frequency, 5 latitude, 6 longitude.
                        Dim atc() As String = line.Split(":")
                        ' Drops non-ATC clients whose callsign happens to match the pattern. The
                        ' comparison ignores case because of Option Compare Text.
                        If atc(3) = "ATC" Then
                            ' Debug trace of each candidate with both positions and the distance.
                            ' The distance is computed again for the test below.
                            Dim clstr As String = atc(0) & " | " & atc(5).Replace(".", comma) & "|" & atc(6).Replace(".", comma) & "|" & fs.Airdata.lat & "|" & fs.Airdata.lon & " => " & Acars.AviationFormulas.GreatCircleDistance(atc(5).Replace(".", comma), atc(6).Replace(".", comma), fs.Airdata.lat.Replace(".", comma), fs.Airdata.lon.Replace(".", comma), Acars.AviationFormulas.DistanceUnit.NauticalMiles)
                            log.addlog("ONLINE STATION: " & clstr, clsLog.Level.DEBUG, _name)
                            ' Example: a TWR 15 nm away passes its 20 nm limit, while a GND 15 nm
                            ' away fails its 10 nm limit.
                            If Acars.AviationFormulas.GreatCircleDistance(atc(5).Replace(".", comma), atc(6).Replace(".", comma), fs.Airdata.lat.Replace(".", comma), fs.Airdata.lon.Replace(".", comma), Acars.AviationFormulas.DistanceUnit.NauticalMiles) < rDistance(m.Groups(3).Value) Then
                                ClosestStations.Add(m.Groups(0).Value.Replace("_", "."), {atc(4)})
                            End If
                        End If
                    End If
                Next
                ' lines.Count counts every line in the file, headers and pilots included, not only
                ' online stations.
                log.addlog(String.Format("Found {0} closest station out of {1} online stations", ClosestStations.Count - 1, lines.Count), clsLog.Level.DEBUG, _name)
                Return True
            Else
                log.addlog("getClosestStations: temp whazzup file not found", clsLog.Level.FATAL, _name)
                Return False
            End If
        Catch ex As Exception
            log.addlog("getClosestStations: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Status snapshot for the outer service. status becomes OK when the status file or a feed
    ''' download succeeds and FAIL on their errors. message accumulates text such as WHAZZUP OK.
    ''' </summary>
    Public Structure _INFO
        Public status As STATUS
        Public message As String
        Public metarPath As String
        Public whazzupPath As String
        Public WhazzupUrls As ArrayList
        Public Function lblStatus() As String
            Dim returnMessage As String = ""
            returnMessage = returnMessage & message & vbNewLine
            Return returnMessage
        End Function
    End Structure

    ''' <summary>
    ''' Sets status to FAIL so the first ServiceTask fetches the status file, then registers the
    ''' service through load with 60. It creates at most one client helper: clsvPilot when the
    ''' plugin option is on, otherwise clsVatsimClient only when the client option is on.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If enabled Then
            Info.status = STATUS.FAIL
            Me.load(_name, 60)
            If CBool(config.valueOf("VATSIM.vPilotPlugin")) Then
                vPilot = New clsvPilot
            Else
                If CBool(config.valueOf("VATSIM.ClientEnabled")) Then
                    VATClient = New clsVatsimClient
                End If
            End If
            ' Created before start() so ServiceTask and getClosestStations have a dictionary to
            ' clear.
            ClosestStations = New Generic.Dictionary(Of String, String())
            Me.start()
        Else
            MyBase.Finalize()
        End If
    End Sub

    ''' <summary>
    ''' Picks one feed URL from the status file at random and downloads it on a background thread,
    ''' so the caller is not held for the download's 30 s timeout. If WhazzupUrls is still Nothing
    ''' or empty, the indexing throws and handleException takes it, leaving the previous feed file
    ''' in place.
    ''' </summary>
    Public Sub loadWhazzupFile()
        Try
            'selecting random whazzup file from url0
            Dim rand As New Random
            ' rand.Next(n) returns 0 to n-1, so with three URLs the index is 0, 1 or 2.
            Info.whazzupPath = Info.WhazzupUrls(Int(rand.Next(Info.WhazzupUrls.Count)))

            log.addlog("Downloading VATSIM WHAZZUP from " & Info.whazzupPath, clsLog.Level.INFO, _name)
            Dim ths As New Threading.Thread(AddressOf thread_loadWhazzupFile)
            ' A background thread does not keep the process alive on exit if the download hangs.
            ths.IsBackground = True
            ths.Start()
        Catch ex As Exception
            handleException(ex, _name, "loadWhazzupFile")
        End Try
    End Sub

    ''' <summary>
    ''' Downloads to a scratch name first, then copies it over vatsim.whazzup.txt under the lock.
    ''' getClosestStations reads under the same lock, so it sees either the old file or the new one
    ''' in full. Errors set FAIL, which makes the next ServiceTask fetch the status file again.
    ''' </summary>
    Public Sub thread_loadWhazzupFile()
        Try
            ' Arguments: no credentials, no progress UI, a 30000 ms timeout, and overwrite of an
            ' existing file.
            My.Computer.Network.DownloadFile(Info.whazzupPath, temp & "\vatsim.whazzup_", "", "", False, 30000, True)
            System.Threading.Thread.Sleep(100)
            If IO.File.Exists(temp & "\vatsim.whazzup_") Then
                SyncLock whazzupLock
                    IO.File.Copy(temp & "\vatsim.whazzup_", temp & "\vatsim.whazzup.txt", True)
                End SyncLock
                Info.status = STATUS.OK
                ' Appends WHAZZUP OK only once, so repeated cycles do not grow the message. A
                ' Nothing message yields a leading line break.
                If Info.message Is Nothing OrElse Not Info.message.Contains("WHAZZUP OK") Then Info.message = Info.message & vbCrLf & "WHAZZUP OK"
            End If
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            Info.message = "WHAZZUP error"
            Info.status = STATUS.FAIL
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the configured CID among the client and prefile sections of the published feed and
    ''' copies callsign, origin, destination and route into vatsimData. A !PREFILE header right
    ''' after !CLIENTS keeps the scan going, because it is tested before the generic header check;
    ''' any other ! header ends the scan. Returns False when nothing matches, when the file is
    ''' missing, or when a line has too few fields, since the index error is caught.
    ''' </summary>
    Private Function getData() As Boolean
        Try
            log.addlog(String.Format("Searching for CID {0} ...", config.valueOf("VATSIM.CID")), clsLog.Level.INFO, _name)
            Dim fileStatusTXT = temp & "\vatsim.whazzup.txt"
            Dim lines() As String = IO.File.ReadAllLines(fileStatusTXT)
            Dim students As Boolean = False
            For Each line In lines
                If line.StartsWith("!CLIENTS") Or line.StartsWith("!PREFILE") Then
                    students = True
                ElseIf students Then
                    If line.StartsWith("!") Then Exit For
                    Dim d() As String = line.Split(":")
                    ' Field 1 is the CID and field 3 the client type, and both comparisons ignore
                    ' case. Fields 11, 13 and 30 are read only for the matching line.
                    If d(1) = config.valueOf("VATSIM.CID") And d(3) = "PILOT" Then
                        log.addlog(String.Format("VID {0} found: {1}", config.valueOf("VATSIM.CID"), line), clsLog.Level.DEBUG, _name)
                        vatsimData.callsign = d(0)
                        vatsimData.origin = d(11)
                        vatsimData.destination = d(13)
                        vatsimData.route = d(30)
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            log.addlog("Error processing CID: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads the network status file and extracts the METAR address and every url0 feed
    ''' address. ServiceTask runs it whenever status is not OK. Status becomes OK only when a metar
    ''' line is present, so a file without one is fetched again on the next cycle.
    ''' </summary>
    Public Sub getStatusFile()
        Try
            If Not IO.Directory.Exists(temp) Then
                IO.Directory.CreateDirectory(temp)
            End If

            log.addlog("Downloading VATSIM status.txt...", clsLog.Level.INFO, _name)
            ' 10000 ms timeout. Overwrites the previous copy.
            My.Computer.Network.DownloadFile(config.valueOf("VATSIM.StatusAddress"), temp & "\vatsim.status.txt", "", "", False, 10000, True)
            Dim mySR As New IO.StreamReader(temp & "\vatsim.status.txt")
            Dim content As String = mySR.ReadToEnd()
            mySR.Close()
            Dim lines() As String = content.Split(vbNewLine)
            ' Strips CR, LF and spaces left around each piece by the split, so StartsWith and the
            ' value after = see clean text.
            Dim trimC() As Char = {Chr(13), Chr(10), Chr(13), Chr(32)}
            ' Rebuilt on every fetch, so feed URLs from an earlier status file are not kept.
            Info.WhazzupUrls = New ArrayList
            For Each line In lines
                line = line.Trim(trimC)
                If line.StartsWith("metar") Then
                    ' Takes the text between the first and second =, so metar=X gives X. A value
                    ' that itself contains = is cut at that point.
                    Info.metarPath = line.Split("=")(1)
                    Info.status = STATUS.OK
                    Info.message = "STATUS.TXT FOUND"
                    log.addlog("Metar path: " & Info.metarPath, clsLog.Level.VERB, _name)
                End If
                ' Each url0 line adds one candidate feed for loadWhazzupFile to choose from.
                If line.StartsWith("url0") Then Info.WhazzupUrls.Add(line.Split("=")(1))
            Next
        Catch ex As Exception
            ' An inner IOException, or a direct WebException, is logged at ERROR with its message
            ' only. Anything else is logged in full as FATAL. Every path then sets FAIL so the
            ' next ServiceTask retries.
            If Not IsNothing(ex.InnerException) Then
                If ex.InnerException.GetType = GetType(IO.IOException) Then
                    log.addlog(ex.InnerException.Message, clsLog.Level.ERROR, _name)
                Else
                    log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
                End If
            Else
                ' Matches the exact type, so a subclass of WebException goes to Case Else.
                Select Case ex.GetType
                    Case GetType(System.Net.WebException)
                        log.addlog(ex.Message, clsLog.Level.ERROR, _name)
                    Case Else
                        log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
                End Select
            End If
            Info.message = "status.txt error"
            Info.status = STATUS.FAIL
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Answers local HTTP queries. command=weather&amp;type=metar&amp;station=X passes the METAR
    ''' address with the station as id to getHTML. command=atis&amp;station=X returns the ATIS text,
    ''' STATION NOT FOUND or SERVICE ERROR. Any other command gives COMMAND INVALID, and an
    ''' exception gives an empty string.
    ''' </summary>
    Public Function ProcessHTTPRequest(request As Uri) As String
        Try
            Dim Handled As String
            Dim c As String = HttpUtility.ParseQueryString(request.Query).Get("command")

            ' Select Case on strings follows Option Compare Text, so WEATHER and weather both
            ' match.
            Select Case c
                Case "weather"
                    Dim wxt As String = HttpUtility.ParseQueryString(request.Query).Get("type")
                    Dim wxs As String = HttpUtility.ParseQueryString(request.Query).Get("station")
                    Select Case wxt
                        Case "metar"
                            Return getHTML(Info.metarPath & "?id=" & HttpUtility.UrlEncode(wxs), True)
                        Case Else
                            Return "INVALID WEATHER TYPE"
                    End Select
                Case "atis"
                    Dim station As String = HttpUtility.ParseQueryString(request.Query).Get("station")
                    Dim atis As DATIS = getATIS(station)
                    If atis.result = DATIS.ATISResult.OK Then Return atis.message
                    ' A missing station parameter throws inside getATIS, which reports ERROR, so
                    ' the caller gets SERVICE ERROR.
                    Return If(atis.result = DATIS.ATISResult.STATION_NOT_FOUND, "STATION NOT FOUND", "SERVICE ERROR")
                Case Else
                    Handled = "COMMAND INVALID"
            End Select
            Return Handled
        Catch ex As Exception
            handleException(ex, _name, "Error processing HTTP request")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Saves the current ACARS flight's route into the company routes, waits, then has prosim
    ''' validate it. The first character of the result is the validation code: origin AAAA, route R
    ''' and destination BBBB give 0AAAA R BBBB when valid. Code 1 retries once with only origin and
    ''' destination. If that retry also returns 1, the save fails, or the code is something else,
    ''' the result is OPERATIONS SERVER ERROR.
    ''' </summary>
    Public Function getRoute(ByVal FlightID As String, Optional ByVal small As Boolean = False) As String
        Try
            Dim routeString As String = ""
            If small = True Then
                routeString = String.Format("{0} {1}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Destination)
            Else
                routeString = String.Format("{0} {1} {2}", mySYS.ACARS.currentFlight.Origin, mySYS.ACARS.currentFlight.Route, mySYS.ACARS.currentFlight.Destination)
            End If

            If prosim.saveRouteToCompanyRoutes(routeString) Then
                ' Fixed 5 s pause between saving and validating, which blocks the calling thread.
                Thread.Sleep(5000)
                Select Case prosim.validateRoute()
                    Case 0
                        Return "0" & routeString
                    Case 1
                        'try to submit just origin and destination instead of full route
                        'this is because some route in whazzup are filled even with random waypoints
                        log.addlog("Invalid waypoints found. Reloading just Origin and Destination", clsLog.Level.WARN, _name)
                        ' The recursive call passes small=True, so this branch cannot recurse a
                        ' second time.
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

    ''' <summary>
    ''' Fills the ACARS flight from the CID lookup and stamps STD and DAY from the local clock;
    ''' 14:05 on the 7th gives 1405 and 07. Returns False and logs a warning when the CID is not in
    ''' the feed.
    ''' </summary>
    Public Function getService(ByRef currentFlight As clsACARS.clsACARSFlight) As Boolean
        Try
            If getData() Then
                currentFlight.STD = Now.ToString("HHmm")
                currentFlight.DAY = Now.ToString("dd")
                currentFlight.FlightNumber = vatsimData.callsign
                currentFlight.Origin = vatsimData.origin
                currentFlight.Destination = vatsimData.destination
                currentFlight.Route = vatsimData.route
                Return True
            Else
                log.addlog("No flight found for CID " & config.valueOf("VATSIM.CID"), clsLog.Level.WARN, _name)
                Return False
            End If
        Catch ex As Exception
            log.addlog("IVAO getService error: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as getService, but STD and DAY are left untouched.
    ''' </summary>
    Public Function getFlight(ByRef currentFlight As clsACARS.clsACARSFlight, params As ArrayList) As Boolean
        Try
            If getData() Then
                currentFlight.FlightNumber = vatsimData.callsign
                currentFlight.Origin = vatsimData.origin
                currentFlight.Destination = vatsimData.destination
                currentFlight.Route = vatsimData.route
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            log.addlog("IVAO getFlight error: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the first line in the client or prefile sections that starts with the upper-cased
    ''' callsign, an empty string when none does, and ERROR on any exception such as a missing file.
    ''' getATIS relies on these exact values. StartsWith is a case-sensitive prefix test, so the
    ''' first line whose text begins with the search string is the one returned.
    ''' </summary>
    Public Function getWhazzupLine(callsign As String) As String
        Try
            log.addlog(String.Format("Searching for Callsign {0} ...", callsign), clsLog.Level.INFO, _name)
            Dim fileStatusTXT = temp & "\vatsim.whazzup.txt"
            Dim lines() As String = IO.File.ReadAllLines(fileStatusTXT)
            Dim students As Boolean = False
            For Each line In lines
                If line.StartsWith("!CLIENTS") Or line.StartsWith("!PREFILE") Then
                    students = True
                ElseIf students Then
                    If line.StartsWith("!") Then Exit For
                    If line.StartsWith(callsign.ToUpper) Then
                        log.addlog(String.Format("Callsign {0} found: {1}", callsign, line), clsLog.Level.DEBUG, _name)
                        Return line
                    End If
                End If
            Next
            Return ""
        Catch ex As Exception
            log.addlog("Error getting whazzup line: " & ex.ToString, clsLog.Level.FATAL, _name)
            Return "ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Finds the STATION_ATIS line and turns its text field into lines of ATIS text. The result
    ''' follows getWhazzupLine's return value: a matching line gives OK, an empty string gives
    ''' STATION_NOT_FOUND, and ERROR gives ERROR.
    ''' </summary>
    Public Function getATIS(station As String) As DATIS
        Try
            log.addlog("Looking for ATIS...", clsLog.Level.DEBUG, _name)
            ' Example: egll becomes EGLL_ATIS.
            station = station.ToUpper & "_ATIS"
            Dim x As String = getWhazzupLine(station)
            Dim atisData As New DATIS
            Dim atis As String = ""
            If x.StartsWith(station) Then
                ' Field 35 holds the ATIS text. A line with fewer fields throws, and the catch
                ' reports ERROR.
                atis = x.Split(":")(35).ToUpper
                ' Each caret followed by one non-word character becomes a line feed, so A^&B
                ' becomes A, a line feed, then B.
                atis = Regex.Replace(atis, "(\^\W)", vbLf)
                Dim lines() As String = atis.Split(vbLf)
                ' When the first line repeats the station callsign, it is dropped by shifting the
                ' rest down one slot and shrinking the array: [EGLL_ATIS, INFO A, RWY 27] becomes
                ' [INFO A, RWY 27].
                If lines(0).Contains(station) Then
                    For i As Integer = 1 To UBound(lines, 1)
                        lines(i - 1) = lines(i)
                    Next
                    ReDim Preserve lines(UBound(lines, 1) - 1)
                End If
                atis = String.Join(vbLf, lines)
                log.addlog("ATIS: " & atis, clsLog.Level.DEBUG, _name)
                atisData.message = atis
                atisData.result = DATIS.ATISResult.OK
            ElseIf x = "" Then
                log.addlog("STATION NOT FOUND", clsLog.Level.WARN, _name)
                atisData.result = DATIS.ATISResult.STATION_NOT_FOUND
            Else
                log.addlog("ATIS SERVICE ERROR", clsLog.Level.ERROR, _name)
                atisData.result = DATIS.ATISResult.ERROR
            End If
            Return atisData
        Catch ex As Exception
            log.addlog("Error getting ATIS: " & ex.ToString, clsLog.Level.FATAL, _name)
            Dim atisData As New DATIS
            atisData.result = DATIS.ATISResult.ERROR
            Return atisData
        End Try
    End Function

    ''' <summary>
    ''' One service cycle: refresh the status file unless the last fetch succeeded, pause, start the
    ''' feed download on its thread, then wait 5 s before the nearby-station scan. The wait gives
    ''' the download time but does not join it, so the scan may read the previous feed. The scan
    ''' runs only when fs.Info.status is 0 and the CPDLC source option is VATSIM.
    ''' </summary>
    Public Overrides Sub ServiceTask()
        Try
            If Info.status <> STATUS.OK Then getStatusFile()
            Thread.Sleep(2000)
            loadWhazzupFile()
            Thread.Sleep(5000)
            If fs.Info.status = 0 And config.valueOf("CPDLC.Source") = "VATSIM" Then getClosestStations(ClosestStations, temp & "\vatsim.whazzup.txt", whazzupLock, _name)
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads from and types into a desktop pilot client chosen by VATSIM.ClientName (VPILOT, SB or
    ''' FSINN). It finds the client's process, main window and text controls with user32 calls.
    ''' GetVATHandles must leave status 0 and the control handles set before SendMessage2VATClient
    ''' will send; status 2 means the client was not found.
    ''' </summary>
    Public Class clsVatsimClient
        Dim sourcename As String = config.valueOf("VATSIM.ClientName").ToUpper
        Dim logname As String = "VATSIM." & sourcename
        ''' <summary>
        ''' These two flags make the FOUND and not-running log lines appear once per change of state
        ''' instead of on every call.
        ''' </summary>
        Dim connectedtoclient As Boolean = False
        Dim notRunningLogged As Boolean = False
        Public rtbPreviousDialog As New RichTextBox
        Public rtbCurrentDialog As New RichTextBox
        Public firstTimeConnected As Boolean = True
        Public dataWindow As String
        Dim enabled As Boolean = CBool(config.valueOf("VATSIM.ClientEnabled"))
        Public Info As _INFO
        ''' <summary>
        ''' Handle of the input edit control and, for SB and FSINN, the text display control. Both
        ''' are set by GetVATHandles.
        ''' </summary>
        Dim vatclient_pointer As IntPtr
        Dim vatclienttext_pointer As IntPtr
        <DllImport("USER32.DLL", EntryPoint:="GetWindowTextLength")>
        Private Shared Function GetWindowTextLength(hWnd As IntPtr) As Integer
        End Function
        <DllImport("USER32.DLL", EntryPoint:="GetWindowText")>
        Private Shared Function GetWindowText(hWnd As IntPtr, lpText As System.Text.StringBuilder, cch As Integer) As Integer
        End Function
        Private ShellW As IntPtr
        Public Delegate Function EnumWindowProcess(Handle As IntPtr, Parameter As IntPtr) As Boolean
        Friend Delegate Function WindowEnumCallback(hWnd As IntPtr, lParam As Integer) As Boolean
        <DllImport("USER32.DLL", EntryPoint:="GetShellWindow")>
        Private Shared Function GetShellWindow() As IntPtr
        End Function
        <DllImport("USER32.DLL", EntryPoint:="EnumWindows")>
        Private Shared Function EnumWindows(cb As WindowEnumCallback, param As Integer) As Boolean
        End Function
        ''' <summary>
        ''' Shared list filled by GetChilds through the EnumWindowTB callback.
        ''' </summary>
        Public Shared ChildrenList As New List(Of IntPtr)
        Private Declare Auto Function EnumChildWindows Lib "User32.dll" (hWndParent As IntPtr, lpEnumFunc As EnumWindowProcess, lParam As IntPtr) As Boolean
        Private Declare Auto Function FindWindow Lib "user32.dll" Alias _
                "FindWindow" (lpClassName As String, lpWindowName As String) As IntPtr
        Private Declare Auto Function FindWindowEx Lib "user32.dll" Alias _
        "FindWindowEx" (hwndParent As IntPtr, hwndChildAfter As IntPtr, lpszClass As String, lpszWindow As String) As IntPtr
        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As UInteger, ByVal wParam As Integer, ByVal lParam As String) As Integer
        End Function
        Private Declare Function SendMessageTimeout Lib "user32.dll" Alias "SendMessageTimeoutA" (hwnd As IntPtr, wMsg As Long, wParam As Long, lParam As String, uFlags As Long, uTimeout As Long, lpdwResult As Long) As Long
        <DllImport("user32.dll", EntryPoint:="GetWindowThreadProcessId", SetLastError:=True)>
        Private Shared Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, <Out()> ByRef lpdwProcessId As UInteger) As UInteger
        End Function
        Private Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Long
        ''' <summary>
        ''' Reused as the return value of GetAllWindows. Each call clears it, so a caller holding an
        ''' earlier result sees it change.
        ''' </summary>
        Private dic As New Dictionary(Of IntPtr, String)
        Private convertedProcessID As Integer

        ''' <summary>
        ''' Collects the handle and title of every top-level window owned by the given process,
        ''' except the shell window. The lambda reads convertedProcessID and ShellW from fields and
        ''' returns True so EnumWindows keeps going.
        ''' </summary>
        Private Function GetAllWindows(processID As Integer) As IDictionary(Of IntPtr, String)
            dic.Clear()
            convertedProcessID = processID
            ShellW = GetShellWindow()

            EnumWindows(Function(Handle As IntPtr, param As Integer) As Boolean
                            If Handle <> ShellW Then
                                Dim p As UInteger
                                GetWindowThreadProcessId(Handle, p)
                                If p <> convertedProcessID Then Return True

                                Dim text As String = GetWindowsText(Handle)
                                dic.Add(Handle, text.ToString)
                            End If
                            Return True
                        End Function, 0)

            Return dic
        End Function

        Private Function GetWindowsText(WindowHandle As IntPtr) As String

            ' Zero length returns early. Otherwise the size passed is the length plus one, leaving
            ' room for the terminating null so the full title fits.
            Dim textLength As Integer = GetWindowTextLength(WindowHandle)
            If textLength = 0 Then Return ""
            Dim text As New System.Text.StringBuilder(textLength)

            GetWindowText(WindowHandle, text, textLength + 1)
            Return text.ToString()

        End Function

        ''' <summary>
        ''' Reads a control's text with two messages: 0xE (WM_GETTEXTLENGTH) for the length, then
        ''' 0xD (WM_GETTEXT) with a buffer of length-plus-one spaces.
        ''' </summary>
        Private Function sendMessageToClient(ByVal pointer As IntPtr) As String
            Dim v As Integer = SendMessage(pointer, &HE, 0, Nothing)
            Dim out As String = Space(v + 1)
            SendMessage(pointer, &HD, v + 1, out)
            Return out
        End Function

        ''' <summary>
        ''' Finds the configured client's process by a substring of its name, then its first window
        ''' whose title starts with the client name, then the child window holding the text
        ''' controls, and finally reads the control text into dataWindow. Each failure sets status
        ''' 2, appends a reason to message and returns early. Success ends with status 0.
        ''' </summary>
        Public Sub GetVATHandles()
            'SEARCH FOR PROCESS
            Dim ClientHandles As IntPtr
            ' -1 marks not found. The first matching process wins.
            Dim pid As Long = -1
            Dim processList() As Process = Process.GetProcesses
            For Each p As Process In processList
                Select Case sourcename.ToUpper
                    Case "VPILOT"
                        If Not p.ProcessName.ToLower.Contains("vpilot") Then Continue For
                        pid = p.Id
                        Exit For
                    Case "SB"
                        If Not p.ProcessName.ToLower.Contains("squawk") Then Continue For
                        pid = p.Id
                        Exit For
                    Case "FSINN"
                        If Not p.ProcessName.ToLower.Contains("fsinnui") Then Continue For
                        pid = p.Id
                        Exit For
                End Select
            Next
            If pid = -1 Then
                ' The not-running line is logged only once until the client is found again, but
                ' status and message are refreshed on every call.
                If Not notRunningLogged Then
                    log.addlog(sourcename & " not running!", clsLog.Level.ERROR, logname)
                    notRunningLogged = True
                    connectedtoclient = False
                End If
                Info.status = 2
                Info.message = sourcename & " NOT FOUND"
                Exit Sub
            End If

            'SEARCH FOR WINDOW
            Dim vclients As IDictionary(Of IntPtr, String) = GetAllWindows(CInt(pid))
            Dim out As String = ""
            For Each vclient As KeyValuePair(Of IntPtr, String) In vclients
                Select Case sourcename.ToUpper
                    Case "VPILOT"
                        ' Like ignores case here because of Option Compare Text.
                        If Not vclient.Value Like "vPilot*" Then Continue For
                        ClientHandles = vclient.Key
                        ' The FOUND log and version capture happen only on the first find after a
                        ' disconnect. Later calls just take the handle.
                        If connectedtoclient Then
                            Exit For
                        Else
                            log.addlog(sourcename & " FOUND: " & vclient.Value, clsLog.Level.INFO, logname)
                            Info.version = vclient.Value
                            notRunningLogged = False
                            connectedtoclient = True
                            Exit For
                        End If
                    Case "SB"
                        If Not vclient.Value Like "squawk*" Then Continue For
                        ClientHandles = vclient.Key
                        If connectedtoclient Then
                            Exit For
                        Else
                            log.addlog(sourcename & " FOUND: " & vclient.Value, clsLog.Level.INFO, logname)
                            Info.version = vclient.Value
                            notRunningLogged = False
                            connectedtoclient = True
                            Exit For
                        End If
                    Case "FSINN"
                        If vclient.Value Like "FSINN*" Then
                            ClientHandles = vclient.Key
                            If connectedtoclient Then
                                Exit For
                            Else
                                log.addlog(sourcename & " FOUND: " & vclient.Value, clsLog.Level.INFO, logname)
                                Info.version = vclient.Value
                                notRunningLogged = False
                                connectedtoclient = True
                                Exit For
                            End If
                        End If
                End Select
            Next
            Info.status = 0
            Select Case sourcename.ToUpper
                Case "VPILOT"
                    Info.message = "vPilot Found" & vbNewLine
                    ' Descends one level to the child window with the client-specific class name.
                    ' FindWindowEx returns IntPtr.Zero when there is no such child, which the
                    ' check below catches.
                    ClientHandles = FindWindowEx(ClientHandles, 0&, "WindowsForms10.Window.8.app.0.1078a10", vbNullString)
                Case "SB"
                    Info.message = "SquawkBox Found"
                    ClientHandles = FindWindowEx(ClientHandles, 0&, "#32770", vbNullString)
                Case "FSINN"
                    Info.message = "FSInn UI Found"
                    ClientHandles = FindWindowEx(ClientHandles, 0&, "ThunderRT6UserControlDC", vbNullString)
            End Select
            If ClientHandles.Equals(IntPtr.Zero) Then
                Info.status = 2
                Info.message = Info.message & "Handler not found!" & vbNewLine
                Exit Sub
            Else
                Dim cn As String = sourcename.ToUpper
                Select Case cn
                    Case "VPILOT"
                        ' For VPILOT, the input box is found by enumerating the descendants of the
                        ' window titled vpilot and taking the edit control inside the one titled
                        ' Messages.
                        GetChilds(FindWindow(Nothing, "vpilot"))
                        Dim name As String = ""
                        For Each w As IntPtr In ChildrenList
                            name = GetWindowsText(w)
                            If name = "Messages" Then
                                vatclient_pointer = FindWindowEx(w, IntPtr.Zero, "WindowsForms10.EDIT.app.0.1078a10", vbNullString)
                                Exit For
                            End If
                        Next
                    Case "SB"
                        vatclient_pointer = FindWindowEx(ClientHandles, IntPtr.Zero, "Edit", vbNullString)
                        vatclienttext_pointer = FindWindowEx(ClientHandles, IntPtr.Zero, "SBTEXT", vbNullString)
                    Case "FSINN"
                        vatclient_pointer = FindWindowEx(ClientHandles, IntPtr.Zero, "ThunderRT6TextBox", "")
                        vatclienttext_pointer = FindWindowEx(ClientHandles, IntPtr.Zero, "RichTextWndClass", vbNullString)
                End Select
            End If
            If vatclient_pointer.Equals(IntPtr.Zero) Then
                Info.status = 2
                Info.message = Info.message & "TB Control not found!" & vbNewLine
                Exit Sub
            End If
            Dim s As String = sendMessageToClient(vatclient_pointer)
            s = sendMessageToClient(vatclienttext_pointer)
            dataWindow = s
            Info.status = 0
        End Sub

        ''' <summary>
        ''' EnumChildWindows callback. It recovers the list from the GCHandle passed as lParam and
        ''' appends each child handle; returning True continues the enumeration.
        ''' </summary>
        Private Shared Function EnumWindowTB(handle As IntPtr, pointer As IntPtr) As Boolean
            ChildrenList = CType(GCHandle.FromIntPtr(pointer).Target, List(Of IntPtr))
            If ChildrenList Is Nothing Then
                Throw New Exception("GCHandle Target could not be cast as List(Of IntPtr)")
            End If
            ChildrenList.Add(handle)
            Return True
        End Function

        ''' <summary>
        ''' A GCHandle carries the managed list through native code as an IntPtr and is freed in
        ''' Finally even if the enumeration throws. Returns a copy of the collected handles.
        ''' </summary>
        Private Shared Function GetChilds(handle As IntPtr) As IntPtr()
            ChildrenList.Clear()
            Dim gch As GCHandle = GCHandle.Alloc(ChildrenList)
            Try
                EnumChildWindows(handle, AddressOf EnumWindowTB, GCHandle.ToIntPtr(gch))
            Finally
                If gch.IsAllocated Then
                    gch.Free()
                End If
            End Try
            Return ChildrenList.ToArray()
        End Function

        ''' <summary>
        ''' Sends text by putting it into the client's input box and then pressing Enter. The status
        ''' check uses the instance stored in mySYS.VATSIM.VATClient. VPILOT gets key down and key
        ''' up (0x100, 0x101) with key code 13, the others a character message (0x102) with 13. The
        ''' 100 ms pause lets the text land before Enter.
        ''' </summary>
        Public Function SendMessage2VATClient(msg As String) As Boolean
            If mySYS.VATSIM.VATClient.Info.status = 2 Then
                log.addlog("Cannot send message '" & msg & "' to " & sourcename & ": " & sourcename & " NOT RUNNING", clsLog.Level.WARN, logname)
                Return False
            End If
            ' 0xC (WM_SETTEXT) replaces the input box text with msg.
            SendMessage(vatclient_pointer, &HC, 0, msg)
            System.Threading.Thread.Sleep(100)
            If sourcename.ToUpper = "VPILOT" Then
                SendMessage(vatclient_pointer, &H100, 13, 0)
                SendMessage(vatclient_pointer, &H101, 13, 0)
            Else
                SendMessage(vatclient_pointer, &H102, 13, 0)
            End If
            Return True
        End Function


        ''' <summary>
        ''' status 0 means found and readable, 2 means not found or not running. version holds the
        ''' matched window title.
        ''' </summary>
        Public Structure _INFO
            Public status As Integer
            Public version As String
            Public message As String
            Public Function lblStatus() As String
                Dim returnMessage As String = ""
                returnMessage = returnMessage & message
                Return returnMessage
            End Function
        End Structure

        ''' <summary>
        ''' Handles command=sendmessage&amp;msg=text. An empty string means the text was sent, and
        ''' NAME NOT RUNNING means status was 2. Any other command gives COMMAND INVALID.
        ''' </summary>
        Public Function ProcessHTTPRequest(request As Uri) As String
            Try
                Dim Handled As String
                Dim c As String = HttpUtility.ParseQueryString(request.Query).Get("command")

                Select Case c
                    Case "sendmessage"
                        Dim msg As String = HttpUtility.ParseQueryString(request.Query).Get("msg")
                        If mySYS.VATSIM.VATClient.SendMessage2VATClient(msg) Then
                            Return ""
                        Else
                            Return sourcename.ToUpper & " NOT RUNNING"
                        End If
                    Case Else
                        Handled = "COMMAND INVALID"
                End Select
                Return Handled
            Catch ex As Exception
                handleException(ex, logname, "Error processing HTTP request: " & request.Query.ToString)
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Starts at status 2, so sending is refused until GetVATHandles succeeds.
        ''' </summary>
        Public Sub New()
            If enabled Then
                log.addlog("Loading VATSIM client module (" & sourcename & ")", clsLog.Level.INFO, logname)
                Info.status = 2
            Else
                MyBase.Finalize()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Bridges to the app server client named VPILOT. Incoming pipe-delimited packets become uplink
    ''' messages, and downlinks addressed to the VATSIM network go back out as pipe-delimited text.
    ''' Status follows the client's connect and disconnect events: 0 connected, 2 disconnected.
    ''' </summary>
    Public Class clsvPilot

        Dim _name As String = "VPILOT"
        Public Info As _INFO

        Public Sub New()
            log.addlog("Loading vPilot Plugin", clsLog.Level.INFO, _name)
            Info.status = 2
            Info.message = "DISCONNECTED"
            ' These events fire for every app server client, so each handler filters on the name
            ' VPILOT.
            AddHandler mySYS.APPServer.dataReceived, AddressOf OnDataReceived
            AddHandler mySYS.APPServer.clientConnected, AddressOf OnClientConnected
            AddHandler mySYS.APPServer.clientDisconnected, AddressOf OnClientDisconnected
            AddHandler mySYS.messages.downlink, AddressOf Me.handleDownlink
        End Sub

        ''' <summary>
        ''' Parses packets whose first field is not read and whose second is the type. PRIVATEMSG
        ''' and BROADCASTMSG take address and text from fields 2 and 3, RADIOMSG from fields 3 and
        ''' 4. For example, x|PRIVATEMSG|ABC|HELLO gives address ABC and text HELLO. Packets without
        ''' a pipe are ignored, unknown types are logged as invalid, and packets with too few fields
        ''' throw and are logged by the catch.
        ''' </summary>
        Private Sub OnDataReceived(ByVal client As String, ByVal sentdata As String)
            Try
                log.addlog(sentdata, clsLog.Level.DEBUG, _name)
                If client = "VPILOT" Then
                    log.addlog(String.Format("data packet received: {0}", sentdata), clsLog.Level.DEBUG, _name)
                    If Not sentdata.Contains("|") Then Exit Sub
                    Dim parts() As String = sentdata.Split("|")
                    ' Each parsed packet becomes an uplink on the VATSIM queue. rawContent is
                    ' built by tovPilotMessage only after address and text are set, so it reflects
                    ' them.
                    Dim msg As New clsMessages.DataLinkMessage With {.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK, .queue = clsMessages.DataLinkQueues.VATSIM, .destination = clsMessages.DataLinkMessage.messageNetwork.VATSIM}
                    Select Case parts(1).ToUpper
                        Case "PRIVATEMSG"
                            msg.ProSimMessageID = "vpilot.uplink.message"
                            msg.address = parts(2)
                            msg.textContent = parts(3)
                            msg.rawContent = msg.tovPilotMessage
                        Case "RADIOMSG"
                            msg.ProSimMessageID = "vpilot.uplink.message"
                            msg.address = parts(3)
                            msg.textContent = parts(4)
                            msg.rawContent = msg.tovPilotMessage
                        Case "BROADCASTMSG"
                            msg.ProSimMessageID = "vpilot.uplink.message"
                            msg.address = parts(2)
                            msg.textContent = parts(3)
                            msg.rawContent = msg.tovPilotMessage
                        Case Else
                            log.addlog(String.Format("Invalid data packet: {0}", sentdata), clsLog.Level.WARN, _name)
                            Exit Sub
                    End Select
                    mySYS.messages.doUplink(msg)
                End If
            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _name)
            End Try
        End Sub

        Private Sub OnClientConnected(ByVal client As String)
            If client = "VPILOT" Then
                log.addlog("VPILOT PLUGIN CONNECTED", clsLog.Level.DEBUG, _name)
                Info.status = 0
                Info.message = "CONNECTED"
            End If
        End Sub

        Private Sub OnClientDisconnected(ByVal client As String)
            If client = "VPILOT" Then
                log.addlog("VPILOT PLUGIN DISCONNECTED", clsLog.Level.DEBUG, _name)
                Info.status = 2
                Info.message = "DISCONNECTED"
            End If
        End Sub

        ''' <summary>
        ''' An empty address sends radiomsg|text, otherwise privatemsg|address|text; address ABC and
        ''' text HI give privatemsg|ABC|HI. Downlinks for other networks are ignored.
        ''' </summary>
        Public Sub handleDownlink(ByVal sender As Object, ByVal e As clsMessages.downlinkEventArgs)
            If e.message.destination = clsMessages.DataLinkMessage.messageNetwork.VATSIM Then
                Dim ts As String = ""
                If e.message.address = "" Then
                    ts = String.Format("radiomsg|{0}", e.message.textContent)
                Else
                    ts = String.Format("privatemsg|{0}|{1}", e.message.address, e.message.textContent)
                End If
                mySYS.APPServer.sendToClient("VPILOT", ts)
            End If
        End Sub

        Public Structure _INFO
            Public status As Integer
            Public version As String
            Public message As String
            Public Function lblStatus() As String
                Dim returnMessage As String = ""
                returnMessage = returnMessage & message
                Return returnMessage
            End Function
        End Structure

        Public Enum messageType
            [RADIO]
            [PRIVATE]
        End Enum

    End Class

End Class
End Namespace
