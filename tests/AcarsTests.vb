Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

'the ACARS AOC functions (/acars), the sensors and OOOI events from the simulator stand-in's aircraft (<data folder>/aircraft.xml),
'the relay messages at the relay stand-in, the clearance requests on the datalink network stand-in and the virtual printer
Public Class AcarsFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><HOPPIEEnabled>True</HOPPIEEnabled></General>
                   <HOPPIE><Address><%= StandInUrl("/acars/connect.html") %></Address><Logon>ANY</Logon><CompanyCode>OPS</CompanyCode></HOPPIE>
                   <ACARS><CompanyICAO>TAP</CompanyICAO><CompanyIATA>TP</CompanyIATA><SATCOMEnabled>True</SATCOMEnabled>
                       <SourceCLX>HOPPIE</SourceCLX><SourceLOADSHEET>HOPPIE</SourceLOADSHEET><SendETA>True</SendETA><SendToCustomServer>True</SendToCustomServer>
                       <CustomServerAddress><%= StandInUrl("/acars/send_message.php?label={LABEL}&tail={TAILNUMBER}&flightid={FLIGHTID}&content={CONTENT}&mode={MODE}&block={BLOCK}&hex={HEX}&version={VERSION}") %></CustomServerAddress></ACARS>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Aircraft(doorsOpen:=True, parkingBrake:=True, onGround:=True)
        Directory.CreateDirectory(Path.Combine(DataFolder, "datareq"))
        File.WriteAllText(Path.Combine(DataFolder, "datareq", "CS-TST.lsh"), "LOADSHEET ZFW 55000")
    End Sub

    ''' <summary>writes the simulator stand-in's aircraft (forward entry and cargo doors, APU on, gear down)</summary>
    Public Sub Aircraft(doorsOpen As Boolean, parkingBrake As Boolean, onGround As Boolean, Optional engines As Boolean = False)
        Dim flag = Function(b As Boolean) If(b, "true", "false")
        Dim aircraftXml = <aircraft>
                              <door name="Fwd entry" open=<%= flag(doorsOpen) %>/>
                              <door name="Aft Entry" open="false"/>
                              <door name="Fwd Cargo" open=<%= flag(doorsOpen) %>/>
                              <APU>on</APU>
                              <parkingBrake><%= flag(parkingBrake) %></parkingBrake>
                              <groundState><%= flag(onGround) %></groundState>
                              <engineState engine1=<%= If(engines, "On", "Off") %> engine2="Off"/>
                              <gear>down</gear>
                          </aircraft>
        aircraftXml.Save(Path.Combine(DataFolder, "aircraft.xml"))
    End Sub
End Class

<CollectionDefinition("acars")>
Public Class AcarsCollection
    Implements ICollectionFixture(Of AcarsFixture)
End Class

<Collection("acars")>
Public Class AcarsTests
    Private ReadOnly program As AcarsFixture

    Public Sub New(program As AcarsFixture)
        Me.program = program
    End Sub

    Private Function Count(text As String) As Integer
        Return program.StandIn.Received.Where(Function(l) l.Contains(text)).Count
    End Function

    <Fact>
    Public Sub InitializeAnswersTheInitStringWithTheCompanyAndModuleFlags()
        Dim init = program.HttpGet("/acars?command=initialize")
        Assert.Equal(program.WWWPort.ToString.PadRight(5) & "ACARS ", init.Substring(34, 11))
        Assert.Equal("1", init.Substring(45, 1)) 'HOPPIE
        Assert.Equal("1", init.Substring(48, 1)) 'SATCOM
        Assert.Equal("TAPTP", init.Substring(79, 5))
        Assert.Equal("HOPPIE    ", init.Substring(94, 10)) 'loadsheet source
    End Sub

    <Fact>
    Public Sub SensorsFollowTheAircraftAndAChangeIsSentOnTheTenSecondTick()
        Assert.NotNull(program.WaitForReceived("SIM downlink aoc.send.sensors"))
        Dim sent = Count("SIM downlink aoc.send.sensors")
        program.Aircraft(doorsOpen:=True, parkingBrake:=True, onGround:=True, engines:=True)
        Assert.True(program.WaitFor(Function() Count("SIM downlink aoc.send.sensors") > sent, 25))
        'engines, parking brake, airborne, service doors, entry doors, gear down, APU
        Assert.Equal("1101111", program.HttpGet("/acars?command=sensors"))
        File.WriteAllText(Path.Combine(program.DataFolder, "aircraft.xml"), "<aircraft>")
        Assert.Equal("E", program.HttpGet("/acars?command=sensors"))
        program.Aircraft(doorsOpen:=True, parkingBrake:=True, onGround:=True)
        Assert.Equal("0101111", program.HttpGet("/acars?command=sensors"))
    End Sub

    <Fact>
    Public Sub OutOffOnInFromTheAircraftSendUplinksAndRelayMessagesLoggedInTheAocQueue()
        'parked at the gate (doors open, brake set) through a tick: no event
        Assert.NotNull(program.WaitForReceived("SIM downlink aoc.send.sensors"))
        Thread.Sleep(11000)
        Assert.Equal(0, Count("aoc.send.oooi"))
        Assert.Equal("", program.HttpGet("/acars?command=eta&value=1234.5"))

        program.Aircraft(doorsOpen:=False, parkingBrake:=False, onGround:=True)
        Assert.NotNull(program.WaitForReceived("SIM uplink aoc.send.oooi: OUT", 25))
        Assert.Contains("OUTRP / CS-TST OUT/", program.WaitForReceived("RELAY label=QH tail=CS-TST", 60))
        program.Aircraft(doorsOpen:=False, parkingBrake:=False, onGround:=False)
        Assert.NotNull(program.WaitForReceived("SIM uplink aoc.send.oooi: OFF", 25))
        Assert.Contains("ETA/1234", program.WaitForReceived("RELAY label=QF", 60))
        program.Aircraft(doorsOpen:=False, parkingBrake:=False, onGround:=True)
        Assert.NotNull(program.WaitForReceived("SIM uplink aoc.send.oooi: ON", 25))
        Assert.NotNull(program.WaitForReceived("RELAY label=QC", 60))
        program.Aircraft(doorsOpen:=True, parkingBrake:=True, onGround:=True)
        Assert.NotNull(program.WaitForReceived("SIM uplink aoc.send.oooi: IN", 25))
        Assert.NotNull(program.WaitForReceived("SIM uplink aoc.advisory.post"))
        Assert.NotNull(program.WaitForReceived("RELAY label=QD", 60))

        Assert.DoesNotContain("--:--", program.HttpGet("/acars?command=oooi"))
        Assert.True(program.WaitFor(Function() program.HttpGet("/message?command=list").Contains("INRP / CS-TST IN/"), 10))
    End Sub

    <Fact>
    Public Sub AocCommandsLoadTheFlightAndTheLoadsheet()
        Assert.Equal("<PRE/>FLIGHT LOADED", program.HttpGet("/acars?command=dispatch.insertflight&origin=LPPT&destination=EGLL&flightno=TP123&route=DCT%20GOMUP"))
        Assert.NotNull(program.WaitForReceived("SIM route loaded: LPPT DCT GOMUP EGLL"))
        Assert.Equal("", program.HttpGet("/acars?command=aoc.preflight.loadsheet.request"))
        Assert.NotNull(program.WaitForReceived("SIM uplink message.uplink.loadsheet: "))
        Dim loaded = Count("SIM route loaded")
        Assert.Equal("", program.HttpGet("/acars?command=aoc.request.fpl.accept"))
        Assert.Equal(loaded + 1, Count("SIM route loaded"))
        Assert.Equal(50, program.HttpGet("/acars?command=weights").Length)
        Assert.Contains("Missing or invalid key [ypax]", program.HttpGet("/acars?command=wb&fuel=1"))
        Assert.Equal("COMMAND INVALID", program.HttpGet("/acars?command=nothing"))
        Assert.Equal("COMMAND AND MESSAGE CANNOT BE USED TOGETHER", program.HttpGet("/acars?command=eta&message=B4"))
    End Sub

    <Fact>
    Public Sub ClearanceRequestsGoOutOnTheClearanceNetworkAndAMissingKeyIsOnlyLogged()
        Assert.Equal("ACK", program.HttpGet("/acars?message=B3&id=TAP123&ac=B738&ori=LPPT&dest=EGLL&gate=12&facility=LPPT&atis=A&rem1=&rem2="))
        Assert.NotNull(program.WaitForReceived("HOPPIE telex from CS-TST to LPPT: REQUEST DEPARTURE CLEARANCE"))
        Assert.Equal("ACK", program.HttpGet("/acars?message=B1&id=TAP123&entry=GOMUP&time=1230&mach=78&fl=350&facility=SHANWICK&rem1=&rem2="))
        Assert.NotNull(program.WaitForReceived("HOPPIE telex from CS-TST to EGGX: REQUEST OCEANIC CLEARANCE"))

        Assert.Equal("ACK", program.HttpGet("/acars?message=B3&id=TAP999&ac=B738"))
        Assert.Contains("Missing or invalid key [gate]", program.HttpGet("/log"))
        Thread.Sleep(3000)
        Assert.DoesNotContain(program.StandIn.Received, Function(l) l.Contains("TAP999"))
        Assert.Equal("ACK", program.HttpGet("/acars?message=B4"))
        Assert.Equal("INVALID MESSAGE ID", program.HttpGet("/acars?message=ZZ"))
    End Sub

    <Fact>
    Public Sub APrintedMessageIsOnTheVirtualPaper()
        Assert.Equal("", program.HttpGet("/printer?command=testpage"))
        Assert.Equal("Invalid printer commmand: X", program.HttpGet("/printer?command=X"))
        program.HttpGet("/message?command=send&text=print%20me%20please&cdu=on")
        Dim id As String = Nothing
        Assert.True(program.WaitFor(Function()
                                        Dim m = Regex.Match(program.HttpGet("/message?command=list"), "<tr><td>(\d+)</td>(?:(?!</tr>).)*PRINT ME PLEASE")
                                        id = m.Groups(1).Value
                                        Return m.Success
                                    End Function, 10))
        Assert.DoesNotContain("PRINT ME PLEASE", program.HttpGet("/virtualpaper"))
        Assert.Equal("", program.HttpGet("/message?command=print&queue=0&message=" & id))
        Assert.Contains("PRINT ME PLEASE", program.HttpGet("/virtualpaper"))
        'the queue by the name that the message list shows
        Assert.Equal("", program.HttpGet("/message?command=print&queue=AOC&message=" & id))
        Assert.Equal(2, Regex.Matches(program.HttpGet("/virtualpaper"), "PRINT ME PLEASE").Count)
    End Sub

End Class
