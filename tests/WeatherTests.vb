Imports System.IO

'weather and ATIS as the cockpit asks for them: METAR/TAF files served by the stand-in (ONLINE), an ActiveSky snapshot and
'the VATSIM/IVAO metar/taf paths of their status files; the uplinks reach the simulator stand-in
Public Class WeatherFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><VATSIMEnabled>True</VATSIMEnabled><IVAOEnabled>True</IVAOEnabled></General>
                   <ACARS>
                       <SourceMETAR><%= StandInUrl("/metar/{STATION}.TXT") %></SourceMETAR>
                       <SourceTAF><%= StandInUrl("/taf/{STATION}.TXT") %></SourceTAF>
                       <SourceATIS>WEATHER</SourceATIS>
                       <WeatherProgramFolder><%= Path.Combine(DataFolder, "activesky") %></WeatherProgramFolder>
                   </ACARS>
                   <VATSIM><StatusAddress><%= StandInUrl("/vatsim/status.txt") %></StatusAddress></VATSIM>
                   <IVAO><StatusAddress><%= StandInUrl("/ivao/status.txt") %></StatusAddress></IVAO>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Write("metar/LPPT.TXT", "2024/01/01 10:00" & vbLf & "LPPT 011000Z 31012KT 9999 FEW025 18/10 Q1021 NOSIG" & vbLf)
        Write("metar/LPFR.TXT", "2024/01/01 10:00" & vbLf & "LPFR 011000Z 27008KT CAVOK 20/12 Q1019" & vbLf)
        Write("metar/LPPR.TXT", "2024/01/01 10:00" & vbLf & "LPPR 011000Z 35010KT 9999 FEW030 16/09 Q1022" & vbLf)
        Write("taf/LPPT.TXT", "2024/01/01 09:00" & vbLf & "TAF LPPT 010900Z 0109/0212 32010KT 9999 FEW025" & vbLf)
        Write("taf/LPFR.TXT", "2024/01/01 09:00" & vbLf & "TAF LPFR 010900Z 0109/0212 28008KT CAVOK" & vbLf)
        Write("activesky/current_wx_snapshot.txt", "LPPT::LPPT 011000Z 05005KT 4000 BR BKN008 12/11 Q1008::TAF LPPT 010900Z 0109/0212 05005KT 4000 BR" & vbCrLf)
        Write("vatsim/status.txt", "metar0=" & StandInUrl("/vatsim/metar") & vbCrLf & "url0=" & StandInUrl("/vatsim/whazzup.txt") & vbCrLf)
        Write("vatsim/whazzup.txt", "!GENERAL:" & vbCrLf & "!CLIENTS:" & vbCrLf & "!SERVERS:" & vbCrLf)
        Write("vatsim/metar/LPPT.TXT", "LPPT 011000Z 20005KT 9999 Q1015")
        Write("vatsim/metar/LPFR.TXT", "LPFR 011000Z 21005KT 9999 Q1016")
        Write("ivao/status.txt", "metar0=" & StandInUrl("/ivao/metar") & vbLf & "taf0=" & StandInUrl("/ivao/taf") & vbLf & "url0=" & StandInUrl("/ivao/whazzup.txt") & vbLf)
        Write("ivao/whazzup.txt", "!GENERAL" & vbLf & "!CLIENTS" & vbLf & "!SERVERS" & vbLf)
        Write("ivao/metar/LPPT.TXT", "LPPT 011000Z 22005KT 9999 Q1017")
        Write("ivao/metar/LPFR.TXT", "LPFR 011000Z 23005KT 9999 Q1018")
        Write("ivao/taf/LPPT.TXT", "TAF LPPT 010900Z 0109/0212 22005KT")
        Write("ivao/taf/LPFR.TXT", "TAF LPFR 010900Z 0109/0212 23005KT")
    End Sub

    Public Sub Write(relative As String, text As String)
        Dim f = Path.Combine(DataFolder, relative)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, text)
    End Sub

    ''' <summary>sets the weather source as the cockpit does and returns the source in force</summary>
    Public Function WeatherSource(source As String) As String
        Return HttpGet("/config?command=weathersource&newsource=" & source)
    End Function

    ''' <summary>the weather request of the CDU (2S) for two stations and no third</summary>
    Public Sub RequestWeather(station1 As String, station2 As String, Optional taf As Boolean = True)
        HttpGet("/acars?message=2S&type=&station1=" & station1 & "&station2=" & station2 & "&metar=SEL&taf=" & If(taf, "SEL", ""))
    End Sub
End Class

<CollectionDefinition("weather")>
Public Class WeatherCollection
    Implements ICollectionFixture(Of WeatherFixture)
End Class

<Collection("weather")>
Public Class WeatherTests
    Private ReadOnly program As WeatherFixture

    Public Sub New(program As WeatherFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub TheWeatherUplinkBringsTheMetarAndTafOfEachStationAsked()
        program.WeatherSource("online")
        program.RequestWeather("LPPT", "LPFR")
        Dim uplink = program.WaitForReceived("TAF LPFR 010900Z 0109/0212 28008KT")
        Assert.NotNull(uplink)
        Assert.StartsWith("SIM uplink 2U:", uplink)
        Assert.Contains("LPPT 011000Z 31012KT", uplink)
        Assert.Contains("LPFR 011000Z 27008KT", uplink)
        Assert.Contains("TAF LPPT 010900Z 0109/0212 32010KT", uplink)
    End Sub

    <Fact>
    Public Sub SwitchedToActiveSkyTheReportsComeFromTheSnapshotAndFollowItsChanges()
        Try
            Assert.Equal("ACTIVESKY", program.WeatherSource("activesky"))
            program.RequestWeather("LPPT", "LPXX")
            Dim uplink = program.WaitForReceived("LPPT 011000Z 05005KT")
            Assert.NotNull(uplink)
            Assert.Contains("METAR UNAVAILABLE FOR LPXX", uplink)
            Assert.Contains("TAF LPPT 010900Z 0109/0212 05005KT", uplink)
            Assert.Contains("TAF UNAVAILABLE FOR LPXX", uplink)

            program.Write("activesky/current_wx_snapshot.txt", "LPPT::LPPT 011030Z 09020KT 2000 RA OVC005 10/09 Q1001::*" & vbCrLf)
            program.RequestWeather("LPPT", "LPXX")
            uplink = program.WaitForReceived("LPPT 011030Z 09020KT")
            Assert.NotNull(uplink)
            Assert.Contains("TAF UNAVAILABLE FOR LPPT", uplink)
        Finally
            program.WeatherSource("online")
        End Try
    End Sub

    <Fact>
    Public Sub TheNetworksReportsComeOneALine()
        Try
            Assert.Equal("VATSIM", program.WeatherSource("vatsim"))
            program.RequestWeather("LPPT", "LPFR", False)
            Assert.NotNull(program.WaitForReceived("Q1015" & vbLf & "LPFR 011000Z 21005KT 9999 Q1016" & vbLf))

            Assert.Equal("IVAO", program.WeatherSource("ivao"))
            program.RequestWeather("LPPT", "LPFR")
            Dim uplink = program.WaitForReceived("Q1017" & vbLf & "LPFR 011000Z 23005KT 9999 Q1018" & vbLf)
            Assert.NotNull(uplink)
            Assert.Contains("TAF LPPT 010900Z 0109/0212 22005KT" & vbLf & "TAF LPFR", uplink)
        Finally
            program.WeatherSource("online")
        End Try
    End Sub

    <Fact>
    Public Sub TheDecodedReportOfAStation()
        program.WeatherSource("online")
        Dim decoded = program.HttpGet("/weather?command=decode&icao=LPFR")
        Assert.Contains("WEATHER.STATION => LPFR", decoded)
        Assert.Contains("WEATHER.VISIBILITY.CAVOK => True", decoded)
    End Sub

    <Fact>
    Public Sub TheAtisFollowsTheMetarAndTheGenericOneIsSpoken()
        Dim atis = program.HttpGet("/atis?command=generate&metar=" & Uri.EscapeDataString("LPPT 011000Z 24018G28KT 1200 R03/1000U OVC004 18/10 Q0998"))
        Assert.Contains("WIND 240 DEGREES  18 KNOTS, GUSTS 28 KNOTS", atis)
        Assert.Contains("VISIBILITY 1200 METERS", atis)
        Assert.Contains("RUNWAY 03 1000 METERS, INCREASING", atis)
        Assert.Contains("QNH 0998", atis)
        'a fraction of a statute mile, a thunderstorm without precipitation, and remarks that are no present weather
        atis = program.HttpGet("/atis?command=generate&metar=" & Uri.EscapeDataString("KJFK 011000Z 24010KT 1/2SM VCTS FG OVC002 18/17 A2992 RMK AO2 RAB15 LTG DSNT"))
        Assert.Contains("VISIBILITY 1/2 STATUTE MILES", atis)
        Assert.Contains("THUNDERSTORM IN THE VICINITY", atis)
        Assert.DoesNotContain("RAIN", atis)
        Assert.DoesNotContain("DUSTSTORM", atis)

        program.WeatherSource("online")
        'the transition altitude of LPFR at the simulator (6000) and its QNH 1019 give level 65
        atis = program.HttpGet("/atis?command=generic&airport=LPFR&mode=synth")
        Assert.StartsWith("LPFR ARRIVAL AND DEPARTURE INFORMATION RECORDED AT 1000Z, TRANSITION LEVEL 65, ", atis)
        Assert.True(program.WaitFor(Function() program.Output.ToString.Contains("] " & atis), 10))
    End Sub

    <Fact>
    Public Sub TheSynthSaysTheMessage()
        Assert.Equal("saying", program.HttpGet("/audio?command=synth&msg=" & Uri.EscapeDataString("cabin crew prepare for landing")))
        Assert.True(program.WaitFor(Function() program.Output.ToString.Contains("[speech Female rate=-3 volume=100] cabin crew prepare for landing"), 10))
    End Sub

    <Fact>
    Public Sub TheAtisIsUplinkedOnceOrWhenItChangesUntilStopped()
        program.WeatherSource("online")
        program.HttpGet("/config?command=atissource&newsource=WEATHER")
        program.HttpGet("/acars?message=5D&airport=LPFR&type=&mode=singlereport")
        Assert.StartsWith("SIM uplink A9:", program.WaitForReceived("LPFR ARRIVAL AND DEPARTURE INFORMATION RECORDED AT 1000Z"))

        program.HttpGet("/acars?message=5D&airport=LPPR&type=&mode=autoupdatestart")
        Assert.NotNull(program.WaitForReceived("LPPR ARRIVAL AND DEPARTURE INFORMATION RECORDED AT 1000Z"))
        program.Write("metar/LPPR.TXT", "2024/01/01 10:30" & vbLf & "LPPR 011030Z 01015KT 8000 SCT020 15/09 Q1020" & vbLf)
        Assert.NotNull(program.WaitForReceived("LPPR ARRIVAL AND DEPARTURE INFORMATION RECORDED AT 1030Z", 75))

        program.HttpGet("/acars?message=5D&airport=LPPR&type=&mode=autoupdatestop")
        program.Write("metar/LPPR.TXT", "2024/01/01 11:00" & vbLf & "LPPR 011100Z 03020KT 6000 BKN015 14/09 Q1019" & vbLf)
        Assert.Null(program.WaitForReceived("RECORDED AT 1100Z", 70))
    End Sub

    <Fact>
    Public Sub AStationWithoutAtisIsToldOnceAndTheMonitorStops()
        Try
            program.HttpGet("/config?command=atissource&newsource=IVAO")
            'once IVAO's whazzup is in
            Assert.True(program.WaitFor(Function() program.HttpGet("/ivao?command=atis&station=LPXX") = "STATION NOT FOUND"))
            program.HttpGet("/acars?message=5D&airport=LPXX&type=&mode=autoupdatestart")
            Assert.StartsWith("SIM uplink A9:", program.WaitForReceived("STATION NOT FOUND"))
            Threading.Thread.Sleep(3000)
            Assert.Single(program.StandIn.Received.Where(Function(l) l.Contains("STATION NOT FOUND")))
        Finally
            program.HttpGet("/config?command=atissource&newsource=WEATHER")
        End Try
    End Sub

End Class
