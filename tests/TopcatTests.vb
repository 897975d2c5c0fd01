Imports System.IO
Imports Microsoft.Win32

'TOPCAT takeoff and landing performance (/topcat) with the TOPCAT stand-in (stubs/TOPCAT, copied beside the program)
'registered as a run registers it: App Paths\TOPCAT.exe in this run's own Mono machine registry (MONO_REGISTRY_PATH,
'which the program inherits) and the aircraft database in the user's Mono registry; the performance uplinks reach the
'simulator stand-in's CDU as "SIM uplink message.uplink.performance: ..."
Public Class TopcatFixture
    Inherits ProgramFixture

    Public Sub New()
        MyBase.New()
        'the program has started with it: later programs of this test run don't share this run's registry
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Nothing)
    End Sub

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><TOPCATEnabled>True</TOPCATEnabled></General>
                   <TOPCAT><AircraftID>1</AircraftID></TOPCAT>
                   <ACARS><SourceMETAR><%= StandInUrl("/metar/{STATION}.TXT") %></SourceMETAR></ACARS>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        Using key = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\TOPCAT.exe")
            key.SetValue("", Path.Combine(Folder, "TOPCAT.exe"))
        End Using
        Using key = Registry.CurrentUser.CreateSubKey("Software\TOPCAT - Jane Sample\TOPCAT\AIRCRAFT_DATABASE")
            key.SetValue("0", "CS-TST;B737-800;CFM56-7B26;B738;ABCD;Y189;189;20800;4500;41413;62732;79016;66361;B738")
            key.SetValue("1", "CS-TSU;B737-800;CFM56-7B27;B738;ABCE;Y186;186;20800;4500;41500;62732;79016;66361;B738")
        End Using
        'an airport with a long runway list (a reply larger than a pipe holds)
        File.AppendAllLines(Path.Combine(Folder, "runways.txt"),
            Enumerable.Range(1, 2500).Select(Function(i) "LPXL" & vbTab & "03" & vbTab & "X" & i & vbTab & "9000" & vbTab & "9000" & vbTab & "9000" & vbTab & "9000" & vbTab & "30"))
        Directory.CreateDirectory(Path.Combine(DataFolder, "metar"))
        File.WriteAllText(Path.Combine(DataFolder, "metar", "LPPT.TXT"), "2024/01/25 10:00" & vbLf & "LPPT 251000Z 35012KT 9999 FEW020 18/09 Q1021 NOSIG" & vbLf)
    End Sub
End Class

<CollectionDefinition("topcat")>
Public Class TopcatCollection
    Implements ICollectionFixture(Of TopcatFixture)
End Class

<Collection("topcat")>
Public Class TopcatTests
    Private ReadOnly program As TopcatFixture

    Public Sub New(program As TopcatFixture)
        Me.program = program
    End Sub

    ''' <summary>asks /topcat and returns the performance message it puts on the CDU</summary>
    Private Function Uplink(query As String) As String
        Dim uplinks = Function() program.StandIn.Received.Where(Function(l) l.Contains("SIM uplink message.uplink.performance:")).ToList
        Dim before = uplinks().Count
        Assert.Equal("", program.HttpGet("/topcat?" & query))
        Assert.True(program.WaitFor(Function() uplinks().Count > before, 30))
        Return uplinks().Last
    End Function

    Private Function Speed(message As String, name As String) As Integer
        Return CInt(message.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith(name & " ")).Split(" "c, "-"c)(1))
    End Function

    <Fact>
    Public Sub TheTopcatModuleIsReadyWithTheSelectedAircraft()
        'the module flags end with TOPCAT's: 0 = OK
        Assert.EndsWith("0", program.HttpGet("/server"))
    End Sub

    <Fact>
    Public Sub RunwaysAndIntersectionsOfAnAirport()
        Assert.Equal({"03", "21"}, program.HttpGet("/topcat?COMMAND=RUNWAYLIST&AIRPORT=LPPT").Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal({"21", "21N1"}, program.HttpGet("/topcat?COMMAND=INTERSECTIONLIST&RUNWAY=21").Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal("03", program.HttpGet("/topcat?COMMAND=RUNWAYLIST&AIRPORT=LPXL").Trim)
        Assert.Contains(" X2500", program.HttpGet("/topcat?COMMAND=INTERSECTIONLIST&RUNWAY=03"))
    End Sub

    <Fact>
    Public Sub TakeoffDataForTheWeightGoToTheCdu()
        Const query = "COMMAND=TAKEOFF&AIRPORT=LPPT&RUNWAY=03&FLAPS=5&THRUST=TO-1&ANTIICE=OFF&AIRCOND=ON&RUNWAYCOND=DRY&WINDDIR=350&WINDSPEED=12&TEMPERATURE=18&PRESSURE=1021&SHORTBEGIN=0&SHORTEND=0&TOW="
        Dim light = Uplink(query & "61.25")
        Assert.Contains("CS-TSU B738 CFM56-7B27", light)
        Assert.Contains("TOW 61250 KG", light)
        Assert.Contains("FLAPS 5 TO-1", light)
        Assert.Contains("10KT HW 7KT XW(L)", light)
        Assert.Contains("VR 146", light)
        Dim heavy = Uplink(query & "72.5")
        For Each v In {"V1", "VR", "V2"}
            Assert.True(Speed(heavy, v) > Speed(light, v), v)
        Next
    End Sub

    <Fact>
    Public Sub LandingDataForTheWeightAndBrakingModeGoToTheCdu()
        Const query = "COMMAND=LANDING&AIRPORT=LPPT&RUNWAY=21&FLAPS=30&LANDINGMODE=MANUAL&BRAKINGMODE=AB-2&ANTIICE=OFF&AIRCOND=ON&RUNWAYCOND=WET&WINDDIR=350&WINDSPEED=12&TEMPERATURE=18&PRESSURE=1021&SHORTBEGIN=500&LW="
        Dim light = Uplink(query & "58.5")
        Assert.Contains("LW 58500 KG", light)
        Assert.Contains("BRAKES AB-2", light)
        Assert.Contains("VREF 120", light)
        Assert.Contains("RWY AVAIL 3305", light)
        Assert.Contains("RWY REQ 1775", light)
        Dim heavy = Uplink(query & "64")
        Assert.True(Speed(heavy, "VREF") > Speed(light, "VREF"))
        Assert.True(Speed(heavy, "VAPP") > Speed(light, "VAPP"))
    End Sub

    <Fact>
    Public Sub WeatherFromTheCurrentWeatherSource()
        Assert.Equal("35012 181021", program.HttpGet("/topcat?COMMAND=WEATHER&station1=LPPT"))
    End Sub

    <Fact>
    Public Sub ErrorsArePassedOn()
        Const query = "COMMAND=TAKEOFF&FLAPS=5&THRUST=TO&ANTIICE=OFF&AIRCOND=ON&RUNWAYCOND=DRY&WINDDIR=0&WINDSPEED=0&TEMPERATURE=15&PRESSURE=1013&SHORTBEGIN=0&SHORTEND=0"
        Assert.Equal("ERR", program.HttpGet("/topcat?COMMAND=RUNWAYLIST&AIRPORT=ZZZZ"))
        Assert.Contains("ERROR: INVALID AIRPORT (ZZZZ)", Uplink(query & "&AIRPORT=ZZZZ&RUNWAY=03&TOW=60"))
        Assert.Contains("ERROR: INVALID INTERSECTION (99)", Uplink(query & "&AIRPORT=LPPT&RUNWAY=99&TOW=60"))
        Assert.Contains("TOW 91250 ABOVE LIMIT 79016 (MTOW)", Uplink(query & "&AIRPORT=LPPT&RUNWAY=03&TOW=91.25"))
        Assert.Equal("INVALID COMMAND", program.HttpGet("/topcat?COMMAND=NOTHING"))
    End Sub
End Class
