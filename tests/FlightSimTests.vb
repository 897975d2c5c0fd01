Imports System.IO

'the flight-simulator bridge against the FSUIPC stand-in, through the running program: the flight sim's offsets are
'written and read with the program's own /fs?command=fsuipc route, the simulator's datarefs with /prosim, the CDU is the stand-in
Public Class FlightSimFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config><ProSim737><SyncDoors>True</SyncDoors></ProSim737></Config>
    End Function

    Public Function Fsuipc(rw As String, offset As String, type As String, Optional value As String = Nothing) As String
        Return HttpGet("/fs?command=fsuipc&rw=" & rw & "&offset=" & offset & "&type=" & type & If(value Is Nothing, "", "&value=" & value))
    End Function

    Public Function DataRef(name As String) As String
        Return XElement.Parse(HttpGet("/prosim?command=readdataref&dataref=" & name)).Element("result").Value
    End Function
End Class

<CollectionDefinition("flightsim")>
Public Class FlightSimCollection
    Implements ICollectionFixture(Of FlightSimFixture)
End Class

<Collection("flightsim")>
Public Class FlightSimTests
    Private ReadOnly program As FlightSimFixture

    Public Sub New(program As FlightSimFixture)
        Me.program = program
        Assert.True(program.WaitFor(Function() program.HttpGet("/debug").Contains("FS FOUND: FSX(FSUIPC: 4.974)")), "FSUIPC did not open")
    End Sub

    <Fact>
    Public Sub OffsetsAreWrittenAndReadBackByType()
        Assert.Equal("", program.Fsuipc("W", "0366", "SHORT", "1"))
        Assert.Equal("1", program.Fsuipc("R", "0366", "SHORT"))
        Assert.Equal("38.5", program.HttpGet("/fs?command=fsuipc&rw=W&offset=6010&type=DOUBLE&value=38.5&echo=1"))
        Assert.Equal("INVALID TYPE", program.Fsuipc("R", "0366", "WORD"))
        Assert.Equal("INVALID OFFSET TYPE", program.Fsuipc("W", "0366", "WORD", "1"))
        Assert.Equal("Invalid RW value", program.Fsuipc("X", "0366", "SHORT"))
        Assert.StartsWith("UNABLE TO READ OFFSET ZZ", program.Fsuipc("R", "ZZ", "SHORT"))
        Assert.Equal("Invalid FS commmand: nothing", program.HttpGet("/fs?command=nothing"))
    End Sub

    <Fact>
    Public Sub ControlsAndKeystrokesGoToTheControlOffsets()
        program.HttpGet("/fs?command=atc&option=3")
        Assert.Equal(CStr(&H1027E), program.Fsuipc("R", "3110", "INTEGER"))
        Assert.Equal("Invalid ATC command", program.HttpGet("/fs?command=atc&option=x"))
        program.HttpGet("/fs?command=fscontrol&num=65580&param=7")
        Assert.Equal("65580", program.Fsuipc("R", "3110", "INTEGER"))
        Assert.Equal("7", program.Fsuipc("R", "3114", "INTEGER"))
        program.HttpGet("/fs?command=keystroke&key=A&shift=2")
        Assert.Equal("1070", program.Fsuipc("R", "3110", "INTEGER"))
        Assert.Equal(CStr(Asc("A") + 512), program.Fsuipc("R", "3114", "INTEGER"))
        program.HttpGet("/fs?command=keystroke&key=b")
        Assert.Equal(CStr(Asc("B")), program.Fsuipc("R", "3114", "INTEGER"))
        Assert.Equal("Invalid keystroke: AB", program.HttpGet("/fs?command=keystroke&key=AB"))
    End Sub

    <Fact>
    Public Sub DoorsToggledOneAfterTheOtherAreAllSyncedToTheSimulator()
        Dim first = Task.Run(Function() program.HttpGet("/fs?command=doors&value=1"))
        Assert.True(program.WaitFor(Function() program.DataRef("doors.fwd_entry") = "True", 10))
        'the next toggle comes before the service's next pass
        Assert.Equal("1100", program.HttpGet("/fs?command=doors&value=2"))
        Assert.StartsWith("1", first.Result)
        Assert.True(program.WaitFor(Function() program.DataRef("doors.aft_entry") = "True", 10))
        Assert.Equal("1100", program.HttpGet("/fs?command=doors&value=status"))
        Assert.Equal("Invalid value 5 for command doors", program.HttpGet("/fs?command=doors&value=5"))

        program.HttpGet("/fs?command=doors&value=1")
        program.HttpGet("/fs?command=doors&value=2")
        Assert.True(program.WaitFor(Function() program.DataRef("doors.fwd_entry") = "False" AndAlso program.DataRef("doors.aft_entry") = "False", 10))
    End Sub

    <Fact>
    Public Sub AirstairsMovedInTheFlightSimGoToTheCdu()
        Dim sent = Function(state As String) program.StandIn.Received.Where(Function(l) l.Contains("SIM uplink service.data.airstair: " & state)).Count()
        Assert.True(program.WaitFor(Function() sent("0") > 0))
        program.HttpGet("/fs?command=airstairs&option=extend")
        Assert.True(program.WaitFor(Function() sent("1") > 0))
        Dim retracted = sent("0")
        program.HttpGet("/fs?command=airstairs&option=retract")
        Assert.True(program.WaitFor(Function() sent("0") > retracted))
        program.Fsuipc("W", "2A48", "DOUBLE", "50")
        Assert.True(program.WaitFor(Function() sent("2") > 0))
        program.Fsuipc("W", "2A48", "DOUBLE", "0")
    End Sub

    <Fact>
    Public Sub TheTrackerWritesThePositionOfTheLoadedFlight()
        Dim tracker = Path.Combine(program.Folder, "www", "tracker.xml")
        For Each d In {"aircraft.latitude=38.7813", "aircraft.longitude=-9.1359", "aircraft.fms.origin=LPPT", "aircraft.fms.destination=LPPR", "aircraft.fms.flightNumber=TST123"}
            program.HttpGet("/prosim?command=writedataref&dataref=" & d.Replace("=", "&value="))
        Next
        Dim root As XElement = Nothing
        Assert.True(program.WaitFor(Function()
                                        Try
                                            root = XElement.Load(tracker)
                                            Return root.Element("flightNumber")?.Value = "TST123"
                                        Catch ex As Exception
                                            Return False
                                        End Try
                                    End Function))
        Assert.Equal("38.7813", root.Element("latitude").Value)
        Assert.Equal("-9.1359", root.Element("longitude").Value)
        Assert.Equal("LPPR", root.Element("destination").Value)
    End Sub

    <Fact>
    Public Sub TheDebugPageShowsTheFlightSimAndFollowsTheFuelOffset()
        'the service's first pass came after the not-connected state was set, so it did not try a closed connection
        Assert.DoesNotContain("FSUIPC_ERR_NOTOPEN", program.HttpGet("/log"))
        program.Fsuipc("W", "126C", "INTEGER", "10000")
        Assert.True(program.WaitFor(Function() program.HttpGet("/debug").Contains("FOB: 4535Kg")))
    End Sub

End Class
