Imports System.Net.Sockets
Imports System.Text

<Collection("program")>
Public Class StartTests
    Private ReadOnly program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub TheWebServerAnswersTestAndTheModuleStatus()
        Assert.Equal("TEST OK", program.HttpGet("/test"))
        'HOPPIE, IVAO, VATSIM, IVAP and TOPCAT are off in the run's config: 2 is disabled
        Assert.Equal("22222", program.HttpGet("/server"))
    End Sub

    <Fact>
    Public Sub TheAppServerAnswersConnectWithTheName()
        Using client As New TcpClient("127.0.0.1", program.APPPort)
            Dim stream = client.GetStream()
            Dim hello = Encoding.UTF8.GetBytes("CONNECT|TESTCLIENT" & vbCr)
            stream.Write(hello, 0, hello.Length)
            stream.ReadTimeout = 10000
            Dim buffer(255) As Byte
            Dim count = stream.Read(buffer, 0, buffer.Length)
            Assert.Equal("TESTCLIENT", Encoding.UTF8.GetString(buffer, 0, count))
        End Using
    End Sub

End Class
