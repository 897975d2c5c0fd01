Imports System.IO
Imports System.Net.Sockets
Imports System.Text

'the online networks: VATSIM (status.txt and whazzup on the stand-in, CID 1234567 with a flight LPPT-LPFR filed), the vPilot
'plugin over the APP port, and IVAO with the same data; the aircraft is put near Lisbon through the FSUIPC offsets 6010/6018
Public Class VatsimFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><VATSIMEnabled>True</VATSIMEnabled><CPDLCEnabled>True</CPDLCEnabled></General>
                   <VATSIM><StatusAddress><%= StandInUrl("/vatsim/status.txt") %></StatusAddress><CID>1234567</CID><vPilotPlugin>True</vPilotPlugin></VATSIM>
                   <CPDLC><Source>VATSIM</Source></CPDLC>
                   <ACARS><SourceAOCINIT>VATSIM</SourceAOCINIT><SourceCLX>VATSIM</SourceCLX></ACARS>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        WriteNetworkData(Me, "vatsim")
    End Sub

    ''' <summary>a whazzup client line: callsign:id:name:type:frequency:lat:lon:... (11 from, 13 to, 30 route, 35 ATIS)</summary>
    Private Shared Function Client(callsign As String, id As String, type As String, lat As String, lon As String, Optional frequency As String = "",
                                   Optional from As String = "", Optional [to] As String = "", Optional route As String = "", Optional atis As String = "") As String
        Dim f(39) As String
        f(0) = callsign : f(1) = id : f(2) = "NAME" : f(3) = type : f(4) = frequency : f(5) = lat : f(6) = lon
        f(11) = from : f(13) = [to] : f(30) = route : f(35) = atis
        Return String.Join(":", f.Select(Function(x) If(x, "")))
    End Function

    ''' <summary>status.txt (CRLF, as served) pointing at the whazzup and METAR of the stand-in, and the whazzup</summary>
    Public Shared Sub WriteNetworkData(program As ProgramFixture, network As String)
        Dim folder = Path.Combine(program.DataFolder, network)
        Directory.CreateDirectory(folder)
        Directory.CreateDirectory(Path.Combine(program.DataFolder, "metar"))
        File.WriteAllText(Path.Combine(program.DataFolder, "metar", "LPPT.TXT"), "LPPT 011200Z 33010KT CAVOK 20/10 Q1015")
        File.WriteAllText(Path.Combine(folder, "status.txt"), String.Join(vbCrLf, {"; status", "msg0=welcome",
            "url0=" & program.StandInUrl("/" & network & "/whazzup.txt"), "metar0=" & program.StandInUrl("/metar"), "taf0=" & program.StandInUrl("/taf")}) & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "whazzup.txt"), String.Join(vbCrLf, {"!GENERAL:", "VERSION = 8", "!CLIENTS:",
            Client("TAP123", "1234567", "PILOT", "38.77", "-9.13", from:="LPPT", [to]:="LPFR", route:="TROIA UN873 ESP"),
            Client("LPPT_TWR", "101", "ATC", "38.78", "-9.13", "118.100"),
            Client("LPPC_CTR", "102", "ATC", "39.00", "-9.00", "125.550"),
            Client("LPFR_TWR", "103", "ATC", "37.01", "-7.97", "120.750"),
            Client("LPFR_APP", "104", "ATC", "37.01", "-7.97", "119.400"),
            Client("EGTT_CTR", "105", "ATC", "51.50", "-0.50", "127.100"),
            Client("LPPT_ATIS", "106", "ATC", "38.78", "-9.13", "124.150", atis:="LPPT_ATIS^" & ChrW(167) & "LISBON INFORMATION A^" & ChrW(167) & "RWY 03 IN USE"),
            "!SERVERS:"}) & vbCrLf)
    End Sub

    ''' <summary>puts the aircraft at Lisbon (FSUIPC latitude 6010, longitude 6018)</summary>
    Public Shared Sub SetPositionAtLisbon(program As ProgramFixture)
        Assert.True(program.WaitFor(Function() program.HttpGet("/fs?command=fsuipc&rw=W&offset=6010&type=DOUBLE&value=38.77") = ""))
        Assert.Equal("", program.HttpGet("/fs?command=fsuipc&rw=W&offset=6018&type=DOUBLE&value=-9.13"))
    End Sub
End Class

'the same data, but the configured CID has no flight in it
Public Class UnknownCidFixture
    Inherits VatsimFixture

    Protected Overrides Function Settings() As XElement
        Dim s = MyBase.Settings()
        s.Element("VATSIM").SetElementValue("CID", "7654321")
        Return s
    End Function
End Class

Public Class IvaoFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><IVAOEnabled>True</IVAOEnabled><CPDLCEnabled>True</CPDLCEnabled></General>
                   <IVAO><StatusAddress><%= StandInUrl("/ivao/status.txt") %></StatusAddress><VID>1234567</VID></IVAO>
                   <CPDLC><Source>IVAO</Source></CPDLC>
                   <ACARS><SourceAOCINIT>IVAO</SourceAOCINIT></ACARS>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        VatsimFixture.WriteNetworkData(Me, "ivao")
    End Sub
End Class

<CollectionDefinition("vatsim")>
Public Class VatsimCollection
    Implements ICollectionFixture(Of VatsimFixture)
End Class

<CollectionDefinition("unknowncid")>
Public Class UnknownCidCollection
    Implements ICollectionFixture(Of UnknownCidFixture)
End Class

<CollectionDefinition("ivao")>
Public Class IvaoCollection
    Implements ICollectionFixture(Of IvaoFixture)
End Class

<Collection("vatsim")>
Public Class VatsimTests
    Private ReadOnly program As VatsimFixture

    Public Sub New(program As VatsimFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub TheServiceTurnsOkAndAnswersAtisAndMetar()
        'the third digit of /server is VATSIM's status: 0 once status.txt is read
        Assert.True(program.WaitFor(Function() program.HttpGet("/server").Substring(2, 1) = "0"))
        Assert.True(program.WaitFor(Function() program.HttpGet("/vatsim?command=atis&station=LPPT") <> "SERVICE ERROR"))
        Assert.Equal("LISBON INFORMATION A" & vbLf & "RWY 03 IN USE", program.HttpGet("/vatsim?command=atis&station=LPPT"))
        Assert.Equal("STATION NOT FOUND", program.HttpGet("/vatsim?command=atis&station=LPFR"))
        Assert.Equal("SERVICE ERROR", program.HttpGet("/vatsim?command=atis"))
        Assert.Equal("LPPT 011200Z 33010KT CAVOK 20/10 Q1015", program.HttpGet("/vatsim?command=weather&type=metar&station=LPPT"))
    End Sub

    <Fact>
    Public Sub TheStationsInRangeAreListedAndOnlyTheyAcceptALogon()
        VatsimFixture.SetPositionAtLisbon(program)
        'the service finds them on its next run (60 s)
        Assert.True(program.WaitFor(Function() program.HttpGet("/cpdlc?command=stations").Contains("LPPT.TWR"), 90))
        Dim stations = program.HttpGet("/cpdlc?command=stations&debug=1")
        For Each s In {"UNICOM => 122.8", "LPPT.TWR => 118.100", "LPPC.CTR => 125.550", "LPFR.APP => 119.400"}
            Assert.Contains(s, stations)
        Next
        'a tower 115 nm away (beyond 20) and a centre beyond 500 nm
        Assert.DoesNotContain("LPFR.TWR", stations)
        Assert.DoesNotContain("EGTT", stations)

        program.HttpGet("/cpdlc?command=logon&callsign=TAP123&atcunit=EGTT.CTR")
        Assert.Equal("", program.HttpGet("/cpdlc?command=logonresponse"))
        program.HttpGet("/cpdlc?command=logon&callsign=TAP123&atcunit=LPPT.TWR")
        Assert.Equal("1LPPT.TWR", program.HttpGet("/cpdlc?command=logonresponse"))
    End Sub

    <Fact>
    Public Sub TheFiledFlightFillsTheInitAndItsRouteIsValidated()
        Assert.True(program.WaitFor(Function() program.HttpGet("/acars?command=aoc.preflight.init.auto") <> ""))
        Assert.EndsWith("LPPTLPFRTAP123", program.HttpGet("/acars?command=aoc.preflight.init.auto"))
        Assert.Equal("0LPPT TROIA UN873 ESP LPFR", program.HttpGet("/acars?command=aoc.request.fpl.load&flightno=TAP123&dep=LPPT&arr=LPFR&day=" & Now.ToString("dd")))
        Assert.Contains("LPPT TROIA UN873 ESP LPFR", File.ReadAllText(Path.Combine(program.SimFolder, "companyroutes.xml")))
    End Sub

    ''' <summary>what the APP server sent to the client until the text came (or 30 s passed)</summary>
    Private Shared Function ReadUntil(client As TcpClient, text As String) As String
        Dim got As New StringBuilder, buffer(1023) As Byte, until = Now.AddSeconds(30)
        client.GetStream().ReadTimeout = 1000
        While Not got.ToString.Contains(text) AndAlso Now < until
            Try
                got.Append(Encoding.UTF8.GetString(buffer, 0, client.GetStream().Read(buffer, 0, buffer.Length)))
            Catch ex As IOException
            End Try
        End While
        Return got.ToString
    End Function

    Private Shared Sub Send(client As TcpClient, packet As String)
        Dim data = Encoding.UTF8.GetBytes(packet & vbCr)
        client.GetStream().Write(data, 0, data.Length)
    End Sub

    <Fact>
    Public Sub TheVpilotPluginGetsUplinkedAndDownlinkedMessages()
        Using vpilot As New TcpClient("127.0.0.1", program.APPPort)
            Send(vpilot, "CONNECT|VPILOT")
            Assert.Equal("VPILOT", ReadUntil(vpilot, "VPILOT"))
            Assert.Contains("<value>VPILOT</value>", program.HttpGet("/listremote"))

            Send(vpilot, "DATA|PRIVATEMSG|LPPT_TWR|HELLO")
            Dim uplink = program.WaitForReceived("SIM uplink vpilot.uplink.message")
            Assert.NotNull(uplink)
            Assert.Contains("LPPT_TWR", uplink)
            Assert.EndsWith("HELLO", uplink)

            'a departure clearance request to VATSIM (ACARS.SourceCLX) goes to the plugin
            Assert.Equal("ACK", program.HttpGet("/acars?message=B3&id=TAP123&ac=B738&ori=LPPT&dest=LPFR&gate=12&facility=LPPT_DEL&atis=A&rem1=&rem2="))
            Assert.Contains("privatemsg|LPPT_DEL|REQUEST DEPARTURE CLEARANCE", ReadUntil(vpilot, "privatemsg|"))

            Assert.Equal("OK", program.HttpGet("/remote?clientName=VPILOT&dataPacket=radiomsg|CHECK"))
            Assert.Contains("radiomsg|CHECK", ReadUntil(vpilot, "radiomsg|CHECK"))

            Send(vpilot, "DISCONNECT")
            Assert.True(program.WaitFor(Function() Not program.HttpGet("/listremote").Contains(">VPILOT<")))
        End Using
    End Sub

    <Fact>
    Public Sub ATakenNameIsRefusedAndAClosedClientIsDropped()
        Assert.Equal("CLIENT NOT CONNECTED", program.HttpGet("/remote?clientName=NOBODY&dataPacket=x"))
        Using first As New TcpClient("127.0.0.1", program.APPPort), second As New TcpClient("127.0.0.1", program.APPPort)
            Send(first, "CONNECT|PLUGIN")
            Assert.Equal("PLUGIN", ReadUntil(first, "PLUGIN"))
            Send(second, "CONNECT|PLUGIN")
            Threading.Thread.Sleep(1000)
            Assert.Equal(0, second.Available) 'the taken name is not given

            first.Close()
            Assert.True(program.WaitFor(Function() Not program.HttpGet("/listremote").Contains(">PLUGIN<")))
            Send(second, "CONNECT|PLUGIN")
            Assert.Equal("PLUGIN", ReadUntil(second, "PLUGIN"))
        End Using
    End Sub
End Class

<Collection("unknowncid")>
Public Class UnknownCidTests
    Private ReadOnly program As UnknownCidFixture

    Public Sub New(program As UnknownCidFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub AnUnknownCidFillsNoFlight()
        Assert.True(program.WaitFor(Function() program.HttpGet("/vatsim?command=atis&station=LPPT") <> "SERVICE ERROR"))
        Assert.Equal("", program.HttpGet("/acars?command=aoc.preflight.init.auto"))
        Assert.Contains("No flight found for CID 7654321", program.HttpGet("/log"))
    End Sub
End Class

<Collection("ivao")>
Public Class IvaoTests
    Private ReadOnly program As IvaoFixture

    Public Sub New(program As IvaoFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub TheIvaoServiceGivesAtisStationsAndTheFiledFlight()
        'the second digit of /server is IVAO's status
        Assert.True(program.WaitFor(Function() program.HttpGet("/server").Substring(1, 1) = "0"))
        'the first run of the service, a few seconds after the start, already looks for stations (UNICOM at least)
        Assert.True(program.WaitFor(Function() program.HttpGet("/cpdlc?command=stations").StartsWith("UNICOM"), 30))
        Assert.True(program.WaitFor(Function() program.HttpGet("/ivao?command=atis&station=LPPT") <> "SERVICE ERROR"))
        Assert.Equal("LISBON INFORMATION A" & vbLf & "RWY 03 IN USE", program.HttpGet("/ivao?command=atis&station=LPPT"))
        Assert.Equal("STATION NOT FOUND", program.HttpGet("/ivao?command=atis&station=EDDF"))
        Assert.Equal("LPPT 011200Z 33010KT CAVOK 20/10 Q1015", program.HttpGet("/ivao?command=weather&type=metar&station=LPPT"))

        Assert.True(program.WaitFor(Function() program.HttpGet("/acars?command=aoc.preflight.init.auto") <> ""))
        Assert.EndsWith("LPPTLPFRTAP123", program.HttpGet("/acars?command=aoc.preflight.init.auto"))
        Assert.Equal("0LPPT TROIA UN873 ESP LPFR", program.HttpGet("/acars?command=aoc.request.fpl.load&flightno=TAP123&dep=LPPT&arr=LPFR&day=" & Now.ToString("dd")))

        VatsimFixture.SetPositionAtLisbon(program)
        Assert.True(program.WaitFor(Function() program.HttpGet("/cpdlc?command=stations").Contains("LPPT.TWR"), 90))
        Dim stations = program.HttpGet("/cpdlc?command=stations&debug=1")
        Assert.Contains("LPFR.APP => 119.400", stations)
        Assert.DoesNotContain("LPFR.TWR", stations)
        Assert.DoesNotContain("EGTT", stations)
    End Sub
End Class
