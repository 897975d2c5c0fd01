Imports System.IO
Imports System.Net
Imports System.Threading

'the datalink network client (/hoppie), its poll and processor services, CPDLC (/cpdlc) and ADS-C (/adsc), with the program's
'callsign CS-TST (the simulator folder's tailNumber) and other callsigns played by the test on the network stand-in
Public Class DatalinkFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><HOPPIEEnabled>True</HOPPIEEnabled><CPDLCEnabled>True</CPDLCEnabled></General>
                   <HOPPIE><Address><%= StandInUrl("/acars/connect.html") %></Address><Logon>ANY</Logon><CompanyCode>OPS</CompanyCode>
                       <ADSCenabled>True</ADSCenabled><PosReqEnabled>True</PosReqEnabled><PosReqAutoResponder>True</PosReqAutoResponder></HOPPIE>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Directory.CreateDirectory(Path.Combine(DataFolder, "datareq"))
        Directory.CreateDirectory(Path.Combine(DataFolder, "metar"))
        File.WriteAllText(Path.Combine(DataFolder, "datareq", "CS-TST.top"), "TAKEOFF RWY 03 FLAPS 5")
        File.WriteAllText(Path.Combine(DataFolder, "datareq", "CS-TST.lsh"), "LOADSHEET ZFW 55000")
        File.WriteAllText(Path.Combine(DataFolder, "metar", "LPPT.TXT"), "2026/01/01 12:00" & vbLf & "LPPT 011200Z 36010KT CAVOK 15/05 Q1020" & vbLf)
    End Sub

    ''' <summary>a packet sent on the network by another callsign</summary>
    Public Sub Send(from As String, type As String, packet As String)
        Using client As New WebClient
            Assert.Equal("ok", client.DownloadString(StandInUrl("/acars/connect.html?logon=X&from=" & from & "&to=CS-TST&type=" & type & "&packet=" & Uri.EscapeDataString(packet))))
        End Using
    End Sub
End Class

<CollectionDefinition("datalink")>
Public Class DatalinkCollection
    Implements ICollectionFixture(Of DatalinkFixture)
End Class

<Collection("datalink")>
Public Class DatalinkTests
    Private ReadOnly program As DatalinkFixture

    Public Sub New(program As DatalinkFixture)
        Me.program = program
    End Sub

    Private Function Count(text As String) As Integer
        Return program.StandIn.Received.Where(Function(l) l.Contains(text)).Count
    End Function

    ''' <summary>sends the packet from the station and has the program poll at once (/hoppie?type=poll)</summary>
    Private Sub Uplink(from As String, type As String, packet As String)
        program.Send(from, type, packet)
        Assert.Equal("", program.HttpGet("/hoppie?type=poll"))
    End Sub

    ''' <summary>the MIN of the last REQUEST LOGON the station got</summary>
    Private Function LogonMin(station As String) As String
        Dim line = program.StandIn.Received.Last(Function(l) l.Contains("HOPPIE cpdlc from CS-TST to " & station & ": ") AndAlso l.EndsWith("REQUEST LOGON"))
        Return line.Split("/"c)(2)
    End Function

    <Fact>
    Public Sub HoppieQueriesReachTheNetworkWhole()
        Assert.Equal("", program.HttpGet("/hoppie?type=telex&to=ATC1&packet=HELLO%20WORLD%20%26%20MORE"))
        Assert.NotNull(program.WaitForReceived("HOPPIE telex from CS-TST to ATC1: HELLO WORLD & MORE", 10))
        Assert.Equal("OK", program.HttpGet("/hoppie?type=ping"))
        Assert.Contains("CS-TST", program.HttpGet("/hoppie?type=ping&packet=ALL-CALLSIGNS"))
        Assert.Equal("LPPT 011200Z 36010KT CAVOK 15/05 Q1020", program.HttpGet("/hoppie?type=inforeq&packet=metar%20LPPT"))
        Assert.Equal("error {no metar for EGLL}", program.HttpGet("/hoppie?type=inforeq&packet=metar%20EGLL"))
        Assert.Equal("INVALID TYPE", program.HttpGet("/hoppie?type=nothing"))
    End Sub

    <Fact>
    Public Sub DataRequestsUplinkPerformanceAndLoadsheet()
        Assert.Equal("", program.HttpGet("/hoppie?type=datareq&packet=IDENT.top"))
        Assert.Contains("TAKEOFF RWY 03 FLAPS 5", program.WaitForReceived("SIM uplink message.uplink.performance", 10))
        Assert.Equal("", program.HttpGet("/hoppie?type=datareq&packet=IDENT.lsh"))
        Assert.Contains("LOADSHEET ZFW 55000", program.WaitForReceived("SIM uplink message.uplink.loadsheet", 10))
        Assert.Equal("no data for CS-TST.xyz", program.HttpGet("/hoppie?type=datareq&packet=IDENT.xyz"))
    End Sub

    <Fact>
    Public Sub ATelexFromTheNetworkReachesTheCduAfterThePoll()
        'no manual poll: the HOPPIE.POLL service (every 15 s) fetches it, HOPPIE.PROCESSOR uplinks it; a callsign with a dash
        program.Send("EC-ABC", "telex", "HELLO PILOT")
        Dim line = program.WaitForReceived("SIM uplink aoc.uplink.message", 45)
        Assert.NotNull(line)
        Assert.Contains("EC-ABCHELLO PILOT", line)
        Assert.Equal("0"c, program.HttpGet("/server")(0))
        'a telex downlinked through the messages module goes out with hSendMessage, whole
        Assert.Equal("ACK", program.HttpGet("/message?command=downlink&source=HOPPIE&type=PRIVATE&address=EC-ABC&message=ON%20BLOCKS%20%26%20DOORS%20OPEN"))
        Assert.NotNull(program.WaitForReceived("HOPPIE telex from CS-TST to EC-ABC: ON BLOCKS & DOORS OPEN", 10))
    End Sub

    <Fact>
    Public Sub CpdlcLogonIsAcceptedAndCanBeRetriedAfterAFailedAnswer()
        program.HttpGet("/cpdlc?command=logoff")
        'without a callsign the code answers 0 and sends nothing
        Assert.Equal("0", program.HttpGet("/cpdlc?command=logon&atcunit=LPPC"))
        Assert.Equal("0", program.HttpGet("/cpdlc?command=logon&callsign=CS-TST&atcunit=LPPC"))
        Assert.NotNull(program.WaitForReceived("HOPPIE cpdlc from CS-TST to LPPC: ", 10))
        Assert.Equal(1, Count("to LPPC: "))
        'an answer to another message: not logged on
        Uplink("LPPC", "cpdlc", "/data2/1/" & (CInt(LogonMin("LPPC")) + 50) & "/NE/LOGON ACCEPTED")
        Thread.Sleep(3000)
        Assert.Equal("", program.HttpGet("/cpdlc?command=logonresponse"))
        'the retry is answered and accepted
        Assert.Equal("0", program.HttpGet("/cpdlc?command=logon&callsign=CS-TST&atcunit=LPPC"))
        Assert.True(program.WaitFor(Function() Count("to LPPC: ") = 2, 10))
        Uplink("LPPC", "cpdlc", "/data2/2/" & LogonMin("LPPC") & "/NE/LOGON ACCEPTED")
        Assert.NotNull(program.WaitForReceived("SIM downlink cpdlc.logon.response", 10))
        Assert.Equal("1LPPC", program.HttpGet("/cpdlc?command=logonresponse"))
        program.HttpGet("/cpdlc?command=logoff")
        Assert.Equal("", program.HttpGet("/cpdlc?command=logonresponse"))
    End Sub

    <Fact>
    Public Sub CpdlcRequestsAndAnswersUplinks()
        program.HttpGet("/cpdlc?command=logoff")
        program.HttpGet("/cpdlc?command=logon&callsign=CS-TST&atcunit=LECM")
        Assert.NotNull(program.WaitForReceived("HOPPIE cpdlc from CS-TST to LECM: ", 10))
        Uplink("LECM", "cpdlc", "/data2/1/" & LogonMin("LECM") & "/NE/LOGON ACCEPTED")
        Assert.True(program.WaitFor(Function() program.HttpGet("/cpdlc?command=logonresponse") = "1LECM", 10))

        Assert.Equal("REQUEST CLIMB TO @FL350@, DUE TO WEATHER", program.HttpGet("/cpdlc?command=verify&ALTFT=&ALTFL=350&OPTION=CLIMB%20TO&IAS=&MACH=" &
                                                                               "&FIX=&AIRPORT=&NAVAID=&LATLON=&DISTANCE=&DIRECTION=&DUETO=WX"))
        Assert.Equal("ACK", program.HttpGet("/cpdlc?command=downlink&mrn=&element=REQ"))
        Assert.True(program.WaitFor(Function() Count("to LECM: /data2/") = 2 AndAlso Count("//N/REQUEST CLIMB TO @FL350@, DUE TO WEATHER") = 1, 10))

        Uplink("LECM", "cpdlc", "/data2/7/1/AN/CLIMB TO @FL350@")
        Assert.Contains("LECMANCLIMB TO @FL350@", program.WaitForReceived("SIM uplink cpdlc.uplink.message", 10))
        Assert.Equal("WILCO", program.HttpGet("/cpdlc?command=downlink&mrn=7&element=DM0"))
        Assert.True(program.WaitFor(Function() program.StandIn.Received.Any(Function(l) l.Contains("to LECM: ") AndAlso l.EndsWith("/7/N/WILCO")), 10))

        'the ATC station page's uplink keeps the response it was given
        program.HttpGet("/cpdlc?command=atcstation.sendmessage&originator=LECM&response=R&content=SQUAWK%201234")
        Assert.True(program.WaitFor(Function() program.StandIn.Received.Any(Function(l) l.Contains("cpdlc.uplink.message") AndAlso l.Contains("LECM RSQUAWK 1234")), 10))
        program.HttpGet("/cpdlc?command=logoff")
    End Sub

    <Fact>
    Public Sub AnAdscContractGetsPeriodicReportsAndAPositionRequestIsAnswered()
        Uplink("LPPO", "ads-c", "REQUEST PERIODIC 2")
        Assert.True(program.WaitFor(Function() Count("HOPPIE ads-c from CS-TST to LPPO: REPORT CS-TST ") >= 3, 30))
        Assert.Matches("REPORT CS-TST \d{6} \S+ \S+ \d+ \d+ \d+ \d+/\d+ -?\d+", program.WaitForReceived("ads-c from CS-TST to LPPO"))
        Assert.Equal("ENABLED 2 SEC", program.HttpGet("/adsc?command=status"))
        Uplink("LPPO", "ads-c", "REQUEST CANCEL")
        Assert.True(program.WaitFor(Function() program.HttpGet("/adsc?command=status") = "DISABLED", 10))
        Thread.Sleep(1500)
        Dim reports = Count("to LPPO: REPORT")
        Thread.Sleep(5000)
        Assert.Equal(reports, Count("to LPPO: REPORT"))

        Uplink("LPPR", "posreq", "")
        Assert.NotNull(program.WaitForReceived("HOPPIE position from CS-TST to LPPR: /data1/", 10))
    End Sub

End Class
