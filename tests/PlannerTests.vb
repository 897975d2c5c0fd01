Imports System.IO

'the virtual airline service (replies for pilot 807 and flights TAP1240/TAP1242 as data files of the stand-in) and the PFPX
'flight planner data (schedules.txt and FuelPolicy\STD.policy in a folder of the run), through /acars, /pfpx and /config;
'routes are written to the simulator folder's companyroutes.xml and checked by the simulator stand-in, uplinks reach its CDU
Public Class PlannerFixture
    Inherits ProgramFixture

    Public ReadOnly Property PfpxFolder As String
        Get
            Return Path.Combine(Folder, "pfpx")
        End Get
    End Property

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><PFPXEnabled>True</PFPXEnabled><VAEnabled>True</VAEnabled></General>
                   <ACARS><SourceAOCINIT>PFPX</SourceAOCINIT><SourceLOADSHEET>PFPX</SourceLOADSHEET></ACARS>
                   <PFPX><DataFolder><%= PfpxFolder %></DataFolder></PFPX>
                   <VA><PilotID>807</PilotID><GetMyServicePath><%= StandInUrl("/va/pilot/{pilotid}.xml") %></GetMyServicePath>
                       <GetFlightPath><%= StandInUrl("/va/flight/{flightno}.xml") %></GetFlightPath></VA>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Directory.CreateDirectory(Path.Combine(PfpxFolder, "FuelPolicy"))
        File.WriteAllText(Path.Combine(PfpxFolder, "FuelPolicy", "STD.policy"), "<PFPX_FUEL_POLICY><Name>STD</Name><ContingencyPercent>5</ContingencyPercent></PFPX_FUEL_POLICY>")
        WriteSchedules()
        Directory.CreateDirectory(Path.Combine(DataFolder, "va", "pilot"))
        Directory.CreateDirectory(Path.Combine(DataFolder, "va", "flight"))
        File.WriteAllText(Path.Combine(DataFolder, "va", "pilot", "807.xml"), VaFlight("1240", "NAKOS UN872 PRT").ToString)
        File.WriteAllText(Path.Combine(DataFolder, "va", "flight", "TAP1240.xml"), VaFlight("1240", "NAKOS UN872 PRT").ToString)
        File.WriteAllText(Path.Combine(DataFolder, "va", "flight", "TAP1242.xml"), VaFlight("1242", "NAKOS UN872 P/RT").ToString)
    End Sub

    ''' <summary>schedules.txt: TAP1902 LPFR-LPPT out of the time frame (+20 h) before TAP1900 LPPT-LPFR in it (+1 h), and the extra flights</summary>
    Public Sub WriteSchedules(ParamArray extra As XElement())
        Dim list = <PFPX_FLIGHT_LIST>
                       <%= Flight("1902", "LPFR", "LPPT", 20, "51000", "57000", "VFA UN870 ESP") %>
                       <%= Flight("1900", "LPPT", "LPFR", 1, "52000", "58500.7", "ESP UN870 VFA") %>
                       <%= extra %>
                   </PFPX_FLIGHT_LIST>
        File.WriteAllText(Path.Combine(PfpxFolder, "schedules.txt"), list.ToString)
    End Sub

    Public Shared Function Flight(number As String, from As String, [to] As String, hours As Integer, zfw As String, tow As String, route As String) As XElement
        Dim std = DateTime.UtcNow.AddHours(hours)
        Return <FLIGHT>
                   <Airline>TAP</Airline><FlightNumber><%= number %></FlightNumber><Aircraft>CSTST</Aircraft><AircraftType>B738</AircraftType>
                   <From><%= from %></From><To><%= [to] %></To>
                   <STD><%= std.ToString("yyyy-MM-dd HH:mm") %></STD><STA><%= std.AddHours(1).ToString("yyyy-MM-dd HH:mm") %></STA>
                   <FuelPolicy>STD</FuelPolicy><ZFW><%= zfw %></ZFW><TOW><%= tow %></TOW>
                   <Alternate>LPPR</Alternate><Alternate>LPMA</Alternate><Pax>150</Pax><Alternate>LEVC</Alternate>
                   <ATC>(FPL-TAP<%= number %>-IS -B738/M -<%= from %>1000 -N0430F240 <%= route %> -<%= [to] %>0100)</ATC>
                   <Route><PFPXRoute><General><ATC><%= route %></ATC></General></PFPXRoute></Route>
                   <Release><%= String.Join(vbTab, "FUEL PLAN (KG)", "STD", "", "") & vbLf & String.Join(vbTab, "TRIP", [to], "2500", "0100") %></Release>
               </FLIGHT>
    End Function

    Private Shared Function VaFlight(number As String, route As String) As XElement
        Return <VA_FLIGHTS><Result>True</Result><Flight><PilotID>807</PilotID><Airline>TAP</Airline><FlightNumber><%= number %></FlightNumber>
                   <Aircraft>B738</Aircraft><From>LPPT</From><To>LPPR</To><STD>1100</STD><STA>1200</STA><Route><%= route %></Route></Flight></VA_FLIGHTS>
    End Function

    Public Function CompanyRoutes() As String
        Return File.ReadAllText(Path.Combine(SimFolder, "companyroutes.xml"))
    End Function
End Class

<CollectionDefinition("planner")>
Public Class PlannerCollection
    Implements ICollectionFixture(Of PlannerFixture)
End Class

<Collection("planner")>
Public Class PlannerTests
    Private ReadOnly program As PlannerFixture

    Public Sub New(program As PlannerFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub TheScheduleIsListedAndReloadedWhenTheFileChanges()
        Dim table = program.HttpGet("/pfpx?command=schedules")
        Assert.Contains("<td>TAP1900</td>", table)
        Assert.Contains("<td>TAP1902</td>", table)

        program.WriteSchedules(PlannerFixture.Flight("1906", "LPPR", "LPPT", 30, "50000", "56000", "PRT UN872 NAKOS"))
        Assert.True(program.WaitFor(Function() program.HttpGet("/pfpx?command=schedules").Contains("<td>TAP1906</td>"), 20))
        'the airport filter of the xml list
        Dim xml = XElement.Parse(program.HttpGet("/pfpx?command=schedules&format=xml&airport=LPPR"))
        Assert.Equal({"1906"}, xml.Elements("Flight").Select(Function(f) f.Element("FlightNumber").Value))
        Threading.Thread.Sleep(2500) 'the watcher's next event of the same write reloads once more
    End Sub

    <Fact>
    Public Sub AcarsInitRouteAndLoadsheetComeFromPfpx()
        Assert.Equal("PFPX", program.HttpGet("/config?command=initfplsource&newsource=pfpx"))
        'no flight from LPFR inside the time frame; without an airport the one inside it, not the first of the file
        Assert.Equal("", program.HttpGet("/acars?command=aoc.preflight.init.auto&ref=LPFR"))
        Assert.EndsWith("LPPTLPFRTAP1900", program.HttpGet("/acars?command=aoc.preflight.init.auto"))

        Dim route = program.HttpGet("/acars?command=aoc.request.fpl.load&flightno=TAP1900&dep=LPPT&arr=LPFR&day=" & DateTime.UtcNow.AddHours(1).ToString("dd"))
        Assert.Equal("0LPPT ESP UN870 VFA LPFR", route)
        Assert.Contains(">LPPT ESP UN870 VFA LPFR<", program.CompanyRoutes())

        'another flight loaded by its commercial number; the loadsheet is the current flight's, fuel = round(TOW - ZFW)
        Assert.Equal("True", program.HttpGet("/pfpx?command=loadflight&flightid=TAP1902"))
        Assert.Equal("False", program.HttpGet("/pfpx?command=loadflight&flightid=TAP9999"))
        program.HttpGet("/acars?command=aoc.preflight.loadsheet.request")
        Dim sheet = program.WaitForReceived("SIM uplink message.uplink.loadsheet: ")
        Assert.NotNull(sheet)
        Assert.Contains("TAP1900 LPPT-LPFR", sheet)
        Assert.Contains("ZFW 52000", sheet)
        Assert.Contains("TOW 58500.7", sheet)
        Assert.Contains("FUEL 6501", sheet)
    End Sub

    <Fact>
    Public Sub PfpxCommandsGiveTheFlightsVariablesRouteAndTemplates()
        Assert.Equal("51000", program.HttpGet("/pfpx?command=getvar&flightid=TAP1902&var=PFPX.FLIGHT.ZFW"))
        Dim vars = program.HttpGet("/pfpx?command=listvars")
        Assert.Contains("PFPX.FLIGHT.RELEASE.FUELPLAN.TRIP.FUEL => 2500", vars)
        Assert.Contains("PFPX.FLIGHT.FUEL_POLICY.ContingencyPercent => 5", vars)
        Assert.Contains("PFPX.FLIGHT.ROUTE.INITFL => 240", vars)
        Assert.Contains("PFPX.FLIGHT.ALTERNATE.2 => LEVC", vars)

        Assert.Equal("0LPFR VFA UN870 ESP LPPT", program.HttpGet("/pfpx?command=getroute&flightid=TAP1902"))
        program.HttpGet("/pfpx?command=acceptroute")
        Assert.NotNull(program.WaitForReceived("SIM route loaded: LPFR VFA UN870 ESP LPPT"))
        Assert.Equal("Route for Flight XYZ999 not found", program.HttpGet("/pfpx?command=getroute&flightid=XYZ999"))

        program.HttpGet("/pfpx?command=template&flightid=TAP1902&template=pfpx.ofp.txt&name=ofp")
        Dim ofp = program.WaitForReceived("SIM uplink message.uplink.ofp: ")
        Assert.NotNull(ofp)
        Assert.Contains("TAP1902 LPFR-LPPT", ofp)
        Assert.Contains("TRIP 2500 0100", ofp)
        'a template saved with line feeds alone and a number in an output value; a template in a format other than txt
        Dim templates = Path.Combine(program.Folder, "templates")
        File.WriteAllText(Path.Combine(templates, "lf.txt"), "<template format=""txt""/>" & vbLf & "ZFW ${PFPX.FLIGHT.ZFW} X2 <output value=""PFPX.FLIGHT.ZFW*2""/>" & vbLf)
        program.HttpGet("/pfpx?command=template&flightid=TAP1902&template=lf.txt&name=ofp")
        Assert.NotNull(program.WaitForReceived("ZFW 51000 X2 102000"))
        File.WriteAllText(Path.Combine(templates, "text.txt"), "<template format=""text""/>" & vbCrLf & "<caption text=""PLAIN""/>")
        program.HttpGet("/pfpx?command=template&flightid=TAP1902&template=text.txt&name=ofp")
        Assert.NotNull(program.WaitForReceived("PLAIN"))

        Assert.Equal("OK", program.HttpGet("/pfpx?command=ack"))
        Assert.Equal("COMMAND INVALID", program.HttpGet("/pfpx?command=nothing"))
    End Sub

    <Fact>
    Public Sub VirtualAirlineGivesTheFlightAndItsRoute()
        Assert.Equal("VA", program.HttpGet("/config?command=initfplsource&newsource=va"))
        Assert.EndsWith("LPPTLPPRTAP1240", program.HttpGet("/acars?command=aoc.preflight.init.auto"))

        'the flight given by init: its route is written and checked
        Dim fpl = "/acars?command=aoc.request.fpl.load&dep=LPPT&arr=LPPR&flightno="
        Assert.Equal("0LPPT NAKOS UN872 PRT LPPR", program.HttpGet(fpl & "TAP1240&day=" & DateTime.Now.ToString("dd")))
        Assert.Contains(">LPPT NAKOS UN872 PRT LPPR<", program.CompanyRoutes())
        'another flight is looked up; with an invalid waypoint only origin and destination are kept
        Assert.Equal("0LPPT LPPR", program.HttpGet(fpl & "TAP1242&day=00"))
        Assert.Contains(">LPPT LPPR<", program.CompanyRoutes())
        Assert.Equal("", program.HttpGet(fpl & "TAP9999&day=00"))
    End Sub
End Class

<Collection("program")>
Public Class PlannerDisabledTests
    Private ReadOnly program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub PfpxAnswersThatItIsDisabled()
        Assert.Equal("PFPX MODULE DISABLED", program.HttpGet("/pfpx?command=schedules"))
    End Sub
End Class
