Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

'the cockpit and cabin web pages (gate monitor, IFE, seat map, airport monitor) and the remaining routes (database, log,
'errors, status, static files, resource pages, SATCOM through the Skype stand-in, virtual paper) of the program's web server
Public Class WebPagesFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <GateMonitor><Mode>AUTO</Mode></GateMonitor>
                   <ACARS><SATCOMEnabled>True</SATCOMEnabled><PrinterEnabled>True</PrinterEnabled>
                       <SourceMETAR><%= StandInUrl("/metar/{STATION}.TXT") %></SourceMETAR></ACARS>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Directory.CreateDirectory(Path.Combine(DataFolder, "metar"))
        File.WriteAllText(Path.Combine(DataFolder, "metar", "LPMA.TXT"), "2024/01/01 12:00" & vbLf & "LPMA 011200Z 32012KT 9999 FEW030 18/12 Q1015" & vbLf)
        'the airports table as Tools > Database imports it from a CSV file (frmDatabase): the madeira airport only
        Dim fields = {"AirportID", "AirportName", "AirportCity", "AirportCountry", "AirportIATA", "AirportICAO", "AirportLatitude",
                      "AirportLongitude", "AirportAltitude", "AirporUTCOffset", "AirportDST", "AirportTimeZone"}
        Dim csv = "7,Madeira Airport,Funchal,Portugal,FNC,LPMA,32.6979,-16.7745,192,0,E,Atlantic/Madeira"
        Dim table = <table><fields><%= fields.Select(Function(f) <field name=<%= f %>/>) %></fields>
                        <data><row><%= fields.Select(Function(f, i) New XElement(f, csv.Split(","c)(i))) %></row></data></table>
        File.WriteAllText(Path.Combine(Folder, "database", "airports.xml"), table.ToString)
        'an airlines table that does not load (9199) with its message missing from ApplicationMessages.xml
        File.WriteAllText(Path.Combine(Folder, "database", "airlines.xml"), "<table><fields>")
        Dim messages = XDocument.Load(Path.Combine(Folder, "config", "ApplicationMessages.xml"))
        messages.Root.Elements("message").Where(Function(m) m.@id = "9199").Remove()
        messages.Save(Path.Combine(Folder, "config", "ApplicationMessages.xml"))
        File.WriteAllText(Path.Combine(Folder, "www", "test.json"), "{}")
    End Sub

    ''' <summary>the content type the web server gives a path</summary>
    Public Function ContentType(pathAndQuery As String) As String
        Using client As New WebClient
            client.DownloadString("http://127.0.0.1:" & WWWPort & pathAndQuery)
            Return client.ResponseHeaders("Content-Type")
        End Using
    End Function
End Class

<CollectionDefinition("webpages")>
Public Class WebPagesCollection
    Implements ICollectionFixture(Of WebPagesFixture)
End Class

<Collection("webpages")>
Public Class WebPagesTests
    Private ReadOnly program As WebPagesFixture

    Public Sub New(program As WebPagesFixture)
        Me.program = program
    End Sub

    Private Function ErrorId(answer As String) As String
        Return XElement.Parse(answer).<result>.<error>.<id>.Value
    End Function

    <Fact>
    Public Sub GateMonitorDataStatusAndTheDoorsEventGoToTheGateData()
        'in AUTO mode the FMS stand-in's empty route resets the gate once, soon after the start
        Assert.True(program.WaitFor(Function() program.HttpGet("/log?command=view&format=text&module=GATEMONITOR.STATUS").Contains("event RESET"), 20))
        Dim data = "/gatemonitor?command=control&update=data&mode=AUTO&airlineICAO=TAP&airlineIATA=TP&airlineName=TAP%20Air%20Portugal" &
                   "&flightNumber=1234&STD=12:30&destinationIATA=FNC&destinationICAO=LPMA&destinationName=Madeira&destinationCity=Funchal"
        Assert.Equal("OK", program.HttpGet(data))
        Assert.Equal("OK15", program.HttpGet("/gatemonitor?command=control&update=status&status=15"))
        'the simulator's entry doors open and close: in AUTO mode the gate closes
        program.HttpGet("/prosim?command=writedataref&dataref=doors.fwd_entry&value=True")
        program.HttpGet("/prosim?command=writedataref&dataref=doors.fwd_entry&value=False")
        Assert.True(program.WaitFor(Function() program.HttpGet("/gatemonitor?command=current") = "25", 10))
        Assert.Equal("15", program.HttpGet("/gatemonitor?command=previous"))
        Assert.Equal("OK", program.HttpGet("/gatemonitor?command=control&update=marquee&text=FNC%2BPXO%20BOARDING"))
        Dim gate = XElement.Parse(program.HttpGet("/gatemonitor/data.xml"))
        Assert.Equal("AUTO", gate.<mode>.Value)
        Assert.Equal("1234", gate.<flightNumber>.Value)
        Assert.Equal("320", gate.<windDirection>.Value) 'the destination's METAR
        Assert.Equal("18", gate.<temperatureC>.Value)
        Assert.Equal("FNC+PXO BOARDING", gate.<marquee>.Value)
        'a destination that is not in the airports table updates the flight all the same
        Assert.Equal("OK", program.HttpGet(data.Replace("destinationIATA=FNC", "destinationIATA=ZZZ").Replace("flightNumber=1234", "flightNumber=4321")))
        Assert.Equal("4321", XElement.Parse(program.HttpGet("/gatemonitor/data.xml")).<flightNumber>.Value)
        Assert.Contains("Missing or invalid key [status]", program.HttpGet("/gatemonitor?command=control&update=status"))
        Assert.Equal("9001", ErrorId(program.HttpGet("/gatemonitor")))
    End Sub

    <Fact>
    Public Sub GateMonitorProfilePageIsFilledAndListed()
        Dim page = program.HttpGet("/gatemonitor?profile=default&gate=b7")
        Assert.Contains("TERMINAL 1 &nbsp; GATE <span class=""big"">B7</span>", page)
        Assert.DoesNotContain("${", page)
        Assert.StartsWith("INVALID PROFILE", program.HttpGet("/gatemonitor?profile=..%2Fife"))
        Assert.Contains("""default""", program.HttpGet("/gatemonitor?command=listProfiles&format=JSON"))
        Assert.Equal("9003", ErrorId(program.HttpGet("/gatemonitor?command=listProfiles&format=CSV")))
    End Sub

    <Fact>
    Public Sub IfeAttendantCallsAndSignsGoToTheCabinData()
        Assert.Equal("True", program.HttpGet("/seatmap?command=dosetseat&seat=12C&name=Ana%20Silva"))
        Dim page = program.HttpGet("/ife?profile=default&seat=12c")
        Assert.Contains("SEAT 12C &nbsp; Ana Silva", page)
        Assert.DoesNotContain("${", page)
        Assert.Equal("OK", program.HttpGet("/ife?command=attendCall&seat=12c&request=WATER"))
        'a seat without a passenger
        Assert.Equal("OK", program.HttpGet("/ife?command=attendCall&seat=40K&request=CALL"))
        program.HttpGet("/prosim?command=writedataref&dataref=system.gates.B_SEATBELT_SIGN&value=True")
        Assert.Equal("OK", program.HttpGet("/ife?command=update&devicesoff=1"))
        Dim cabin = XElement.Parse(program.HttpGet("/ife/data.xml"))
        Dim calls = cabin.<attendCall>.<call>
        Assert.Equal({"12C", "Ana Silva", "WATER"}, {calls.@seat, calls.@name, calls.@request})
        Assert.Equal({"40K", "", "CALL"}, {calls.Last.@seat, calls.Last.@name, calls.Last.@request})
        Assert.Equal("1", cabin.<seatBelt>.Value)
        Assert.Equal("1", cabin.<devicesOff>.Value)
        Assert.Equal("False", program.HttpGet("/ife?command=set&element=seatbelt&state=0"))
        Assert.Equal("OK", program.HttpGet("/ife?command=attendCall&reset=1"))
        cabin = XElement.Parse(program.HttpGet("/ife/data.xml"))
        Assert.Empty(cabin.<attendCall>.<call>)
        Assert.Equal("0", cabin.<seatBelt>.Value)
        Assert.Contains("""default""", program.HttpGet("/ife?command=listProfiles&format=JSON"))
        Assert.Equal("9000", ErrorId(program.HttpGet("/ife")))
    End Sub

    <Fact>
    Public Sub SeatMapSetsAndGetsASeatOfTheCabinLayout()
        Assert.Equal("True", program.HttpGet("/seatmap?command=dosetseat&seat=5D&name=Rui%2BAna&paxtype=infant"))
        Assert.Equal("isVacant: False | Pax Name: Rui+Ana (infant)", program.HttpGet("/seatmap?command=dogetseat&seat=5d"))
        Assert.Equal("False", program.HttpGet("/seatmap?command=dosetseat&seat=1C&name=X")) 'no seat C in first class (2 rows)
        Assert.Equal("False", program.HttpGet("/seatmap?command=dosetseat&seat=25A&name=X")) '22 economy rows
        Dim map = program.HttpGet("/seatmap?command=show")
        Assert.Contains("<td class=""coach notVacant"">" & vbLf & "5D", map.Replace(vbCrLf, vbLf))
        Assert.Contains("24F", map)
        Assert.Equal("INVALID QUERY", program.HttpGet("/seatmap?command=dogetseat"))
    End Sub

    <Fact>
    Public Sub AirportMonitorProfilePageIsFilled()
        Dim page = program.HttpGet("/airportmonitor?profile=default")
        Assert.Contains("<h1>Lisbon Humberto Delgado</h1>", page)
        Assert.DoesNotContain("${", page)
        Assert.StartsWith("INVALID PROFILE", program.HttpGet("/airportmonitor?profile=..%2Fgatemonitor"))
        Assert.StartsWith("INVALID REQUEST", program.HttpGet("/airportmonitor"))
    End Sub

    <Fact>
    Public Sub DatabaseAnswersTheImportedTableWithAFilterAndItsErrorIds()
        Dim rows = XElement.Parse(program.HttpGet("/database?command=query&table=airports&filter=AirportID%3D7&type=SIMPLE"))
        Assert.Equal("Funchal", rows...<row>.@AirportCity)
        Assert.Contains("Madeira Airport", program.HttpGet("/database?command=query&table=airports&filter=AirportICAO%3D%27LPMA%27&format=JSON"))
        Assert.Equal("<ul id=""country-list"">" & vbLf & "  <li>FNC</li>" & vbLf & "</ul>",
                     program.HttpGet("/database?command=query&table=airports&filter=AirportCountry%3D%27Portugal%27&format=HTML&column=AirportIATA").Replace(vbCrLf, vbLf))
        Assert.Empty(XElement.Parse(program.HttpGet("/database?command=query&table=airports&filter=AirportICAO%3D%27LPPT%27"))...<row>)
        Assert.Equal("9001", ErrorId(program.HttpGet("/database")))
        Assert.Equal("9002", ErrorId(program.HttpGet("/database?command=insert")))
        Assert.Equal("9003", ErrorId(program.HttpGet("/database?command=query&table=airports&filter=AirportID%3D7&format=CSV")))
        Assert.Equal("9101", ErrorId(program.HttpGet("/database?command=query&table=runways&filter=X%3D1")))
        Assert.Equal("9102", ErrorId(program.HttpGet("/database?command=query&table=airports&filter=Runway%3D1")))
        Assert.Equal("9999", ErrorId(program.HttpGet("/database?command=query&table=airports")))
    End Sub

    <Fact>
    Public Sub LogErrorsAndStatusShowWhatTheRunDid()
        program.HttpGet("/seatmap?command=dogetseat&seat=7A")
        Assert.Contains("HTTP request processed: http://127.0.0.1:" & program.WWWPort & "/seatmap?command=dogetseat&amp;seat=7A",
                        program.HttpGet("/log?command=feed"))
        Dim view = program.HttpGet("/log?command=view&format=html&module=DATABASE.TABLE&level=FATAL")
        Assert.Contains("<tr class=""fatal"">", view)
        Assert.DoesNotContain("<tr class=""info"">", view)
        Assert.Contains("| FATAL | DATABASE.TABLE | System.Xml.XmlException", program.HttpGet("/errors"))
        Assert.DoesNotContain("| INFO |", program.HttpGet("/errors"))
        'the failed table's message id is not in ApplicationMessages.xml
        Assert.Contains("<tr><th>ID</th><td>9199</td></tr>" & vbLf & "<tr><th>Message</th><td>Error ID not found.</td></tr>",
                        program.HttpGet("/status").Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub IndexResourcePagesAndStaticFilesAnswerWithTheirContentTypes()
        Assert.Contains("/gatemonitor?profile=default", program.HttpGet("/"))
        Assert.Contains("/satcomDirectory.html", program.HttpGet("/index.html")) 'SATCOM is on
        Assert.Equal("PONG", program.HttpGet("/ping"))
        Assert.Contains("<title>PSU.Instructor", program.HttpGet("/instructor"))
        Assert.Contains("PSU.EFB", program.HttpGet("/efb"))
        Assert.Contains("Send message", program.HttpGet("/sendmessage"))
        Assert.Contains("Dispatch", program.HttpGet("/dispatch"))
        Assert.Contains("ATC station", program.HttpGet("/ATCStation"))
        Assert.Equal("text/html", program.ContentType("/gatemonitor/control.html"))
        Assert.Equal("text/css", program.ContentType("/css/seatmap.css"))
        Assert.Equal("image/png", program.ContentType("/images/ProSimUtils1.png")) 'the index page's image
        Assert.Equal("text/xml", program.ContentType("/ife/data.xml"))
        Assert.Equal("application/json", program.ContentType("/test.json")) 'config\contentType.xml
        Dim missing = Assert.Throws(Of WebException)(Sub() program.HttpGet("/nothing.html"))
        Assert.Equal(HttpStatusCode.NotFound, CType(missing.Response, HttpWebResponse).StatusCode)
    End Sub

    <Fact>
    Public Sub SatcomCallIsPlacedAndEndedWithItsPacketsAtTheCdu()
        Assert.Equal("OK", program.HttpGet("/satcom?command=addentry&service=SKYPE&alias=ops&skypeName=ops.desk"))
        Assert.Contains("ops.desk", program.HttpGet("/satcom?command=directory"))
        Assert.Equal("ALIAS ALREADY EXISTS", program.HttpGet("/satcom?command=addentry&service=SKYPE&alias=OPS&skypeName=x"))
        Assert.Equal("", program.HttpGet("/satcom?command=call&alias=OPS"))
        Dim dialing = program.WaitForReceived("SIM uplink satcom.call.status: 1")
        Assert.NotNull(dialing)
        Dim id = Regex.Match(dialing, "status: 1(\d+)$").Groups(1).Value
        Assert.NotNull(program.WaitForReceived("SIM uplink satcom.call.status: 2" & id))
        Assert.Equal("", program.HttpGet("/satcom?command=end&callid=" & id))
        Assert.NotNull(program.WaitForReceived("SIM uplink satcom.call.status: 0" & id))
        Assert.Equal("OK", program.HttpGet("/satcom?command=removeentry&alias=OPS"))
        Assert.DoesNotContain("ops.desk", program.HttpGet("/satcom?command=directoryfile"))
        Assert.Equal("COMMAND INVALID", program.HttpGet("/satcom?command=x"))
    End Sub

    <Fact>
    Public Sub APrintedMessageWithThePrinterPageBreaksIsOnTheVirtualPaper()
        Assert.Contains("Message sent to printer", program.HttpGet("/message?command=send&text=gate%20b7&printer=on"))
        Dim paper = XElement.Parse(program.HttpGet("/virtualpaper"))
        Assert.Equal({"ACARS BEGIN", "GATE B7", "ACARS END"}, paper.<div>.Select(Function(l) l.Value.Trim).Where(Function(l) l <> "").ToArray)
    End Sub

End Class
