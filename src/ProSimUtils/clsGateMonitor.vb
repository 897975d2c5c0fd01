' Drives a gate information display served over HTTP: simulator events and web requests become
' key/value sets, and write merges them into www\gatemonitor\data.xml, adding destination weather
' for flight updates. The nested clsStatus singleton turns events into status changes only when
' GateMonitor.Mode is AUTO. It also holds the current and previous status numbers, which only
' write changes. ProcessHTTPRequest routes query commands to status reads, manual
' data/status/message/marquee updates, a profile list, or load, which fills a profile's
' gatemonitor.html template from ${NAME} placeholders. Option Compare Text makes string = and
' Select Case comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Text.RegularExpressions

Imports ProSimUtils.ProSimUtilsCore
Imports ProSimSDK

Namespace ProSimUtils
''' <summary>
''' All members are Shared, so the status singleton, the event fields and the template dictionary
''' are process-wide state shared by every HTTP request and simulator event.
''' </summary>
Public Class clsGateMonitor

    ''' <summary>
    ''' fromEvent has a branch for RESET, INIT, OUT, OFF and DOORSCLOSED; NULL and DOORSOPEN match
    ''' no branch, so they write nothing and leave lastEvent as it was.
    ''' </summary>
    Public Enum gateEvents As Integer
        [NULL] = 0          'null value when initialized
        RESET = 1           'reset overhead panel to remove gate display
        INIT = 2            'called when overhead panel turned ON
        OUT = 3             'called when parking break set
        OFF = 4             'called when overhead panel turned OFF
        DOORSCLOSED = 5     'called when t least one boarding door closed
        DOORSOPEN = 6       'called when at least one boarding door opened
    End Enum

    Public Enum dataType As Integer
        MESSAGE = 0         'text data stored in message
        MARQUEE = 1         'text data stored in marquee
        FLIGHT = 2          'flight data to be stored
        STATUS = 3          'gate status to update stored data
    End Enum

    ''' <summary>
    ''' Singleton that maps events to gate statuses and remembers the last two statuses written;
    ''' reach it through instance rather than New so every caller shares one current/previous pair.
    ''' </summary>
    Public Class clsStatus

        Private Shared _instance As clsStatus

        ''' <summary>
        ''' Values rise in steps of 5 through the flight's life, and fromEvent's DOORSCLOSED branch
        ''' relies on this numeric order to decide whether the gate may still be closed.
        ''' </summary>
        Public Enum GateStatus As Integer
            '*** Status SHOWFLIGHT
            NOFLIGHT = 0            'no data available, gate display most likely undefined
            SHOWFLIGHT = 5          'flight data should be displayed (ACARS - PILOTS SET FLIGHT NUMBER), flight cleared by overhead reset switch

            '***  Status BOARDING
            GATEOPEN = 10           'gate opened for boarding (ACARS - SET FLIGHT STD, features = BOARDING soon)
            BOARDING = 15           'boarding at gate (ACARS - BEGIN BOARDING)
            LASTCALL = 20           'last call for boarding flight
            GATECLOSED = 25         'gate closed for boarding (overhead panel switch, features = DEPARTING soon)

            '*** Status DEPARTED
            DELAYED = 30            'flight delayed
            CANCELLED = 35          'flight cancelled
            DEPARTED = 40           'flight left the gate (overhead panel, feature = FINAL, features = land data available)

            '*** unknown stauts
            MESSAGECHANGED = 80
            MARQUEECHANGED = 90
        End Enum

        ''' <summary>
        ''' current and previous hold GateStatus numbers and are changed only at the end of a
        ''' successful write; previous receives the old current there.
        ''' </summary>
        Public current As Integer
        Public previous As Integer

        Private Shared _module As String = "GATEMONITOR.STATUS"

        ''' <summary>
        ''' Created lazily on first access; after dispose the next access builds a fresh object
        ''' whose current and previous start again at 0 (NOFLIGHT).
        ''' </summary>
        Public Shared ReadOnly Property instance() As clsStatus
            Get
                If IsNothing(_instance) Then
                    _instance = New clsStatus
                End If

                Return _instance
            End Get
        End Property

        Public Sub New()
            log.addlog("GateMonitor status initialized", clsLog.Level.DEBUG, _module)
        End Sub

        ''' <summary>
        ''' Only drops the shared reference and logs; references already held by callers keep
        ''' working on the old object.
        ''' </summary>
        Public Sub dispose()
            _instance = Nothing

            log.addlog("GateMonitor status destroyed", clsLog.Level.DEBUG, _module)
        End Sub

        ''' <summary>
        ''' Change GateMonitor status, branching based on event
        ''' </summary>
        ''' <param name="event">Name of the event class</param>
        ''' <remarks></remarks>
        Public Sub fromEvent(ByVal [event] As clsGateMonitor.gateEvents)
            Try

                ' The mode text must equal AUTO, ignoring case; in any other mode the event is
                ' dropped before curEvent is recorded, so manual updates are not overwritten by
                ' simulator events.
                If config.hx("GateMonitor.Mode") = "AUTO" Then
                Else
                    Return
                End If

                curEvent = [event]

                Dim data As New Dictionary(Of String, String)
                Dim updateRequired As Boolean = False
                Dim otype As clsGateMonitor.dataType

                Select Case [event]
                    Case gateEvents.RESET '1
                        ' A repeated RESET is ignored, so a held or bouncing reset switch does not
                        ' rewrite the file each time; any other event written in between makes the
                        ' next RESET effective again.
                        If lastEvent = gateEvents.RESET Then
                            Return
                        End If

                        ' The enum is stored as its number text, so data.xml and the status
                        ' comparisons see "0" here rather than the name NOFLIGHT.
                        data.Add("status", GateStatus.NOFLIGHT)
                        otype = clsGateMonitor.dataType.STATUS

                        updateRequired = True

                    Case gateEvents.INIT '2
                        data.Add("status", GateStatus.SHOWFLIGHT)
                        data.Add("airlineICAO", mySYS.config.hx("ACARS.CompanyICAO"))
                        data.Add("destinationICAO", mySYS.FMS.leg.Destination)

                        ' lookupData fills airline name and IATA plus destination names, and it
                        ' must run before the prefix stripping below, which compares against the
                        ' looked-up airlineIATA.
                        lookupData(data)

                        ' An unset scheduled departure is shown as "--:--" so the display always
                        ' has a time field.
                        data.Add("STD", If(mySYS.ACARS.currentFlight.STD = "", "--:--", mySYS.ACARS.currentFlight.STD))
                        Dim stripFlightNumber As String = mySYS.FMS.leg.FlightNumber

                        'if flight number begins with ICAO, remove
                        If Left(stripFlightNumber, 3) = data("airlineICAO") Then
                            stripFlightNumber = Regex.Replace(stripFlightNumber, data("airlineICAO"), "")            'remove ICAO prefix from flightnumber, where 3 letter ICAO code exists at the beginnig
                            'if flight number begins with IATA, remove
                        ElseIf Left(stripFlightNumber, 2) = data("airlineIATA") Then
                            stripFlightNumber = Regex.Replace(stripFlightNumber, data("airlineIATA"), "")            'remove IATA prefix from flightnumber, where 2 letter IATA code exits at the beginning
                        End If

                        data.Add("flightNumber", stripFlightNumber)
                        otype = clsGateMonitor.dataType.FLIGHT

                        updateRequired = True

                    Case gateEvents.DOORSCLOSED
                        ' And binds tighter than Or, so the gate closes when the status lies
                        ' strictly between NOFLIGHT and GATECLOSED, or after a message or marquee
                        ' change. Example: BOARDING (15) moves to GATECLOSED (25), while DEPARTED
                        ' (40) or an already closed gate (25) is left alone.
                        If _instance.current > GateStatus.NOFLIGHT And _instance.current < GateStatus.GATECLOSED Or _instance.current = GateStatus.MARQUEECHANGED Or _instance.current = GateStatus.MESSAGECHANGED Then
                            data.Add("status", GateStatus.GATECLOSED)

                            otype = clsGateMonitor.dataType.STATUS

                            updateRequired = True
                        End If

                    Case gateEvents.OUT
                        data.Add("status", GateStatus.DEPARTED)

                        otype = clsGateMonitor.dataType.STATUS

                        updateRequired = True

                    Case gateEvents.OFF
                        data.Add("status", GateStatus.NOFLIGHT)

                        otype = clsGateMonitor.dataType.STATUS

                        updateRequired = True

                End Select

                ' lastEvent is recorded whether write succeeds or not, so a failed RESET write
                ' still blocks the next RESET.
                If updateRequired Then
                    write(data, otype)
                    lastEvent = [event]

                    log.addlog(String.Format("Status changed based on event {0}", [event].ToString), clsLog.Level.DEBUG, _module)
                End If

            Catch ex As Exception
                ' Any failure is only logged; the event is lost and callers never see the
                ' exception.
                log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            End Try
        End Sub

        ''' <summary>
        ''' Set gate status manually
        ''' </summary>
        ''' <param name="newStatus">New status to enforce</param>
        ''' <remarks></remarks>
        Public Sub SetStatus(ByVal newStatus As Integer)
            Dim dictionary As New Dictionary(Of String, String)

            dictionary.Add("status", newStatus)

            write(dictionary, dataType.STATUS)

            dictionary = Nothing
        End Sub

    End Class

    Public Shared _module As String = "GATEMONITOR"

    ''' <summary>
    ''' The trailing backslash lets callers append a profile folder name directly, as load does with
    ''' profilePath &amp; profile.
    ''' </summary>
    Public Shared profilePath As String = Application.StartupPath & "\www\gatemonitor\"

    ''' <summary>
    ''' lastEvent changes only when fromEvent writes, while curEvent records every event received in
    ''' AUTO mode, whether or not it caused a write.
    ''' </summary>
    Public Shared lastEvent As gateEvents = gateEvents.NULL
    Public Shared curEvent As gateEvents = gateEvents.NULL

    ''' <summary>
    ''' Shared template variables for load; it is cleared on every load call, so overlapping
    ''' requests share and reset the same instance.
    ''' </summary>
    Private Shared dictionary As Dictionary(Of String, String)
    Private Shared varsJSON As New ArrayList({"airlineIATA", "airlineICAO", "airlineName", "flightNumber", "destinationIATA", "destinationICAO", "destinationName", "destinationCity", "STD", "windDirection", "windIntensity", "windUnit", "temperatureC", "temperatureF", "weatherIcon", "status", "gateMessage", "marquee"})

    ''' <summary>
    ''' Enriches data in place from the airlines and airports tables. It expects an airlineICAO key,
    ''' plus destinationICAO or, when that is null, destinationIATA.
    ''' </summary>
    Public Shared Sub lookupData(ByRef data As Dictionary(Of String, String))
        Dim rows As DataRow() 'table info
        ' Single quotes are doubled because DataTable.Select takes a filter expression in which
        ' quotes delimit string literals; the first matching row is used.
        rows = DATABASE.tables("airlines").table.Select(String.Format("AirlineICAO='{0}'", Replace(data("airlineICAO"), "'", "''")))

        'set airline name
        If rows.Any Then
            data.Item("airlineName") = rows(0).Item("AirlineName")
            data.Item("airlineIATA") = rows(0).Item("AirlineIATA")
        Else
            log.addlog(String.Format("Airline {0} not found in database.", data("airlineICAO")), clsLog.Level.WARN, _module)
            data.Item("airlineName") = config.hx("ACARS.CompanyName")
            data.Item("airlineIATA") = config.hx("ACARS.CompanyIATA")
        End If

        rows = Nothing

        ' Item throws when the key is absent, so this branch is reached only when destinationICAO
        ' exists but holds Nothing; the IATA code then serves as the lookup key.
        If IsNothing(data.Item("destinationICAO")) Then
            rows = DATABASE.tables("airports").table.Select(String.Format("AirportIATA='{0}'", Replace(data("destinationIATA"), "'", "''")))
        Else
            rows = DATABASE.tables("airports").table.Select(String.Format("AirportICAO='{0}'", Replace(data("destinationICAO"), "'", "''")))
        End If

        'set destination airport name
        If rows.Any Then
            ' The airport row overwrites both codes with the table's values, so either code given
            ' alone is completed with the other one.
            data.Item("destinationICAO") = rows(0).Item("AirportICAO")
            data.Item("destinationIATA") = rows(0).Item("AirportIATA")
            data.Item("destinationName") = rows(0).Item("AirportName")
            data.Item("destinationCity") = rows(0).Item("AirportCity")

        Else
            ' An airport missing from the table only logs a warning, and the name, city and other
            ' code keys stay as they were.
            log.addlog(String.Format("Airport {0} not found in database", data("destinationICAO")), clsLog.Level.WARN, _module)
        End If

        rows = Nothing
    End Sub

    ''' <summary>
    ''' Handles one gatemonitor web request. A profile parameter takes priority over everything else
    ''' and returns the rendered page from load. Otherwise the command parameter selects a status
    ''' read, a control update or the profile list. Errors return XML built by XmlResponder, and
    ''' ContentType stays empty for plain-text and JSON replies.
    ''' </summary>
    Public Shared Function ProcessHTTPRequest(ByVal request As Uri) As clsWebServer.httpResponse
        Dim parameters As Specialized.NameValueCollection = System.Web.HttpUtility.ParseQueryString(request.Query)
        Dim cmd As String = parameters.Get("command")

        Dim response As New clsWebServer.httpResponse()
        response.ContentType = ""

        Try
            Dim profile As String = parameters.Get("profile")

            If Not IsNothing(profile) Then
                '*** REQUEST PROFILE
                Return New clsWebServer.httpResponse With {.ResponseString = load(request)}
            End If

            If IsNothing(cmd) Then
                response.ResponseString = XmlResponder.fromError(9001, request.ToString, "", "")
                response.ContentType = "text/xml"
                Return response
            End If

            ' cmd is lower-cased, but Option Compare Text also makes the Select Case labels
            ' case-insensitive, which is why "listProfiles" still matches.
            Select Case cmd.ToLower

                Case "current"
                    '*** REQUEST CURRENT GATE STATUS
                    response.ResponseString = clsGateMonitor.clsStatus.instance.current

                Case "previous"
                    '*** REQUEST PREVIOUS GATE STATUS
                    response.ResponseString = clsGateMonitor.clsStatus.instance.previous

                Case "control"
                    '*** Add message to the gate message board
                    Dim requestType As String = parameters.Get("update")
                    Dim requestMode As String = parameters.Get("mode")

                    ' Any mode value other than AUTO (ignoring case) switches to MANUAL. The mode
                    ' is saved before the update is processed, so the write below already records
                    ' the new mode in data.xml.
                    If Not IsNothing(requestMode) Then config.hx("GateMonitor.Mode", If(requestMode = "AUTO", "AUTO", "MANUAL"))

                    Select Case If(requestType, "").ToLower
                        Case ""
                            ' A mode change with no update reports "OK"; a request with neither
                            ' parameter gets the unknown-command text.
                            response.ResponseString = If(IsNothing(requestMode), "Unknown update command", "OK")

                        Case "data"
                            Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"airlineICAO", "airlineIATA", "airlineName", "flightNumber", "STD", "destinationIATA", "destinationICAO", "destinationName", "destinationCity"}, True, True)

                            If result("result") = "true" Then
                                Dim data As Dictionary(Of String, String) = result

                                ' The validated result apparently also carries bookkeeping and
                                ' query entries; removing them leaves only flight fields, so
                                ' everything left is written as XML elements. When no status entry
                                ' remains, write adds NOFLIGHT.
                                data.Remove("result")
                                data.Remove("errorMessage")
                                data.Remove("COMMAND")
                                data.Remove("UPDATE")
                                data.Remove("MODE")

                                If write(data, dataType.FLIGHT) Then
                                    response.ResponseString = "OK"
                                Else
                                    response.ResponseString = "FAIL TO UPDATE"
                                End If

                                data = Nothing
                            Else
                                ' The pre tag keeps the line layout of the validation message when
                                ' a browser shows it.
                                response.ResponseString = "<pre>" & result("errorMessage")

                            End If

                            result = Nothing


                        Case "status"
                            Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"status"}, False, True)

                            If result("result") = "true" Then
                                Dim data As New Dictionary(Of String, String)
                                data.Add("status", result("status"))

                                If write(data, dataType.STATUS) Then
                                    ' The new current status number is appended directly to OK, so
                                    ' setting status 25 replies "OK25".
                                    response.ResponseString = "OK" & clsGateMonitor.clsStatus.instance.current
                                Else
                                    response.ResponseString = "FAIL TO UPDATE"
                                End If

                                data = Nothing

                            Else
                                response.ResponseString = result("errorMessage")
                            End If

                            result = Nothing


                        Case "message"
                            Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"text"}, False, True)

                            If result("result") = "true" Then
                                Dim data As New Dictionary(Of String, String)
                                ' Message and marquee updates also move the status to a marker
                                ' value (80 or 90). From either value, fromEvent's DOORSCLOSED can
                                ' still close the gate.
                                data.Add("status", clsStatus.GateStatus.MESSAGECHANGED)
                                data.Add("gateMessage", result("text"))

                                If write(data, dataType.MESSAGE) Then
                                    response.ResponseString = "OK"
                                Else
                                    response.ResponseString = "FAIL TO UPDATE"
                                End If

                                data = Nothing

                            Else
                                response.ResponseString = result("errorMessage")
                            End If

                            result = Nothing

                        Case "marquee"
                            Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"text"}, False, True)

                            If result("result") = "true" Then
                                Dim data As New Dictionary(Of String, String)
                                data.Add("status", clsStatus.GateStatus.MARQUEECHANGED)
                                data.Add("marquee", result("text"))

                                If write(data, dataType.MARQUEE) Then
                                    response.ResponseString = "OK"
                                Else
                                    response.ResponseString = "FAIL TO UPDATE"
                                End If

                                data = Nothing

                            Else
                                response.ResponseString = result("errorMessage")
                            End If

                            result = Nothing

                        Case Else
                            response.ResponseString = "Unknown update command"
                    End Select


                Case "listProfiles"
                    '*** REQUEST AVAILABLE PROFILES
                    Dim format As String = parameters.Get("format")
                    If IsNothing(format) Then format = "XML"

                    Dim list As New ArrayList()
                    Dim elementPath As String = ""
                    ' A subfolder of profilePath is listed only if it contains gatemonitor.xml,
                    ' and the entry is just the last path segment, the same name load expects as
                    ' its profile parameter.
                    For Each item In Directory.EnumerateDirectories(profilePath)
                        elementPath = item & "\gatemonitor.xml"

                        If File.Exists(elementPath) Then
                            list.Add(item.Split("\"c, "/"c).Last)
                        End If
                    Next

                    ' format defaults to XML; JSON gets no content type, and any other value
                    ' returns error 9003.
                    Select Case format.ToUpper
                        Case "XML"
                            response.ResponseString = XmlResponder.fromXML(XmlResponder.fromArray(list.ToArray), request.ToString)
                            response.ContentType = "text/xml"

                        Case "JSON"
                            response.ResponseString = clsJson.array2JSON(list.ToArray)

                        Case Else
                            response.ResponseString = XmlResponder.fromError(9003, request.ToString, "", "")
                            response.ContentType = "text/xml"

                    End Select

                Case Else
                    '*** UNKNOWN COMMAND ***
                    response.ResponseString = XmlResponder.fromError(9001, request.ToString, "", "")
                    response.ContentType = "text/xml"

            End Select

            Return response

        Catch ex As Exception
            log.addlog("Error processing command: " + ex.ToString, clsLog.Level.FATAL, _module)
            ' Exceptions from any command reach the client as an XML error document instead of
            ' escaping to the web server.
            response.ResponseString = XmlResponder.fromException(ex, request.ToString, True)
            response.ContentType = "text/xml"

            Return response

        End Try
    End Function

    ''' <summary>
    ''' Add or update XML element
    ''' </summary>
    ''' <param name="xml">Reference to XElement object</param>
    ''' <param name="element">Name of the element to modify</param>
    ''' <param name="value">Value of the element</param>
    ''' <remarks></remarks>
    Private Shared Sub writeXML(ByRef xml As XElement, ByVal element As String, ByVal value As String)
        Try
            If IsNothing(xml.Element(element)) Then
                xml.Add(New XElement(element, value))
            Else
                If IsNothing(value) Then value = ""

                xml.Element(element).Value = value
            End If
        Catch ex As Exception
            log.addlog(String.Format("Unable to write <{0}> to element <{1}>", value, element) & vbCrLf & ex.ToString, clsLog.Level.FATAL, _module)
        End Try
    End Sub

    ''' <summary>
    ''' Write current data to disk and update system variables
    ''' </summary>
    ''' <param name="data">Dictionary object holding the data to be save</param>
    ''' <param name="type">GatemonitorDataType, where data should be saved</param>
    ''' <returns>True if saved successfully, False if an error occured</returns>
    ''' <remarks></remarks>
    Private Shared Function write(ByVal data As Dictionary(Of String, String), ByVal type As dataType) As Boolean
        Try

            'set default status to no flights (status = 0)
            If Not data.ContainsKey("status") Then data.Add("status", clsStatus.GateStatus.NOFLIGHT)

            'composite data.xml file location
            Dim dataXMLFile As String = Application.StartupPath & "\www\gatemonitor\data.xml"

            'if file does not exist, create it
            If Not fileExists(dataXMLFile) Then
                ' A minimal root element lets XDocument.Load and Element("root") work on first
                ' use.
                File.WriteAllText(dataXMLFile, "<root />")
            End If

            Dim weather As METAR = Nothing

            'load xml file
            Dim xmlDoc As XDocument = XDocument.Load(dataXMLFile)
            Dim xmlRoot As XElement = xmlDoc.Element("root")

            ' The current mode is stored with every write so the display page can read it from the
            ' same file.
            writeXML(xmlRoot, "mode", config.hx("GateMonitor.Mode"))

            '*** WRITE DATA TO DATA XML
            For Each kvp As KeyValuePair(Of String, String) In data
                writeXML(xmlRoot, kvp.Key, kvp.Value)
            Next

            '*** collect weather data for flight updates
            Select Case type
                Case dataType.FLIGHT
                    ' Weather is looked up by the destination's IATA code, so flight data needs
                    ' destinationIATA even when it was given only as ICAO before lookupData ran.
                    Dim airportRows As DataRow() = mySYS.DATABASE.tables("airports").table.Select(String.Format("airportIATA='{0}'", Replace(data("destinationIATA"), "'", "''")))

                    If airportRows.Any Then
                        Dim ICAO As String = airportRows(0)("airportICAO")

                        Try
                            ' Weather service failures are logged as warnings only, so a flight
                            ' update still saves without weather fields.
                            weather = New clsWeatherHelper(mySYS.WeatherService.getMETAR(New ArrayList({ICAO}))).process()("PRESENT")
                        Catch ex As Exception
                            log.addlog("Weather data not available: " & ex.Message, clsLog.Level.WARN, _module)
                        End Try
                    Else
                        log.addlog(String.Format("Airport {0} not found in database", data("destinationIATA")), clsLog.Level.WARN, _module)
                    End If

                    If Not IsNothing(weather.temperature) Then
                        writeXML(xmlRoot, "windDirection", If(IsNothing(weather.wind.direction), 0, weather.wind.direction))
                        writeXML(xmlRoot, "windIntensity", If(IsNothing(weather.wind.intensity), 0, weather.wind.intensity))
                        writeXML(xmlRoot, "windUnit", If(IsNothing(weather.wind.unit), 0, weather.wind.unit))

                        Dim temperature As New mdlUtils.Temperature()
                        ' METAR marks negative temperatures with a leading M: "M05" becomes "-05"
                        ' before being stored as Celsius, and the Fahrenheit value is then read
                        ' back from the same Temperature object.
                        temperature.Celsius = If(weather.temperature.ToUpper.StartsWith("M"), weather.temperature.ToUpper.Replace("M", "-"), weather.temperature)

                        writeXML(xmlRoot, "temperatureC", temperature.Celsius)
                        writeXML(xmlRoot, "temperatureF", temperature.Fahrenheit)

                        writeXML(xmlRoot, "weatherIcon", weather.icon)
                    End If

                    ' In MANUAL mode a flight update still stores the flight fields, but the
                    ' status element is forced to NOFLIGHT. current below still takes
                    ' data("status").
                    If config.hx("GateMonitor.Mode") = "AUTO" Then
                        writeXML(xmlRoot, "status", data("status"))
                    Else
                        writeXML(xmlRoot, "status", clsStatus.GateStatus.NOFLIGHT)
                    End If


            End Select

            '*** Save and update status
            xmlDoc.Save(dataXMLFile)

            ' Runs only after the save succeeded. Example: current 15 and a write of 25 leave
            ' previous 15 and current 25.
            clsStatus.instance.previous = clsStatus.instance.current
            clsStatus.instance.current = data("status")

            log.addlog(String.Format("Previous: {0} | Current: {1}", clsStatus.instance.previous, clsStatus.instance.current), clsLog.Level.DEBUG, _module)

            Return True
        Catch ex As System.Xml.XmlException
            log.addlog("Error saving data.xml: " & ex.Message, clsLog.Level.ERROR, _module)
            Return False
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Renders a profile page. It validates the profile name against both gatemonitor folders,
    ''' builds the shared variable dictionary from query values first and then gatemonitor.xml
    ''' attributes, and substitutes them into gatemonitor.html. Every failure is returned as a text
    ''' message rather than thrown.
    ''' </summary>
    Public Shared Function load(ByVal request As Uri) As String
        If IsNothing(dictionary) Then
            dictionary = New Dictionary(Of String, String)
        End If

        dictionary.Clear()

        Try
            Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"profile"}, True, True)

            If Not CBool(result("result")) Then
                Return "INVALID REQUEST: " & result("errorMessage")
            End If


            ' The profile must resolve inside profilePath and inside the web root's gatemonitor
            ' folder and must exist there, so names such as "..\x" that climb out of either folder
            ' are rejected before any file path is built from them.
            If isInsideFolder(profilePath, result("profile")) AndAlso isInsideFolder(clsWebServer.wwwPath & "\gatemonitor", result("profile")) AndAlso Directory.Exists(profilePath & result("profile")) Then
                Dim xmlPath As String = String.Format("{0}\gatemonitor\{1}\gatemonitor.xml", clsWebServer.wwwPath, result("profile"))

                If File.Exists(xmlPath) Then
                    'add parameters to the dictionary
                    If result.ContainsKey("TERMINAL") Then    'handle TERMINAL parameter
                        ' Query values are upper-cased and HTML-encoded before going into the
                        ' page, and they are added before loadVariables so they take precedence.
                        ' Example: GATE=b7 gives GATEMONITOR.GATE.NUMBER "B7", and a number
                        ' attribute on a gate element in the XML is then skipped.
                        dictionary.Add("GATEMONITOR.GATE.TERMINAL", System.Web.HttpUtility.HtmlEncode(result("TERMINAL").ToUpper))
                    End If

                    If result.ContainsKey("GATE") Then        'handle GATE parameter
                        dictionary.Add("GATEMONITOR.GATE.NUMBER", System.Web.HttpUtility.HtmlEncode(result("GATE").ToUpper))
                    End If

                    loadVariables(xmlPath)
                Else
                    Return "DEFINITION FILE NOT FOUND: " & xmlPath
                End If

                Dim htmlPath As String = String.Format("{0}\gatemonitor\{1}\gatemonitor.html", clsWebServer.wwwPath, result("profile"))

                If File.Exists(htmlPath) Then
                    'return html file
                    If dictionary.Count = 0 Then
                        Return ""
                    Else
                        Return replaceVariables(File.ReadAllText(htmlPath), dictionary)
                    End If

                Else
                    Return "FILE NOT FOUND: " & htmlPath
                End If

            Else
                Return "INVALID PROFILE: " & result("profile").ToUpper
            End If

        Catch ex As Exception
            log.addlog("Error loading profile. " & ex.ToString, clsLog.Level.FATAL, _module)
            Return "ERROR: " & ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' The base gets exactly one trailing separator before the prefix test, so a sibling such as
    ''' "gatemonitor2" does not pass as inside "gatemonitor". GetFullPath resolves ".." segments
    ''' first, and the comparison ignores case.
    ''' </summary>
    Private Shared Function isInsideFolder(ByVal baseFolder As String, ByVal subPath As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd("\"c, "/"c) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, subPath))

        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Replaces each ${NAME} placeholder (word characters and dots) whose name is in collection;
    ''' unknown placeholders are left in the text. A dollar sign in a value is doubled so that
    ''' Regex.Replace inserts it literally instead of reading it as a group reference.
    ''' </summary>
    Private Shared Function replaceVariables(ByVal data As String, ByVal collection As Dictionary(Of String, String)) As String
        Try
            Dim replacedData As String = data

            Dim matches As MatchCollection = Regex.Matches(data, "\${([\w.]+)}")

            If matches.Count > 0 Then

                Dim variableName As String
                For Each matchData As Match In matches
                    variableName = matchData.Groups(1).Value

                    If collection.ContainsKey(variableName) Then
                        ' Each Replace call changes every occurrence of that placeholder at once,
                        ' so later matches for the same name find nothing left to replace.
                        replacedData = Regex.Replace(replacedData, "\" & matchData.Value, If(collection(variableName), "").Replace("$", "$$"))
                    End If
                Next

            End If

            Return replacedData
        Catch ex As Exception
            ' The exception text is returned as the page content, which load passes back
            ' unchanged.
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Turns each attribute of each child of the gatemonitor root into a variable named
    ''' GATEMONITOR.ELEMENT.ATTRIBUTE in upper case. Example: &lt;gate terminal="2"/&gt; gives
    ''' GATEMONITOR.GATE.TERMINAL = "2". Names already present are kept, so query values and earlier
    ''' attributes win.
    ''' </summary>
    Private Shared Sub loadVariables(ByVal filename As String)
        Try

            Dim xmlString As String = System.IO.File.ReadAllText(filename)
            Dim varName As String = ""
            Dim elements As List(Of XElement) = XDocument.Parse(xmlString).Element("gatemonitor").Elements.ToList

            For Each element In elements
                log.addlog(String.Format("Loading gate monitor element: {0}", element.ToString), clsLog.Level.DEBUG, _module)

                For Each attribute In element.Attributes
                    varName = String.Format("GATEMONITOR.{0}.{1}", element.Name.ToString.ToUpper, attribute.Name.ToString.ToUpper)

                    If dictionary.ContainsKey(varName) Then
                        log.addlog(String.Format("Variable {0} already exists. Skiping...", varName), clsLog.Level.DEBUG, _module)
                    Else
                        dictionary(varName) = attribute.Value
                    End If
                Next
            Next

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            ' Rethrown after logging so that load's handler returns an ERROR text instead of
            ' rendering a page with missing variables.
            Throw
        End Try
    End Sub

End Class
End Namespace
