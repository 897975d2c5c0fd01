' Reads a schedules.txt flight list into FlightRecord dictionaries and keeps it current through a
' FileSystemWatcher. For one chosen flight it flattens the flight XML, the release text and a fuel
' policy file into the dotted-key dictionary pfpxVars. HTTP commands in ProcessHTTPRequest and
' ACARS lookups through getService both load a flight via LoadFlightByID or LoadFlightByIDX, which
' clear pfpxVars and rebuild it in a fixed order, so variables of only one flight exist at a time.
' The var, route and template requests and the loadsheet and OFP uplinks then read from pfpxVars.
' Option Compare Text makes = and Select Case string comparisons case-insensitive, but not
' String.Contains, StartsWith or dictionary keys.
Option Compare Text

Imports System.Xml
Imports System.IO

Namespace ProSimUtils
Public Class PfpxService
    Inherits ProSimUtilsCore.ProSimUtilsService

#Region "Variables & Info"

    ''' <summary>
    ''' Status block shown to the rest of the program. status is 2 at startup and after a failed
    ''' load, and 0 after LoadSchedulesFromTXT succeeds; message carries the short text shown with
    ''' it.
    ''' </summary>
    Public Structure _INFO
        Dim status As Integer
        Dim version As Long
        Dim message As String
        ''' <summary>
        ''' Concatenating message onto an empty string turns a message that was never set (Nothing)
        ''' into "" instead of returning Nothing.
        ''' </summary>
        Public Function lblStatus() As String
            Try

                Dim foo As String = ""
                foo = foo & message
                Return foo
            Catch ex As Exception
                mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, "PFPX")
                Return ""
            End Try
        End Function
    End Structure

    Private moduleName As String = "PFPX"
    Public Info As _INFO
    ''' <summary>
    ''' Built by a field initializer, so it runs before the constructor body and uses the
    ''' PFPX.DataFolder value read at construction; a later change of that value does not move this
    ''' path.
    ''' </summary>
    Private scheduleFile As String = mySYS.config.hx("PFPX.DataFolder") & "\schedules.txt"
    ''' <summary>
    ''' Every flight whose origin and destination airports both resolved, keyed by a 1-based counter
    ''' in file order; the XML schedules output reads this one.
    ''' </summary>
    Private schedules As New Dictionary(Of Integer, FlightRecord)
    ''' <summary>
    ''' Variables of the currently loaded flight, keyed by upper-case dotted paths such as
    ''' PFPX.FLIGHT.FROM. It is cleared at each load, and getTemplate reads it through mySYS.PFPX.
    ''' </summary>
    Public pfpxVars As New Dictionary(Of String, String)
    ''' <summary>
    ''' Declared WithEvents so that scheduleFileChanged can handle its Changed event.
    ''' </summary>
    Private WithEvents fsw As New FileSystemWatcher
#End Region

#Region "public functions"

    Public Sub New()

        Try
            ' Starts as 2 so the status stays in error unless LoadSchedulesFromTXT reaches its
            ' success path and sets 0.
            Info.status = 2
            If mySYS.config.hx("General.PFPXEnabled") Then
                mySYS.log.addlog("Loading PFPX module...", clsLog.Level.INFO, moduleName)

                ' The watcher is armed only in this branch; when the file is missing at
                ' construction, no code in this class enables it later.
                If File.Exists(scheduleFile) Then
                    mySYS.log.addlog("PFPX Data Folder found! Starting PFPX Service...", clsLog.Level.INFO, moduleName)

                    ' The first load runs before EnableRaisingEvents is set, so a change event
                    ' cannot start a second load while the first is running.
                    LoadSchedulesFromTXT()
                    fsw.Path = mySYS.config.hx("PFPX.DataFolder")
                    fsw.Filter = "schedules.txt"
                    ' With Filter and LastWrite, only writes to schedules.txt in the data folder
                    ' raise Changed.
                    fsw.NotifyFilter = IO.NotifyFilters.LastWrite
                    fsw.EnableRaisingEvents = True
                    ' Message 781 is cleared here when the file exists and added in the Else
                    ' branch when it does not.
                    mySYS.status.messages.unset(781)
                Else
                    mySYS.log.addlog("Schedules.txt file NOT FOUND on (" & mySYS.config.hx("PFPX.DataFolder") & ")! Disabling module...", clsLog.Level.ERROR, moduleName)
                    Info.message = "PFPX FOLDER ERR"
                    Info.status = 2
                    mySYS.status.messages.AddId(781)
                End If
            Else
                Me.Finalize()
            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try

    End Sub


#Region "HTTP REQUESTS"

    ''' <summary>
    ''' Process a http request and send the answer
    ''' </summary>
    ''' <param name="request">The uri request received</param>
    Public Function ProcessHTTPRequest(request As Uri) As clsWebServer.httpResponse
        Dim answer As clsWebServer.httpResponse
        ' ContentType stays empty unless the XML schedules branch sets text/xml.
        answer.ContentType = ""

        Try
            If Not mySYS.config.hx("General.PFPXEnabled") = True Then
                answer.ResponseString = "PFPX MODULE DISABLED"
                Return answer
            End If
            Dim command As String = ""

            ' The command is read from the query string and stripped of every non-word and
            ' whitespace character, so "load-flight " becomes "loadflight". With no command at
            ' all, command stays "" and the Select below reaches Case Else, so the reply becomes
            ' COMMAND INVALID.
            If validKey("command", request) Then
                command = Web.HttpUtility.ParseQueryString(request.Query).Get("command")
                command = System.Text.RegularExpressions.Regex.Replace(command, "[\W\s]", "")
            Else
                answer.ResponseString = "Missing command"
            End If

            Dim getAddonParams As Dictionary(Of String, String)
            Dim flightID As String = ""
            Dim varName As String = ""
            Dim templateName As String = ""
            Dim submit As String = ""
            ' Lowering the text is redundant for matching, because Select Case already compares
            ' without regard to case under Option Compare Text.
            Select Case command.ToLower
                Case "ack"
                    'This is to make sure the receive acknowledge is sent
                    System.Threading.Thread.Sleep(3000)
                    answer.ResponseString = "OK"

                Case "loadflight"
                    ' The returned dictionary is read for a "result" flag, for each named
                    ' parameter and for "errorMessage". "result" is a string that If converts
                    ' implicitly, so it must hold "True" or "False".
                    getAddonParams = validateHTTPRequest(request, {"flightid"}, False, True)

                    If getAddonParams("result") Then
                        ' Flight IDs are upper-cased because later matching uses String.Contains
                        ' and ArrayList.Contains, which are case-sensitive regardless of Option
                        ' Compare Text.
                        flightID = getAddonParams("flightid").ToUpper

                        ' LoadFlightByID returns a Boolean, so the reply text becomes "True" or
                        ' "False".
                        answer.ResponseString = LoadFlightByID(flightID)
                    Else
                        answer.ResponseString = getAddonParams("errorMessage")
                    End If

                Case "listvars"
                    answer.ResponseString = ListVars()

                Case "getroute"
                    getAddonParams = validateHTTPRequest(request, {"flightid"}, False, True)

                    If getAddonParams("result") Then
                        flightID = getAddonParams("flightid").ToUpper

                        ' The extended form wraps the route with FROM and TO, saves and validates
                        ' it in ProSim, and prefixes the reply with a status digit (see getRoute).
                        answer.ResponseString = getRoute(flightID, True)
                    Else
                        answer.ResponseString = getAddonParams("errorMessage")
                    End If

                Case "acceptroute"
                    mySYS.prosim.acceptRoute()
                    answer.ResponseString = ""

                Case "getvar"
                    getAddonParams = validateHTTPRequest(request, {"flightid", "var"}, False, True)

                    If getAddonParams("result") Then
                        flightID = getAddonParams("flightid").ToUpper
                        varName = getAddonParams("var")

                        ' Uses the two-argument getVar, which loads the requested flight first
                        ' when another or no flight is loaded.
                        answer.ResponseString = getVar(flightID, varName)
                    Else
                        answer.ResponseString = getAddonParams("errorMessage")
                    End If

                Case "template"
                    getAddonParams = validateHTTPRequest(request, {"flightid", "template", "name"}, False, True)

                    If getAddonParams("result") Then
                        flightID = getAddonParams("flightid").ToUpper
                        templateName = getAddonParams("template")
                        submit = getAddonParams("name")

                        ' The name parameter chooses the uplink: "ls" queues a loadsheet and "ofp"
                        ' queues an OFP. Any other value renders nothing, and the reply is empty
                        ' in every case.
                        Select Case submit.ToLower
                            Case "ls"
                                uplinkLoadSheet(getTemplate(flightID, templateName))
                            Case "ofp"
                                uplinkOFP(getTemplate(flightID, templateName))
                        End Select
                        answer.ResponseString = ""
                    Else
                        answer.ResponseString = getAddonParams("errorMessage")
                    End If

                Case "schedules"
                    ' With no required names, the parameters are read back under upper-case keys
                    ' FORMAT and AIRPORT. Defaults are TABLE and ZZZZ, and ZZZZ means no airport
                    ' filter.
                    Dim invalidParams As Dictionary(Of String, String) = validateHTTPRequest(request, Nothing, True, True)

                    If invalidParams("result") Then
                        If Not invalidParams.ContainsKey("FORMAT") Then invalidParams("FORMAT") = "TABLE"
                        Select Case invalidParams("FORMAT").ToLower
                            Case "xml"
                                If Not invalidParams.ContainsKey("AIRPORT") Then invalidParams("AIRPORT") = "ZZZZ"
                                ' The XML is built from schedules (every resolved flight), while
                                ' the table below lists only schedules2 (B738 flights with a
                                ' Release node).
                                answer.ResponseString = XMLSchedules(schedules.Values, invalidParams("AIRPORT"))
                                answer.ContentType = "text/xml"
                            Case Else
                                Dim DT As DataTable = New DataTable
                                DT.Columns.Add("FlightNr")
                                DT.Columns.Add("Commercial Flt Nr")
                                DT.Columns.Add("Origin")
                                DT.Columns.Add("Destination")
                                DT.Columns.Add("STD")
                                DT.Columns.Add("Aircraft")

                                For Each f In schedules2.Values
                                    ' FlightNr joins airline and number, so Airline "ABC" with
                                    ' FlightNumber "123" gives "ABC123".
                                    DT.Rows.Add((f.Airline + f.FlightNumber), f.FlightNumberIata, f.Origin, f.Destination, f.Std, f.Aircraft)
                                Next

                                answer.ResponseString = clsHTMLHelper.hTable(DT)

                        End Select

                    Else
                        answer.ResponseString = "ERROR RETRIEVING SCHEDULES"
                    End If
                Case Else
                    answer.ResponseString = "COMMAND INVALID"
            End Select
        Catch ex As Exception
            ' Any exception returns an empty body; a ContentType already set to text/xml is kept.
            mySYS.log.addlog("Error processing HTTP request: " & vbCrLf & ex.ToString, clsLog.Level.FATAL, moduleName)
            answer.ResponseString = ""
        End Try

        Return answer
    End Function

    ''' <summary>
    ''' Creates an XML response with the schedules
    ''' </summary>
    ''' <param name="FlightData"> The flights to output</param>
    ''' <param name="refAirport"> The airport to filter by, ZZZZ for all</param>
    ''' <returns></returns>
    Private Function XMLSchedules(ByVal FlightData As Dictionary(Of Integer, FlightRecord).ValueCollection, ByVal refAirport As String) As String
        Try
            Dim absArray As XElement = New XElement("Flights")

            For Each flight In FlightData

                Dim portOrigin As New XElement("Origin")
                Dim portDestination As New XElement("Destination")

                ' ZZZZ keeps every flight; otherwise a flight is kept when either end's ICAO
                ' equals refAirport, compared without case under Option Compare Text.
                If refAirport = "ZZZZ" Or refAirport = flight.OriginAirport.Icao Or refAirport = flight.DestinationAirport.Icao Then

                    Dim xevars() As XElement = {
                        New XElement("Airline", flight.Airline),
                        New XElement("FlightNumber", flight.FlightNumber),
                        New XElement("FlightNumberIATA", flight.FlightNumberIata),
                        New XElement("STD", Acars.TimeFormatter.FormatLocalTimeOfDay(flight.Std, False)),
                        New XElement("STA", Acars.TimeFormatter.FormatLocalTimeOfDay(flight.Sta, False))
                    }

                    portOrigin.Add(New XElement("ICAO", flight.OriginAirport.Icao))
                    portOrigin.Add(New XElement("IATA", flight.OriginAirport.Iata))
                    portOrigin.Add(New XElement("NAME", flight.OriginAirport.Name))

                    portDestination.Add(New XElement("ICAO", flight.DestinationAirport.Icao))
                    portDestination.Add(New XElement("IATA", flight.DestinationAirport.Iata))
                    portDestination.Add(New XElement("NAME", flight.DestinationAirport.Name))

                    ' Each Flight element holds the five scalar elements in order, then Origin and
                    ' Destination, each with ICAO, IATA and NAME children.
                    absArray.Add(New XElement("Flight", xevars, portOrigin, portDestination))
                End If

            Next

            Dim xdoc = New XDocument(absArray)

            ' XDocument.ToString returns the element tree without an XML declaration.
            Return xdoc.ToString
        Catch ex As Exception
            mySYS.log.addlog("Error creating XML: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return "ERROR"
        End Try
    End Function

#End Region

#Region "Data sending"
    'Send LS to buffer
    Public Sub uplinkLoadSheet(message As String)
        Try
            Dim response As New clsMessages.DataLinkMessage

            ' An empty message, such as getTemplate returns when the flight could not be loaded,
            ' queues nothing.
            If message <> "" Then
                response.ProSimMessageID = "message.uplink.loadsheet"
                response.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                response.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                response.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                response.type = clsMessages.DataLinkMessage.messageType.PERFORMANCE
                response.queue = clsMessages.DataLinkQueues.AOC

                response.textContent = message


                ' rawContent comes from the message's own loadsheet formatter, called only after
                ' textContent has been set.
                response.rawContent = response.toLOADSHEETmessage
                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, response)
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to send loadsheet to buffer: " & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub
    'Send OFP to buffer
    Public Sub uplinkOFP(message As String)
        Try
            Dim response As New clsMessages.DataLinkMessage

            ' Same shape as the loadsheet uplink; only ProSimMessageID and the raw formatter,
            ' toOFPmessage, differ.
            If message <> "" Then

                response.ProSimMessageID = "message.uplink.ofp"
                response.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                response.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                response.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                response.type = clsMessages.DataLinkMessage.messageType.PERFORMANCE
                response.queue = clsMessages.DataLinkQueues.AOC

                response.textContent = message

                response.rawContent = response.toOFPmessage
                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, response)
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to send OFP to buffer: " & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub


#End Region

#End Region

#Region "public SERVICE functions"

    ''' <summary>
    ''' Lists the variables of the loaded flight
    ''' </summary>
    ''' <returns></returns>
    Private Function ListVars() As String
        Dim output As String
        Try
            Dim listOfVars As String = ""
            If pfpxVars.Count = 0 Then
                listOfVars &= "No flight loaded. Load a flight first!"
            Else
                ' One "key => value" line per variable, in dictionary enumeration order.
                For Each v In pfpxVars
                    listOfVars &= String.Format("{0} => {1}", v.Key, v.Value) & vbNewLine
                Next
            End If

            ' The leading pre tag makes a browser keep the line breaks of the listing.
            output = "<pre>" & listOfVars
        Catch ex As Exception
            handleException(ex, moduleName, "Error listing vars")
            output = ex.ToString
        End Try

        Return output
    End Function

    ''' <summary>
    ''' Loads a flight by ID
    ''' </summary>
    ''' <param name="flightID"></param>
    ''' <returns></returns>
    Private Function LoadFlightByID(ByVal flightID As String) As Boolean
        Try
            ' More than ten variables is taken as a flight already being loaded. The request is
            ' then checked against three candidate numbers: airline plus FLIGHTNUMBER,
            ' FLIGHTNUMBER alone (or AIRCRAFT when absent), and the commercial number. With
            ' AIRLINE "ABC" and FLIGHTNUMBER "123", a request for "ABC123" or "123" returns True
            ' without reloading.
            If pfpxVars.Count > 10 Then
                mySYS.log.addlog("There is one flight already loaded.", clsLog.Level.DEBUG, moduleName)
                Dim possibleFlightNumbers As New ArrayList
                Dim loadedFlightAirline As String = If(pfpxVars.ContainsKey("PFPX.FLIGHT.AIRLINE"), pfpxVars("PFPX.FLIGHT.AIRLINE"), "")
                Dim loadedFlightSimpleNumber As String = loadedFlightAirline & If(pfpxVars.ContainsKey("PFPX.FLIGHT.FLIGHTNUMBER"), pfpxVars("PFPX.FLIGHT.FLIGHTNUMBER"), "")
                Dim loadedFlightIATANumber As String = If(pfpxVars.ContainsKey("PFPX.FLIGHT.FLIGHTNUMBER"), pfpxVars("PFPX.FLIGHT.FLIGHTNUMBER"), pfpxVars("PFPX.FLIGHT.AIRCRAFT"))
                Dim loadedFlightCommercialNumber As String = If(pfpxVars.ContainsKey("PFPX.FLIGHT.COMMERCIALFLIGHTNUMBER"), pfpxVars("PFPX.FLIGHT.COMMERCIALFLIGHTNUMBER"), "")

                possibleFlightNumbers.Add(loadedFlightSimpleNumber)
                possibleFlightNumbers.Add(loadedFlightIATANumber)
                possibleFlightNumbers.Add(loadedFlightCommercialNumber)

                mySYS.log.addlog("Possible flight numbers: " & String.Join(" - ", possibleFlightNumbers.ToArray), clsLog.Level.DEBUG, moduleName)
                ' ArrayList.Contains is an exact, case-sensitive equality test, unlike the
                ' substring test used on the schedule below.
                If possibleFlightNumbers.Contains(flightID) Then
                    Return True
                Else
                    mySYS.log.addlog("Loaded flight invalid. Looking for flight in the schedule...", clsLog.Level.WARN, moduleName)
                End If
            End If

            If schedules2.Count = 0 Then
                mySYS.log.addlog("SCHEDULE IS EMPTY", clsLog.Level.WARN, moduleName)
                Return False
            End If

            ' The first schedules2 entry, in enumeration order, whose FlightNumber occurs anywhere
            ' inside flightID is loaded. For example, "ABC123" matches FlightNumber "123".
            For Each f In schedules2
                If flightID.Contains(f.Value.FlightNumber) Then
                    mySYS.log.addlog(String.Format("Flight {0} found!", flightID), clsLog.Level.VERB, moduleName)
                    Return LoadFlightByIDX(f.Key)
                End If
            Next

            mySYS.log.addlog(String.Format("Flight {0} NOT found!", flightID), clsLog.Level.WARN, moduleName)


            Return False
        Catch ex As Exception
            mySYS.log.addlog("FindFlight: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads a flight by IDX
    ''' </summary>
    ''' <param name="flightIDX"></param>
    ''' <returns></returns>
    Private Function LoadFlightByIDX(ByVal flightIDX As String) As Boolean
        ' flightIDX arrives as a string and is converted with CInt for every lookup; getService
        ' passes an Integer, which converts implicitly.
        mySYS.log.addlog(String.Format("Loading flight IDX: {0}", flightIDX), clsLog.Level.VERB, moduleName)

        Try
            'FIND SERVICE IN SCHEDULE
            If schedules2.Count = 0 Then
                mySYS.log.addlog("SCHEDULE IS EMPTY", clsLog.Level.WARN, moduleName)
                Return False
            End If

            If Not schedules2.ContainsKey(CInt(flightIDX)) Then
                mySYS.log.addlog(String.Format("Flight IDX ({0}) not found in the schedule!", flightIDX), clsLog.Level.ERROR, moduleName)
                Return False
            End If

            Dim loadFlight As String = schedules2(CInt(flightIDX)).FlightNumber

            mySYS.log.addlog(String.Format("Flight {0} => {1}", flightIDX, loadFlight), clsLog.Level.VERB, moduleName)

            'Read the flight node
            Dim xdoc As New XmlDocument()
            Dim xnode As XmlNode

            ' RawXml is the OuterXml of one FLIGHT node from the schedule file, so "/FLIGHT"
            ' selects its root.
            xdoc.LoadXml(schedules2(CInt(flightIDX)).RawXml)

            xnode = xdoc.DocumentElement.SelectSingleNode("/FLIGHT")

            'LOAD EACH VAR
            mySYS.log.addlog(String.Format("Loading variables from flight {0}", loadFlight), clsLog.Level.DEBUG, moduleName)
            ' The old flight is dropped before anything new is read. If addSerializedVar fails,
            ' pfpxVars keeps whatever it added before failing.
            pfpxVars.Clear()
            ' The XML pass must come first, because the later steps read RELEASE, FUELPOLICY, the
            ' route FROM/TO, ATC, TOW and ZFW from it. addVar never overwrites, so later steps
            ' cannot replace values taken from the XML. Their Boolean results are ignored.
            If addSerializedVar(xnode) Then
                AddReleaseVars(loadFlight)
                ProcessRelease()
                LoadFuelPolicyVars()
                FormatFromTo()
                CalcCGandTrim()
                mySYS.log.addlog("Variables loaded.", clsLog.Level.DEBUG, moduleName)
                Return True
            Else
                mySYS.log.addlog(String.Format("Error loading flight {0} variables.", loadFlight), clsLog.Level.ERROR, moduleName)
                Return False
            End If
        Catch ex As Exception
            mySYS.log.addlog("loadFlightByIDX: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    Private Sub CalcCGandTrim()
        Try
            mySYS.log.addlog("Calculating CG & Trim...", clsLog.Level.DEBUG, moduleName)

            ' The weight and balance object starts from the aircraft's empty weight, empty-weight
            ' arm and wing data held by mySYS.Aircraft.
            Dim wAndB As New clsWeightAndBalance(mySYS.Aircraft.weights.EmptyWeight.Kilograms, mySYS.Aircraft.ewArm, mySYS.Aircraft.wing)

            Dim zfw As New Weight
            ' zfw is filled from PFPX.FLIGHT.TOW, and it is the weight passed to both trim calls
            ' below.
            zfw.Kilograms = pfpxVars("PFPX.FLIGHT.TOW")

            Dim fuelSTN As New Weight
            ' Fuel on board is TOW minus ZFW; a TOW of 70000 and a ZFW of 60000 give 10000 kg.
            fuelSTN.Kilograms = CDbl(pfpxVars("PFPX.FLIGHT.TOW")) - CDbl(pfpxVars("PFPX.FLIGHT.ZFW"))

            'ADD FUEL TO FUELTANKS
            If fuelSTN.Kilograms <= 7800 Then
                wAndB.addStation("Fuel Wing", -9, fuelSTN.Kilograms)
            Else
                wAndB.addStation("Fuel Wings", -9, 7800)
                wAndB.addStation("Fuel Center", -5, fuelSTN.Kilograms - 7800)
            End If

            'GET CG
            Dim CG1 As Double = wAndB.calculateCG

            'ADD CG
            addVar("PFPX.FLIGHT.CG", CG1.ToString("##.##"))

            'GET TRIM 1
            addVar("PFPX.FLIGHT.TRIM.1", wAndB.macToTrim("5", CG1, zfw).ToString("##.##"))

            'GET TRIM 2
            addVar("PFPX.FLIGHT.TRIM.2", wAndB.macToTrim("10", CG1, zfw).ToString("##.##"))

        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Format and link vars
    ''' </summary>
    Private Sub FormatFromTo()
        Try
            Dim po As String = ""
            If pfpxVars.ContainsKey("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.FROM") Then
                po = pfpxVars("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.FROM")
                ' Fixed columns are cut from the FROM text: characters 4 to 7 as ICAO, 9 to 11 as
                ' IATA and 25 to 39 as name. Text shorter than 40 characters throws, and because
                ' the whole method shares one Try, every later step is skipped.
                addVar("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.ICAO", po.Substring(4, 4))
                addVar("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.IATA", po.Substring(9, 3))
                addVar("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.NAME", po.Substring(25, 15))
            End If

            If pfpxVars.ContainsKey("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.TO") Then
                po = pfpxVars("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.TO")
                addVar("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.ICAO", po.Substring(4, 4))
                addVar("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.IATA", po.Substring(9, 3))
                addVar("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.NAME", po.Substring(25, 15))
            End If

            If pfpxVars.ContainsKey("PFPX.FLIGHT.ATC") Then

                po = pfpxVars("PFPX.FLIGHT.ATC")
                'SPEED AND FL
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(po, "-N(\d{4})F(\d{3})")
                addVar("PFPX.FLIGHT.ROUTE.INITFL", CInt(m.Groups(2).Value))
                addVar("PFPX.FLIGHT.ROUTE.INITSPEED", CInt(m.Groups(1).Value))
            End If

            ' Falls back to the aircraft value, matching the fallback in LoadSchedulesFromTXT, so
            ' CheckFlightID and LoadFlightByID always have a FLIGHTNUMBER to compare when AIRCRAFT
            ' exists. The value is assigned directly rather than through addVar.
            If (Not pfpxVars.ContainsKey("PFPX.FLIGHT.FLIGHTNUMBER")) And pfpxVars.ContainsKey("PFPX.FLIGHT.AIRCRAFT") Then pfpxVars("PFPX.FLIGHT.FLIGHTNUMBER") = pfpxVars("PFPX.FLIGHT.AIRCRAFT")

        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Adds serialized vars to the object
    ''' </summary>
    ''' <param name="node">The parent node to add the vars</param>
    ''' <returns></returns>
    Private Function addSerializedVar(ByVal node As System.Xml.XmlNode, Optional ByVal varname As String = "PFPX") As Boolean

        Try

            Dim currentVarName As String = varname

            ' The path grows by one upper-cased element name per level. FLIGHT > ROUTE > PFPXROUTE
            ' > ORIGIN > FROM gives PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.FROM.
            currentVarName &= "." & node.LocalName.ToUpper

            For Each n As XmlNode In node
                ' An element holding text has a text child, so the recursion enters it, and the
                ' text node itself is stored under that element's path. An empty element has no
                ' children and is stored with value "" under its parent's path.
                If n.HasChildNodes Then
                    ' The recursive result is ignored; a nested failure is logged inside that call
                    ' and this level still returns True.
                    addSerializedVar(n, currentVarName)
                Else
                    mySYS.log.addlog(String.Format("Loading variable: {0} => {1}", currentVarName, n.InnerText), clsLog.Level.DEBUG, moduleName)
                    ' A second value for the same path becomes a numbered variant (.1, .2 and so
                    ' on) instead of replacing the first.
                    If pfpxVars.ContainsKey(currentVarName) Then
                        mySYS.log.addlog(String.Format("Variable: {0} already exists", currentVarName), clsLog.Level.DEBUG, moduleName)
                        addRepeatedVar(currentVarName, n.InnerText)
                    Else
                        pfpxVars.Add(currentVarName, n.InnerText)
                    End If
                End If
            Next

            Return True
        Catch ex As Exception
            mySYS.log.addlog("Error loading flight vars:" & vbCrLf & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    Private Sub addRepeatedVar(ByVal parentName As String, ByVal varValue As String)
        Try
            Dim newVar As String = ""

            ' Takes the last key, in enumeration order, that equals parentName or is parentName
            ' followed by ".N".
            Dim lastVarName As String = pfpxVars.Keys.Last(Function(k) k = parentName OrElse System.Text.RegularExpressions.Regex.IsMatch(k, "^" & System.Text.RegularExpressions.Regex.Escape(parentName) & "\.\d+$"))

            Dim pattern As String = "(\.\d+)$"
            ' Worked cases: when only "X" exists, no numeric suffix is found and the new key is
            ' "X.1". When "X.1" is last, the suffix ".1" gives "X.2". A parentName that itself
            ' ends in digits, such as "A.5", continues as "A.6" rather than "A.5.1".
            Dim m2 As String = System.Text.RegularExpressions.Regex.Match(lastVarName, pattern).ToString()

            ' Removes the dot so that only the digits remain for TryParse.
            m2 = System.Text.RegularExpressions.Regex.Replace(m2, "[\D]+", "")

            Dim number As Integer = 0
            If Int32.TryParse(m2, number) Then
                newVar = System.Text.RegularExpressions.Regex.Replace(lastVarName, pattern, "." & (number + 1))
            Else
                newVar = parentName & ".1"
            End If

            mySYS.log.addlog(String.Format("Loading repeated variable: {0} => {1}", newVar, varValue), clsLog.Level.DEBUG, moduleName)

            pfpxVars.Add(newVar, varValue)
        Catch ex As Exception
            mySYS.log.addlog("addSerializedVar:" & ex.ToString, clsLog.Level.FATAL, moduleName)
        End Try
    End Sub

    ''' <summary>
    ''' Adds additional Release Vars to the properties
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddReleaseVars(ByVal flightID As String) As Boolean
        Try
            mySYS.log.addlog("Loading additional Release Vars for flight " & flightID, clsLog.Level.VERB, moduleName)
            Dim pfpxRelease As String = ""
            Dim varName As String = "PFPX.FLIGHT.RELEASE"
            If pfpxVars.ContainsKey(varName) Then
                pfpxRelease = pfpxVars(varName)
            Else
                Return String.Format("Realease information for Flight {0} not found", flightID)
            End If
            ' Blank-line runs are collapsed into a single BEL character (Chr 7), which is then
            ' used only as the group separator.
            Dim breakChar As String = Chr(7)

            ' \s* also matches newlines and carriage returns, so "\r\n\r\n" or several blank lines
            ' make one break. A stray \r left at a group's end is removed per line below.
            pfpxRelease = System.Text.RegularExpressions.Regex.Replace(pfpxRelease, "\n\s*\n", breakChar)

            Dim newVar As String = ""

            Dim parentVar As String = ""

            Dim property1 As String = ""
            Dim property2 As String = ""

            Dim grpNumber As Integer = 0
            Dim iNumber As Integer = 0
            Dim lNumber As Integer = 0

            ' Groups are numbered from 1. LINE counts only the accepted lines in a group, and ITEM
            ' counts the columns within each accepted line.
            For Each grp As String In pfpxRelease.Split(breakChar)

                grpNumber += 1
                lNumber = 1
                parentVar = ".GROUP" & grpNumber

                For Each line As String In grp.Split(CChar(vbLf))

                    iNumber = 0

                    line = System.Text.RegularExpressions.Regex.Replace(line, "[\r\n]", "")



                    mySYS.log.addlog(String.Format("LINE {0} : {1}", lNumber, line), clsLog.Level.DEBUG, moduleName)

                    property1 = ".LINE" & lNumber

                    'Check how many tabs
                    Dim tabs As Integer = System.Text.RegularExpressions.Regex.Matches(line, "\t").Count

                    ' Only lines with at least three tabs (four or more columns) are stored, and
                    ' skipped lines do not advance the LINE counter. In group 2, a first such line
                    ' "A\tB\tC\tD" gives PFPX.FLIGHT.RELEASE.GROUP2.LINE1.ITEM1 = "A" through
                    ' ITEM4 = "D".
                    If tabs >= 3 Then

                        mySYS.log.addlog("TABS: " & tabs, clsLog.Level.DEBUG, moduleName)

                        For Each l As String In line.Split(CChar(vbTab))

                            iNumber += 1
                            property2 = ".ITEM" & iNumber

                            newVar = varName & parentVar & property1 & property2

                            mySYS.log.addlog(String.Format("Loading variable: {0} => {1}", newVar, l), clsLog.Level.DEBUG, moduleName)

                            ' The key is upper-cased; Dictionary.Add throws when the key already
                            ' exists, which ends the method through the Catch.
                            pfpxVars.Add(newVar.ToUpper, l)
                        Next

                        lNumber += 1
                    Else
                        mySYS.log.addlog(String.Format("Skipping line {0}", lNumber), clsLog.Level.DEBUG, moduleName)
                    End If

                Next


            Next

            Return True
        Catch ex As Exception
            handleException(ex, moduleName, "Unable to get RELEASE Vars: " & vbCrLf & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Public lookup with no loading: it returns "" for an unknown name. The private two-argument
    ''' overload below loads the flight first.
    ''' </summary>
    Public Function getVar(ByVal varName As String) As String
        Try
            If pfpxVars.ContainsKey(varName) Then
                Return pfpxVars(varName)
            Else
                Return ""
            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, moduleName)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Processes the flight release text and stores the details
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ProcessRelease() As Boolean
        mySYS.log.addlog("Processing Release Information ", clsLog.Level.VERB, moduleName)
        Try
            ' A missing RELEASE variable throws KeyNotFoundException, which the Catch turns into
            ' False.
            Dim pfpxRelease As String = pfpxVars("PFPX.FLIGHT.RELEASE")
            Dim propertyVar As String = "PFPX.FLIGHT.RELEASE"
            Dim property1 As String = ""
            Dim property2 As String = ""

            Dim planType As String = ""

            ' This is a second pass over the same release text, line by line and ignoring groups.
            ' A header line starting FUEL PLAN or LOAD PLAN picks the section, and the tabbed rows
            ' that follow attach to it until the next header. Rows before any header fall into
            ' Case Else and are dropped.
            For Each line As String In pfpxRelease.Split(CChar(vbLf))

                mySYS.log.addlog("Line: " & line, clsLog.Level.DEBUG, moduleName)

                line = System.Text.RegularExpressions.Regex.Replace(line, "[\n\r]", "")

                Dim tabs As Integer = System.Text.RegularExpressions.Regex.Matches(line, "\t").Count

                If tabs > 2 Then
                    Dim content() As String = line.Split(CChar(vbTab))
                    If content(0).ToUpper.StartsWith("FUEL PLAN") Then
                        planType = "FUEL"
                    ElseIf content(0).ToUpper.StartsWith("LOAD PLAN") Then
                        planType = "LOAD"
                    End If

                    Select Case planType

                        Case "FUEL"
                            If content(0).ToUpper.StartsWith("FUEL PLAN") Then
                                planType = "FUEL"
                                property1 = propertyVar & ".FUELPLAN."
                                ' Units are the first KG or LB found in the header, or "" when
                                ' neither appears.
                                Dim units As String = System.Text.RegularExpressions.Regex.Match(content(0).ToUpper, "(KG)|(LB)").ToString.ToUpper
                                addVar(property1 & "UNITS", units)
                                addVar(property1 & "POLICY", content(1))
                            Else 'if starts with FUEL TOTALS -> property2
                                ' The row name is column 0 with non-word characters removed. A row
                                ' "T/O ALTN\tXXXX\t5000\t01:30" gives FUELPLAN.TOALTN.APT, .FUEL =
                                ' "5000" and .TIME = "01:30". The fuel section keeps the row
                                ' name's case, while the load section upper-cases it. A repeated
                                ' row name keeps its first values, because addVar never
                                ' overwrites.
                                property2 = property1 & System.Text.RegularExpressions.Regex.Replace(content(0), "\W", "").Trim & "."
                                If content(1).Length > 0 Then addVar(property2 & "APT", content(1).Trim)
                                addVar(property2 & "FUEL", content(2))
                                addVar(property2 & "TIME", content(3))
                            End If
                        Case "LOAD"
                            If content(0).ToUpper.StartsWith("LOAD PLAN") Then
                                planType = "LOAD"
                                property1 = propertyVar & ".LOADPLAN."
                                Dim units As String = System.Text.RegularExpressions.Regex.Match(content(0).ToUpper, "(KG)|(LB)").ToString.ToUpper
                                addVar(property1 & "UNITS", units)
                            Else
                                property2 = property1 & System.Text.RegularExpressions.Regex.Replace(content(0), "\W", "").Trim.ToUpper & "."
                                If content(1).Length > 0 Then addVar(property2 & "OBS", content(1).Trim)
                                addVar(property2 & "PLAN", content(2))
                                addVar(property2 & "LIMIT", content(3))
                            End If
                        Case Else
                    End Select
                End If

            Next
            Return True
        Catch ex As Exception
            mySYS.log.addlog("Unable to process release-> " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Load the Fuel Policy from the Fuel Policy XML file
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadFuelPolicyVars() As Boolean
        Try
            mySYS.log.addlog("Loading Fuel Policy variables...", clsLog.Level.INFO, moduleName)
            ' The path is DataFolder\FuelPolicy\<FUELPOLICY>.policy, built from the value loaded
            ' out of the flight XML.
            Dim xmlFuelPolicy As String = mySYS.config.hx("PFPX.DataFolder") & "\FuelPolicy\"
            If pfpxVars.ContainsKey("PFPX.FLIGHT.FUELPOLICY") Then
                mySYS.log.addlog("Fuel policy available: " & pfpxVars("PFPX.FLIGHT.FUELPOLICY"), clsLog.Level.INFO, moduleName)
                xmlFuelPolicy &= pfpxVars("PFPX.FLIGHT.FUELPOLICY") & ".policy"
            Else
                mySYS.log.addlog("Fuel policy not available", clsLog.Level.ERROR, moduleName)
                Return False
            End If
            Dim xml = New XmlDocument()

            Dim baseVarName As String = "PFPX.FLIGHT.FUEL_POLICY."
            Dim newVar As String

            If Not File.Exists(xmlFuelPolicy) Then
                mySYS.log.addlog("Fuel Policy file not found: " & xmlFuelPolicy, clsLog.Level.ERROR, moduleName)
                Return False
            End If

            xml.Load(xmlFuelPolicy)

            Dim listNode = xml.DocumentElement.SelectSingleNode("/PFPX_FUEL_POLICY")

            ' Only direct children of PFPX_FUEL_POLICY are read. The key keeps each element's
            ' LocalName as written in the file, not upper-cased, and dictionary lookups are
            ' case-sensitive, so callers must use the file's casing. A child with sub-elements is
            ' stored as their concatenated InnerText.
            For Each n As XmlNode In listNode

                newVar = baseVarName & n.LocalName

                mySYS.log.addlog(String.Format("Loading variable: {0} => {1}", newVar, n.InnerText), clsLog.Level.DEBUG, moduleName)
                If pfpxVars.ContainsKey(newVar) Then
                    mySYS.log.addlog(String.Format("Variable: {0} already exists", baseVarName & n.LocalName), clsLog.Level.DEBUG, moduleName)
                    addRepeatedVar(baseVarName & n.LocalName, n.InnerText)
                Else
                    pfpxVars.Add(baseVarName & n.LocalName, n.InnerText)
                End If

            Next
            Return True
        Catch ex As Exception
            mySYS.log.addlog("Unable to read fuel policy-> " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a new variable to PFPX
    ''' </summary>
    ''' <param name="varName"></param>
    ''' <param name="varValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function addVar(ByVal varName As String, ByVal varValue As String) As Boolean
        Try
            ' An existing key is kept and the new value is discarded with a warning, and True is
            ' still returned, so the first writer of a name always wins.
            If pfpxVars.ContainsKey(varName) Then
                mySYS.log.addlog(String.Format("Variable: {0} already exists", varName), clsLog.Level.WARN, moduleName)
            Else
                mySYS.log.addlog(String.Format("Loading variable: {0} => {1}", varName, varValue), clsLog.Level.DEBUG, moduleName)
                pfpxVars.Add(varName, varValue)
            End If
            Return True
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to add variable: {0} => {1}", varName, varValue), clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Return the value of a single var
    ''' </summary>
    ''' <param name="flightID"></param>
    ''' <param name="varName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getVar(ByVal flightID As String, ByVal varName As String) As String
        Try
            mySYS.log.addlog(String.Format("Getting variable {0} for flight {1}", varName, flightID), clsLog.Level.VERB, moduleName)

            Dim outputVar As String = ""
            ' When CheckFlightID cannot ensure the flight, outputVar stays "" and is returned. A
            ' loaded flight without the variable gets a "not found" text instead.
            If CheckFlightID(flightID) Then
                If pfpxVars.ContainsKey(varName) Then
                    outputVar = pfpxVars(varName)
                Else
                    Return String.Format("Variable {0} for Flight {1} not found", varName, flightID)
                End If
            End If


            Return outputVar
        Catch ex As Exception
            handleException(ex, moduleName, String.Format("Unable to get varibale {0}", varName) & vbCrLf & ex.ToString)
            Return "ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Check requested flight is loaded
    ''' </summary>
    ''' <param name="flightID"></param>
    ''' <remarks></remarks>
    Private Function CheckFlightID(ByVal flightID As String) As Boolean
        mySYS.log.addlog(String.Format("Checking if is any flight loaded.", flightID), clsLog.Level.DEBUG, moduleName)
        ' With nothing loaded, the requested flight is loaded. Otherwise the loaded FLIGHTNUMBER
        ' must occur inside the request, as with "123" inside "ABC123", or the request is loaded
        ' in its place. Variables without a FLIGHTNUMBER give False and nothing is loaded.
        If pfpxVars.Count = 0 Then
            mySYS.log.addlog(String.Format("No flight loaded. Loading flight {0}", flightID), clsLog.Level.DEBUG, moduleName)
            If LoadFlightByID(flightID) Then
                mySYS.log.addlog(String.Format("Flight {0} Loaded.", flightID), clsLog.Level.DEBUG, moduleName)
                Return True
            Else
                mySYS.log.addlog(String.Format("Error loading Flight {0}.", flightID), clsLog.Level.ERROR, moduleName)
                Return False
            End If
        Else
            If pfpxVars.ContainsKey("PFPX.FLIGHT.FLIGHTNUMBER") Then
                If flightID.Contains(pfpxVars("PFPX.FLIGHT.FLIGHTNUMBER")) Then
                    mySYS.log.addlog(String.Format("Flight {0} is already Loaded.", flightID), clsLog.Level.DEBUG, moduleName)
                    Return True
                Else
                    mySYS.log.addlog(String.Format("Flight {0} is not loaded.", flightID), clsLog.Level.DEBUG, moduleName)
                    If LoadFlightByID(flightID) Then
                        mySYS.log.addlog(String.Format("Flight {0} loaded.", flightID), clsLog.Level.DEBUG, moduleName)
                        Return True
                    Else
                        mySYS.log.addlog(String.Format("Error loading Flight {0}.", flightID), clsLog.Level.ERROR, moduleName)
                        Return False
                    End If
                End If
            Else
                Return False
            End If
        End If
    End Function

    Public Function getTemplate(ByVal flightID As String, ByVal templateName As String) As String

        Try
            mySYS.log.addlog("Getting template for flight " & flightID, clsLog.Level.VERB, moduleName)
            Dim parsedText As String = ""
            ' Goes straight to LoadFlightByID, which reuses a matching loaded flight or loads from
            ' the schedule. It returns "" when that fails, so the uplink subs send nothing.
            If LoadFlightByID(flightID) Then
                mySYS.log.addlog("Applying template", clsLog.Level.VERB, moduleName)

                ' clsTemplate receives the dictionary held by mySYS.PFPX, not this instance's
                ' field by name.
                Dim uTemplate As New clsTemplate(templateName, mySYS.PFPX.pfpxVars)
                parsedText = uTemplate.output
            Else
                mySYS.log.addlog("Nothing to do...", clsLog.Level.VERB, moduleName)
                parsedText = ""
            End If
            Return parsedText
        Catch ex As Exception
            handleException(ex, moduleName, "Unable to create from template: " & vbCrLf & ex.ToString)
            Return ""
        End Try

    End Function

    Public Function getRoute(ByVal FlightID As String, Optional ByVal extendedResult As Boolean = False) As String
        Try
            mySYS.log.addlog(String.Format("Getting route for flight {0}", FlightID), clsLog.Level.VERB, moduleName)

            Dim loadedRoute As String = ""
            ' The route is the GENERAL.ATC string of the flight that CheckFlightID leaves loaded;
            ' when no flight can be ensured, or it has no such string, a "not found" text is
            ' returned.
            If CheckFlightID(FlightID) Then
                If pfpxVars.ContainsKey("PFPX.FLIGHT.ROUTE.PFPXROUTE.GENERAL.ATC") Then
                    loadedRoute = pfpxVars("PFPX.FLIGHT.ROUTE.PFPXROUTE.GENERAL.ATC")
                Else
                    Return String.Format("Route for Flight {0} not found", FlightID)
                End If
            Else
                Return String.Format("Route for Flight {0} not found", FlightID)
            End If

            ' The SID and STAR values are used as regular-expression patterns and every match is
            ' removed. For example, "SIDX1 AWY1 WPT STARX2" becomes " AWY1 WPT " and is then
            ' collapsed to single spaces.
            If pfpxVars.ContainsKey("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.SID") Then loadedRoute = System.Text.RegularExpressions.Regex.Replace(loadedRoute, pfpxVars("PFPX.FLIGHT.ROUTE.PFPXROUTE.ORIGIN.SID"), "")
            If pfpxVars.ContainsKey("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.STAR") Then loadedRoute = System.Text.RegularExpressions.Regex.Replace(loadedRoute, pfpxVars("PFPX.FLIGHT.ROUTE.PFPXROUTE.DESTINATION.STAR"), "")

            loadedRoute = System.Text.RegularExpressions.Regex.Replace(loadedRoute, "\s+", " ")

            ' The extended form puts FROM and TO around the route, saves it to company routes,
            ' waits 5000 ms, and then maps validateRoute 0, 1 and 2 to replies prefixed "0", "1"
            ' and "2", with anything else prefixed "9". A failed save returns text with no digit
            ' prefix.
            If extendedResult Then
                loadedRoute = String.Format("{0} {1} {2}", pfpxVars("PFPX.FLIGHT.FROM"), loadedRoute, pfpxVars("PFPX.FLIGHT.TO"))
                If mySYS.prosim.saveRouteToCompanyRoutes(loadedRoute) Then

                    System.Threading.Thread.Sleep(5000)

                    Select Case mySYS.prosim.validateRoute()
                        Case 0
                            Return "0" & loadedRoute
                        Case 1
                            Return "1" & "INVALID WAYPOINTS FOUND. ROUTE NOT LOADED."
                        Case 2
                            Return "2" & "ROUTE NOT FOUND"
                        Case Else
                            Return "9" & "OPERATIONS SERVER ERROR"
                    End Select


                Else
                    Return "OPERATIONS SERVER ERROR"
                End If
            End If


            ' Only the plain form is trimmed; getService uses this form.
            Return loadedRoute.Trim
        Catch ex As Exception
            handleException(ex, moduleName, String.Format("Unable to get route for flight {0}", FlightID) & vbCrLf & ex.ToString)
            Return ""
        End Try
    End Function
#End Region

#Region "ACARS sevice"

    'MADE FOR THE B738

    Private schedules2 As New Dictionary(Of Integer, FlightRecord)
    ''' <summary>
    ''' Rebuilt on every hasService call: candidate number (1-based) to key in schedules2.
    ''' </summary>
    Private schedulesIDs As New Dictionary(Of Integer, Integer) 'Index of the matching services and their key in schedules2
    ''' <summary>
    ''' Rotation position kept between calls, so repeated searches step through the candidates; 0
    ''' means nothing has been offered.
    ''' </summary>
    Private serviceX_IDX As Integer = 0
    ''' <summary>
    ''' A Structure, so each dictionary entry and each read of schedules2(key) is a copy of the
    ''' record.
    ''' </summary>
    Private Structure FlightRecord
        Dim Airline As String
        Dim FlightNumber As String
        Dim FlightNumberIata As String
        Dim Origin As String
        Dim Destination As String
        Dim Aircraft As String
        Dim Comment As String
        Dim Std As DateTime
        Dim Sta As DateTime
        Dim RawXml As String
        Dim OriginAirport As AirportInfo
        Dim DestinationAirport As AirportInfo

        Structure AirportInfo
            Dim Icao As String
            Dim Iata As String
            Dim Name As String
        End Structure
    End Structure

    Private Function LoadSchedulesFromTXT() As Boolean
        Try
            ' Both dictionaries are emptied before parsing. A file that then fails to parse leaves
            ' them empty, with status 2 and message 782 set in the Catch.
            schedules2.Clear()
            schedules.Clear()

            ' Message 712 is cleared first so that it reflects only airports missing in this load.
            mySYS.status.messages.unset(712)

            Dim xdoc As New XmlDocument()
            Dim xnode As XmlNode

            Dim xDocText As String = ""
            Dim insideOFP As Boolean = False

            For Each l In System.IO.File.ReadAllLines(scheduleFile)

                ' Every line from one starting with <ofp> up to one starting or ending with </ofp>
                ' is dropped, including both marker lines, and a single-line <ofp>...</ofp> is
                ' dropped as well. The tests lower-case the text, so the markers match in any
                ' case.
                If l.Trim.ToLower.StartsWith("<ofp>") Then insideOFP = True
                If l.Trim.ToLower.EndsWith("</ofp>") Or l.Trim.ToLower.StartsWith("</ofp>") Then
                    insideOFP = False
                Else

                    ' Escaped angle brackets are turned back into markup before the line is
                    ' appended, and the lines are joined with LF.
                    l = l.Replace("&lt;", "<").Replace("&gt;", ">")

                    If Not insideOFP Then xDocText &= vbLf & l

                End If

            Next

            xdoc.LoadXml(xDocText)

            xnode = xdoc.DocumentElement.SelectSingleNode("/PFPX_FLIGHT_LIST")

            ' Separate counters, both starting at 1, so the same flight usually has different keys
            ' in the two dictionaries. Key 0 is never used, which lets hasService and
            ' searchService return 0 as "none".
            Dim flightCounter As Integer = 1
            Dim flightCounterX As Integer = 1

            Dim DR As DataRow = Nothing

            Dim sqlQuery As String = "AirportICAO='{0}'"
            For Each n As XmlNode In xnode.SelectNodes("FLIGHT")

                Dim strAirline As String = If(IsNothing(n.SelectSingleNode("Airline")), "", n.SelectSingleNode("Airline").InnerText)
                Dim strFlightNumber As String = If(IsNothing(n.SelectSingleNode("FlightNumber")), "", n.SelectSingleNode("FlightNumber").InnerText)
                ' The commercial number defaults to airline plus flight number when its element is
                ' missing.
                Dim strRealFlightNumber As String = If(IsNothing(n.SelectSingleNode("CommercialFlightNumber")), strAirline & strFlightNumber, n.SelectSingleNode("CommercialFlightNumber").InnerText)
                Dim strAircraft As String = If(IsNothing(n.SelectSingleNode("Aircraft")), "", n.SelectSingleNode("Aircraft").InnerText.Replace("-", ""))


                Dim fly As New FlightRecord

                fly.Airline = strAirline
                ' An empty FlightNumber is replaced by the aircraft value with hyphens removed, so
                ' ID matching then runs on that value.
                fly.FlightNumber = If(strFlightNumber = "", strAircraft, strFlightNumber)
                ' From and To are read without a null check. A FLIGHT missing either throws, and
                ' the whole load fails in the Catch.
                fly.Origin = n.SelectSingleNode("From").InnerText
                fly.Destination = n.SelectSingleNode("To").InnerText
                fly.Aircraft = strAircraft
                fly.FlightNumberIata = strRealFlightNumber

                ' The airport is found with a DataTable.Select filter; single quotes are doubled
                ' so a quote in the code cannot end the filter string early.
                Dim result() As DataRow = mySYS.DATABASE.tables("airports").table.Select(String.Format(sqlQuery, fly.Origin.Replace("'", "''")))

                ' A flight whose origin or destination is not found is skipped from both
                ' dictionaries and message 712 is set. The counters do not advance for it.
                If result.Count > 0 Then
                    DR = result(0)
                Else
                    mySYS.log.addlog(String.Format("Airport {0} not found in PSU database", fly.Origin), clsLog.Level.ERROR, moduleName)
                    mySYS.status.messages.AddId(712)
                    Continue For
                End If

                ' The record's Icao, Iata and Name come from columns 5, 4 and 1 of the first
                ' matching airports row, with the name upper-cased.
                fly.OriginAirport.Icao = DR(5)
                fly.OriginAirport.Iata = DR(4)
                fly.OriginAirport.Name = DR(1).ToString.ToUpper

                result = mySYS.DATABASE.tables("airports").table.Select(String.Format(sqlQuery, fly.Destination.Replace("'", "''")))

                If result.Count > 0 Then
                    DR = result(0)
                Else
                    mySYS.log.addlog(String.Format("Airport {0} not found in PSU database", fly.Destination), clsLog.Level.ERROR, moduleName)
                    mySYS.status.messages.AddId(712)
                    Continue For
                End If

                fly.DestinationAirport.Icao = DR(5)
                fly.DestinationAirport.Iata = DR(4)
                fly.DestinationAirport.Name = DR(1).ToString.ToUpper


                ' The STD and STA text is converted implicitly to DateTime; text that cannot be
                ' converted throws and fails the whole load.
                fly.Std = n.SelectSingleNode("STD").InnerXml
                fly.Sta = n.SelectSingleNode("STA").InnerXml

                'Add to active list only flights for the Boeing 737. Flights with Release information will be available for ACARS service
                If Not IsNothing(n.SelectSingleNode("Release")) AndAlso n.SelectSingleNode("AircraftType").InnerText = "B738" Then
                    fly.RawXml = n.OuterXml
                    schedules2.Add(flightCounter, fly)
                    flightCounter += 1
                End If
                schedules.Add(flightCounterX, fly)
                flightCounterX += 1
            Next

            For Each s In schedules2
                Dim schDOW As String = s.Value.Std.ToString("dd")
                Dim schDOT As String = s.Value.Std.ToString("HHmm")
                mySYS.log.addlog(String.Format("IDX: {0} DAY: {1} TIME: {2} FLTNO: {3}{4} AIRCRAFT: {5} ORIGIN: {6} DESTINATION: {7}", s.Key, schDOW, schDOT, s.Value.Airline, s.Value.FlightNumber, s.Value.Aircraft, s.Value.Origin, s.Value.Destination), clsLog.Level.DEBUG, moduleName)
            Next

            ' Success resets status to 0, clears message 782 and reports the schedules2 count, for
            ' example "SCHEDULES.TXT OK" followed by a new line and "3 FLIGHT(S)".
            Info.status = 0
            mySYS.status.messages.unset(782)
            Info.message = "SCHEDULES.TXT OK"

            Info.message &= vbCrLf & schedules2.Count & " FLIGHT(S)"
            Return True
        Catch ex As Exception
            mySYS.log.addlog("UNABLE TO LOAD SCHEDULES: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Info.status = 2
            mySYS.status.messages.AddId(782)
            Info.message = "SCHED FILE ERR"
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Look for a flight for DC tracking
    ''' </summary>
    ''' <param name="currentFlight">The next available service details</param>
    ''' <param name="refAirport">The airport we are checking the schedules from</param>
    ''' <param name="params">Flight number, origin and destination of the requested service</param>
    ''' <returns></returns>
    Public Function getService(ByRef currentFlight As clsACARS.clsACARSFlight, Optional ByVal refAirport As String = "", Optional ByVal params As ArrayList = Nothing) As Boolean

        Try
            Dim flightIDX As Integer = 0

            ' With no params, the next candidate comes from the time-window rotation; with params,
            ' an exact flight number, origin and destination search is used. Both return 0 for
            ' none.
            If IsNothing(params) Then
                flightIDX = hasService("", refAirport)
            Else
                flightIDX = searchService(params)
            End If

            If flightIDX <> 0 Then

                mySYS.log.addlog("Service found in PFPX: " & schedules2(flightIDX).FlightNumber, clsLog.Level.DEBUG, moduleName)
                ' The flight is loaded before getRoute runs below, so the route lookup's
                ' CheckFlightID finds it already present. The Boolean result of the load is
                ' ignored.
                LoadFlightByIDX(flightIDX)

                ' An STD of 14:05 on the 7th gives STD "1405" and DAY "07".
                currentFlight.STD = schedules2(flightIDX).Std.ToString("HHmm")
                currentFlight.DAY = schedules2(flightIDX).Std.ToString("dd")
                currentFlight.Origin = schedules2(flightIDX).Origin
                currentFlight.Destination = schedules2(flightIDX).Destination
                currentFlight.FlightNumber = schedules2(flightIDX).Airline & schedules2(flightIDX).FlightNumber
                currentFlight.Route = Me.getRoute(schedules2(flightIDX).FlightNumber)

                Return True
            Else
                mySYS.log.addlog("No suitable service found in PFPX", clsLog.Level.WARN, moduleName)
                Return False
            End If

        Catch ex As Exception
            mySYS.log.addlog("getService: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Check the availbility of any suitable service
    ''' </summary>
    ''' <returns></returns>
    Private Function hasService(ByVal flightNr As String, ByVal refAirport As String) As Integer

        Try

            mySYS.log.addlog("Looking for suitable services...", clsLog.Level.DEBUG, moduleName)

            mySYS.log.addlog(String.Format("Current UTC time: {0} | Current Local Time: {1}", Acars.TimeFormatter.FormatUtcTime(Now, False), Now.ToString("HH:mm")), clsLog.Level.DEBUG, moduleName)

            schedulesIDs.Clear()

            ' timeframeAfter holds the value read for PFPX.TimeFrameBefore and timeframeBefore the
            ' value read for PFPX.TimeFrameAfter; the window test below uses the variables as
            ' declared here.
            Dim timeframeAfter As Integer = mySYS.config.hx("PFPX.TimeFrameBefore")
            Dim timeframeBefore As Integer = mySYS.config.hx("PFPX.TimeFrameAfter")

            Dim schID As Integer = 1

            If schedules2.Count > 0 Then
                For Each s In schedules2

                    ' Hours from the current UTC time to the scheduled STD, as DateDiff counts
                    ' them, so STD is compared as a UTC time.
                    Dim schTime As Integer = DateDiff(DateInterval.Hour, Now.ToUniversalTime, s.Value.Std)

                    ' The origin must equal refAirport (ignoring case), or any origin is accepted
                    ' when refAirport is empty. schTime must lie strictly between the two bounds:
                    ' with bounds -2 and 6, values -1 to 5 qualify.
                    If (s.Value.Origin = refAirport Or refAirport = "") And (schTime < timeframeBefore And schTime > timeframeAfter) Then
                        schedulesIDs.Add(schID, s.Key)
                        mySYS.log.addlog(String.Format("TIME: {0} FLTNO: {1}{2} AIRCRAFT: {3} ORIGIN: {4} DESTINATION: {5}", schedules2(s.Key).Std.ToString("HHmm"), schedules2(s.Key).Airline, schedules2(s.Key).FlightNumber, schedules2(s.Key).Aircraft, schedules2(s.Key).Origin, schedules2(s.Key).Destination), clsLog.Level.DEBUG, moduleName)

                        schID += 1
                    End If

                Next

                ' The candidates are cycled: with three of them, successive calls return
                ' candidates 1, 2, 3, 1 and so on, as long as the list stays the same. No
                ' candidates resets the position to 0 and returns 0.
                If schedulesIDs.Count > 0 Then
                    If schedulesIDs.ContainsKey(serviceX_IDX + 1) Then
                        serviceX_IDX += 1
                    Else
                        serviceX_IDX = 1
                    End If
                    Return schedulesIDs(serviceX_IDX)
                End If
            End If

            serviceX_IDX = 0
            Return 0

        Catch ex As Exception
            mySYS.log.addlog("hasService: " & vbCrLf & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' flightID is an ArrayList read by late binding: item 0 is the flight number, item 1 the
    ''' origin and item 2 the destination.
    ''' </summary>
    Private Function searchService(ByVal flightID As Object) As Integer
        Try
            'LOOK FOR FLIGHT IN POOL
            mySYS.log.addlog(String.Format("Looking for service: {0} {1}/{2}", flightID(0), flightID(1), flightID(2)), clsLog.Level.DEBUG, moduleName)

            If schedules2.Count > 0 Then
                For Each flight In schedules2
                    ' Matches when the record's FlightNumber occurs inside item 0 and origin and
                    ' destination are equal. The first match in enumeration order wins.
                    If (flightID(0).ToString.Contains(flight.Value.FlightNumber)) And flight.Value.Origin = flightID(1) And flight.Value.Destination = flightID(2) Then
                        mySYS.log.addlog(String.Format("TIME: {0} FLTNO: {1}{2} AIRCRAFT: {3} ORIGIN: {4} DESTINATION: {5}", schedules2(flight.Key).Std.ToString("HHmm"), schedules2(flight.Key).Airline, schedules2(flight.Key).FlightNumber, schedules2(flight.Key).Aircraft, schedules2(flight.Key).Origin, schedules2(flight.Key).Destination), clsLog.Level.DEBUG, moduleName)
                        Return flight.Key
                    End If
                Next
                mySYS.log.addlog("SERVICE NOT FOUND", clsLog.Level.WARN, moduleName)
            End If

            ' Reached when nothing matched or the schedule is empty, after any SERVICE NOT FOUND
            ' entry; 0 means none.
            mySYS.log.addlog("EMPTY SCHEDULE", clsLog.Level.WARN, moduleName)
            Return 0
        Catch ex As Exception
            mySYS.log.addlog("searchService: " & ex.ToString, clsLog.Level.FATAL, moduleName)
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Event fired when the schedules.txt file changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub scheduleFileChanged(sender As Object, e As FileSystemEventArgs) Handles fsw.Changed
        ' SyncLock serializes overlapping handlers, and events are switched off while reloading,
        ' so the several Changed events one save can raise do not trigger repeated reloads. The
        ' one-second pause gives the writer time to finish. LoadSchedulesFromTXT catches its own
        ' errors, so events are always switched back on.
        SyncLock fsw
            fsw.EnableRaisingEvents = False
            mySYS.log.addlog("Schedules.txt file change detected. Reloading schedules...", clsLog.Level.DEBUG, moduleName)
            Threading.Thread.Sleep(1000)
            Me.LoadSchedulesFromTXT()
            fsw.EnableRaisingEvents = True
        End SyncLock
    End Sub

#End Region
    ''' <summary>
    ''' The override is empty, so no periodic work is done here; this service acts only through
    ''' calls and the watcher event.
    ''' </summary>
    Public Overrides Sub ServiceTask()

    End Sub
End Class
End Namespace
