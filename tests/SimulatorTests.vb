Imports System.IO

'the simulator link, its events, the FMS, the company routes and the message buffers, through the running program:
'datarefs are written with the program's own /prosim route, the CDU and the network are the stand-in servers
Public Class SimulatorFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><HOPPIEEnabled>True</HOPPIEEnabled></General>
                   <HOPPIE><Address><%= StandInUrl("/acars/connect.html") %></Address><Logon>ANY</Logon><CompanyCode>OPS</CompanyCode></HOPPIE>
                   <ACARS><PrinterEnabled>True</PrinterEnabled>
                       <SourceMETAR><%= StandInUrl("/metar/{STATION}.TXT") %></SourceMETAR><SourceTAF><%= StandInUrl("/taf/{STATION}.TXT") %></SourceTAF></ACARS>
                   <Advanced><EnableVirtualPrinter>True</EnableVirtualPrinter></Advanced>
                   <GateMonitor><Mode>AUTO</Mode></GateMonitor>
               </Config>
    End Function

    Protected Overrides Sub Prepare()
        Directory.CreateDirectory(Path.Combine(DataFolder, "metar"))
        File.WriteAllText(Path.Combine(DataFolder, "metar", "EGLL.TXT"), "2026/01/01 10:20" & vbLf & "EGLL 011020Z 24010KT 9999 FEW030 12/08 Q1015" & vbLf)
    End Sub

    Public Function WriteDataRef(name As String, value As String) As String
        Return HttpGet("/prosim?command=writedataref&dataref=" & name & "&value=" & Uri.EscapeDataString(value))
    End Function
End Class

<CollectionDefinition("simulator")>
Public Class SimulatorCollection
    Implements ICollectionFixture(Of SimulatorFixture)
End Class

<Collection("simulator")>
Public Class SimulatorTests
    Private ReadOnly program As SimulatorFixture

    Public Sub New(program As SimulatorFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub OnConnectTheVersionIsCheckedAndTheAcarsInitGoesToTheCdu()
        Assert.NotNull(program.WaitForReceived("SIM uplink technical.response.initialize: "))
        Assert.Contains("PROSIM FOUND: 1.46b16", program.HttpGet("/debug"))

        'the simulator's own connection to the flight simulator
        program.WriteDataRef("simulator.connected", "false")
        Assert.Contains("PROSIM PROBLEM: SIM NOT RUNNING", program.HttpGet("/debug"))
        program.WriteDataRef("simulator.connected", "true")
        Assert.Contains("PROSIM FOUND: 1.46b16", program.HttpGet("/debug"))
    End Sub

    <Fact>
    Public Sub ProsimRoutesReadAndWriteDataRefsAndAnswerTheErrorIds()
        Assert.Contains("<result>1.46b16</result>", program.HttpGet("/prosim?command=readdataref&dataref=system.version"))
        Assert.Contains("<result>1.46b16,-</result>", program.HttpGet("/prosim?command=readdataref&dataref=system.version,no.such.ref"))
        Assert.Contains("<id>192</id>", program.HttpGet("/prosim?command=readdataref&dataref=no.such.ref"))
        Assert.Contains("<id>192</id>", program.WriteDataRef("no.such.ref", "1"))
        Assert.Contains("<id>191</id>", program.WriteDataRef("system.version", "1.0"))
        'a string dataref keeps the value written, a boolean one takes true/false
        Assert.Contains("<result>LPPO</result>", program.WriteDataRef("aircraft.fms.origin", "LPPO"))
        Assert.Contains("<result>True</result>", program.WriteDataRef("aircraft.engine1.running", "TRUE"))
        Assert.Contains("aircraft.fms.route | FMS route | String", program.HttpGet("/prosim?command=listdatarefs"))
        'a failure armed through its dataref is listed until it is cleared
        program.WriteDataRef("failure.engine.1.fire", "true")
        Assert.Equal("<pre>Engine 1 fire", program.HttpGet("/prosim?command=activefailures").TrimEnd)
        program.WriteDataRef("failure.engine.1.fire", "false")
        Assert.Equal("<pre>", program.HttpGet("/prosim?command=activefailures").TrimEnd)
        Assert.Contains("<id>9002</id>", program.HttpGet("/prosim?command=nothing"))
        Assert.Contains("<id>9001</id>", program.HttpGet("/prosim"))
    End Sub

    <Fact>
    Public Sub SimulatorEventsReachTheCabinTheCduAndTheGateMonitor()
        program.WriteDataRef("system.gates.B_SEATBELT_SIGN", "true")
        Assert.Contains("<seatBelt>1</seatBelt>", program.HttpGet("/ife/data.xml"))
        program.WriteDataRef("system.gates.B_SEATBELT_SIGN", "false")
        Assert.Contains("<seatBelt>0</seatBelt>", program.HttpGet("/ife/data.xml"))

        program.WriteDataRef("groundservice.pneumatic", "true")
        Assert.NotNull(program.WaitForReceived("SIM uplink service.data.groundservice: 01"))

        'a gate message shows (status 80); closing the entry doors closes the gate (25)
        Assert.Equal("OK", program.HttpGet("/gatemonitor?command=control&update=message&text=BOARDING"))
        program.WriteDataRef("doors.aft_entry", "true")
        Assert.Equal("80", program.HttpGet("/gatemonitor?command=current"))
        program.WriteDataRef("doors.aft_entry", "false")
        Assert.Equal("25", program.HttpGet("/gatemonitor?command=current"))
    End Sub

    <Fact>
    Public Sub TheFmsLegComesFromTheDataRefsAndAnIncompleteOneResetsTheGate()
        program.WriteDataRef("aircraft.fms.origin", "LPPT")
        program.WriteDataRef("aircraft.fms.destination", "EGLL")
        program.WriteDataRef("aircraft.fms.flightNumber", "TST123")
        Assert.NotNull(program.WaitForReceived("SIM uplink aoc.data.fms: LPPTEGLL"))
        Dim tracker As String = Nothing
        Assert.True(program.WaitFor(Function()
                                        tracker = program.HttpGet("/tracker.xml")
                                        Return tracker.Contains("<flightNumber>TST123</flightNumber>")
                                    End Function, 15), tracker)
        Assert.Contains("<origin>LPPT</origin>", tracker)
        Assert.Contains("<destination>EGLL</destination>", tracker)

        'a complete leg shows the flight on the gate monitor (5); no flight number: RTE page not configured (WARN), the gate is reset
        Assert.True(program.WaitFor(Function() program.HttpGet("/gatemonitor?command=current") = "5", 15))
        program.WriteDataRef("aircraft.fms.flightNumber", "")
        Assert.True(program.WaitFor(Function() program.HttpGet("/gatemonitor?command=current") = "0", 15))

        program.HttpGet("/acars?command=fmsreset")
        Assert.NotNull(program.WaitForReceived("SIM fms reset"))
    End Sub

    <Fact>
    Public Sub ACompanyRouteIsSavedValidatedAndLoadedOrLoadedWithoutItsWaypoints()
        Assert.Equal("<PRE/>FLIGHT LOADED", program.HttpGet("/acars?command=dispatch.insertflight&origin=LPPT&destination=EGLL&flightno=TST1&route=UN872%20BCN"))
        Assert.Contains(">LPPT UN872 BCN EGLL</route>", File.ReadAllText(Path.Combine(program.SimFolder, "companyroutes.xml")))
        Assert.NotNull(program.WaitForReceived("SIM route loaded: LPPT UN872 BCN EGLL"))

        'invalid waypoints (validation 1): origin and destination alone are loaded
        Assert.Equal("<PRE/>FLIGHT LOADED", program.HttpGet("/acars?command=dispatch.insertflight&origin=LPPT&destination=LEMD&flightno=TST2&route=U-8"))
        Assert.NotNull(program.WaitForReceived("SIM route loaded: LPPT LEMD"))
        Assert.Null(program.WaitForReceived("SIM route loaded: LPPT U-8", 1))
    End Sub

    <Fact>
    Public Sub MessagesGoToTheCduThePrinterAndTheNetworkTheDownlinkNames()
        Assert.Equal("nothing to do", program.HttpGet("/message?command=send&text=hello"))
        Assert.Equal("<pre>Message added to queue" & vbCrLf & "Message sent to printer" & vbCrLf,
                     program.HttpGet("/message?command=send&text=hello%20cdu&cdu=on&printer=on"))
        Assert.StartsWith("SIM uplink aoc.uplink.message: ", program.WaitForReceived("DISPATCHHELLO CDU"))

        'the sent message is kept in its queue
        Assert.True(program.WaitFor(Function() program.HttpGet("/message?command=list").Contains("<td>TELEX</td><td>UPLINK</td><td>DISPATCH</td>"), 10))
        Assert.Contains("<td>HELLO CDU</td>", program.HttpGet("/message?command=list"))

        Assert.Equal("ACK", program.HttpGet("/message?command=downlink&source=HOPPIE&type=PRIVATE&message=HI%20THERE&address=OPS"))
        Assert.NotNull(program.WaitForReceived("to OPS: HI THERE"))
        Assert.Contains("<td>DOWNLINK</td><td>OPS</td>", program.HttpGet("/message?command=list"))
    End Sub

End Class
