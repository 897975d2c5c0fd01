Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

'starts the program as its users do (mono ProSimUtils.exe on the test run's X display) in a folder of its own,
'with the stand-in servers (stubs/Servers) on a port of this machine, a simulator folder made for the run
'and a config.xml that points the program at them; a collection that needs other settings overrides Settings
Public Class ProgramFixture
    Implements IDisposable

    Public ReadOnly WWWPort As Integer = FreePort()
    Public ReadOnly APPPort As Integer = FreePort()
    Public ReadOnly StandInPort As Integer = FreePort()
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "psu-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SimFolder As String = Path.Combine(Folder, "sim")
    Public ReadOnly DataFolder As String = Path.Combine(Folder, "standin")
    Public ReadOnly StandIn As StandIns.StandInServer
    Public ReadOnly Output As New StringBuilder
    Private ReadOnly program As Process

    Public Sub New()
        CopyFolder(Path.GetDirectoryName(GetType(ProgramFixture).Assembly.Location), Folder)
        Directory.CreateDirectory(Path.Combine(SimFolder, "ACARS"))
        File.WriteAllText(Path.Combine(SimFolder, "prosim737.exe"), "")
        File.WriteAllText(Path.Combine(SimFolder, "config.xml"), "<config><acars profile=""ProSimUtils"" tailNumber=""CS-TST""/></config>")
        File.WriteAllText(Path.Combine(SimFolder, "ACARS", "ProSimUtils.xml"), "<acars/>")
        File.WriteAllText(Path.Combine(SimFolder, "ACARS", "menu.xml"), "<menu/>")
        StandIn = New StandIns.StandInServer(StandInPort, DataFolder, SimFolder)
        StandIn.Start()
        Prepare()

        Dim config = <Config>
                         <General><WWWPort><%= WWWPort %></WWWPort><APPPort><%= APPPort %></APPPort></General>
                         <ProSim737><IPAddress>127.0.0.1</IPAddress><Port><%= StandInPort %></Port><Folder><%= SimFolder %></Folder></ProSim737>
                     </Config>
        For Each section In Settings().Elements()
            If config.Element(section.Name) Is Nothing Then config.Add(New XElement(section.Name))
            For Each setting In section.Elements()
                config.Element(section.Name).SetElementValue(setting.Name, setting.Value)
            Next
        Next
        Directory.CreateDirectory(Path.Combine(Folder, "config"))
        config.Save(Path.Combine(Folder, "config", "config.xml"))

        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "ProSimUtils.exe") & """") With {
            .UseShellExecute = False, .WorkingDirectory = Folder,
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        program = Process.Start(start)
        AddHandler program.OutputDataReceived, Sub(s, e) AppendOutput(e.Data)
        AddHandler program.ErrorDataReceived, Sub(s, e) AppendOutput(e.Data)
        program.BeginOutputReadLine()
        program.BeginErrorReadLine()

        If Not WaitFor(Function() Answers("/test") = "TEST OK", 180) Then
            Throw New Exception("the program did not start:" & vbLf & Output.ToString)
        End If
    End Sub

    ''' <summary>the config.xml sections a collection sets beside the ports and the simulator's address and folder</summary>
    Protected Overridable Function Settings() As XElement
        Return <Config/>
    End Function

    ''' <summary>writes the stand-ins' data a collection needs before the program starts</summary>
    Protected Overridable Sub Prepare()
    End Sub

    ''' <summary>the address of a path on the stand-in servers</summary>
    Public Function StandInUrl(pathAndQuery As String) As String
        Return "http://127.0.0.1:" & StandInPort & pathAndQuery
    End Function

    Public Function HttpGet(pathAndQuery As String) As String
        Using client As New WebClient
            Return client.DownloadString("http://127.0.0.1:" & WWWPort & pathAndQuery)
        End Using
    End Function

    Private Function Answers(pathAndQuery As String) As String
        Try
            Return HttpGet(pathAndQuery)
        Catch ex As WebException
            Return Nothing
        End Try
    End Function

    ''' <summary>true as soon as the condition holds, false when it still doesn't after the given seconds</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do
            If condition() Then Return True
            If program IsNot Nothing AndAlso program.HasExited Then Return False
            Threading.Thread.Sleep(250)
        Loop While Now < until
        Return condition()
    End Function

    ''' <summary>waits for a line at the stand-in servers that holds the text, and returns it (Nothing when none came)</summary>
    Public Function WaitForReceived(text As String, Optional seconds As Integer = 30) As String
        Dim found As String = Nothing
        WaitFor(Function()
                    found = StandIn.Received.FirstOrDefault(Function(l) l.Contains(text))
                    Return found IsNot Nothing
                End Function, seconds)
        Return found
    End Function

    Private Sub AppendOutput(line As String)
        SyncLock Output
            Output.AppendLine(line)
        End SyncLock
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Private Shared Sub CopyFolder(source As String, target As String)
        Directory.CreateDirectory(target)
        For Each f In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d In Directory.GetDirectories(source)
            CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not program.HasExited Then program.Kill()
        program.WaitForExit(10000)
        StandIn.Stop()
        Try
            Directory.Delete(Folder, True)
        Catch ex As IOException
        End Try
    End Sub

End Class

<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
