'the config accessors the callers use: reads through GetElementValue, the two-argument hx writes through SetElementValue
<Collection("program")>
Public Class ConfigTests
    Private ReadOnly program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub TheGateMonitorModeIsSetThroughHxAndReadBack()
        program.HttpGet("/gatemonitor?command=control&update=status&status=BOARDING&mode=AUTO")
        Assert.Contains("GateMonitor.Mode => AUTO", program.HttpGet("/config"))
        program.HttpGet("/gatemonitor?command=control&update=status&status=BOARDING&mode=MANUAL")
        Assert.Contains("GateMonitor.Mode => MANUAL", program.HttpGet("/config"))
    End Sub

End Class
