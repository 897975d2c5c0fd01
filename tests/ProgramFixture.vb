Imports System.IO
Imports System.Net
Imports System.Text

'starts the program as its users do (mono ProSimUtils.exe on the test run's X display) in a folder of its own,
'with a config.xml that points it at this machine and a simulator folder made for the run
Public Class ProgramFixture
    Implements IDisposable

    Public Const WWWPort As Integer = 18085
    Public Const APPPort As Integer = 19393
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "psu-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SimFolder As String = Path.Combine(Folder, "sim")
    Public ReadOnly Output As New StringBuilder
    Private ReadOnly program As Process

    Public Sub New()
        CopyFolder(AppDomain.CurrentDomain.BaseDirectory, Folder)
        Directory.CreateDirectory(Path.Combine(SimFolder, "ACARS"))
        File.WriteAllText(Path.Combine(SimFolder, "prosim737.exe"), "")
        File.WriteAllText(Path.Combine(SimFolder, "config.xml"), "<config><acars profile=""ProSimUtils""/></config>")
        File.WriteAllText(Path.Combine(SimFolder, "ACARS", "ProSimUtils.xml"), "<acars/>")
        File.WriteAllText(Path.Combine(SimFolder, "ACARS", "menu.xml"), "<menu/>")
        WriteConfig(<Config>
                        <General><WWWPort><%= WWWPort %></WWWPort><APPPort><%= APPPort %></APPPort></General>
                        <ProSim737><Folder><%= SimFolder %></Folder></ProSim737>
                    </Config>)

        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "ProSimUtils.exe") & """") With {
            .UseShellExecute = False, .WorkingDirectory = Folder,
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        program = Process.Start(start)
        AddHandler program.OutputDataReceived, Sub(s, e) SyncLockAppend(e.Data)
        AddHandler program.ErrorDataReceived, Sub(s, e) SyncLockAppend(e.Data)
        program.BeginOutputReadLine()
        program.BeginErrorReadLine()

        Dim until = Now.AddSeconds(90)
        Do
            Try
                If HttpGet("/test") = "TEST OK" Then Exit Do
            Catch ex As WebException
            End Try
            If program.HasExited OrElse Now > until Then Throw New Exception("the program did not start:" & vbLf & Output.ToString)
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    Private Sub SyncLockAppend(line As String)
        SyncLock Output
            Output.AppendLine(line)
        End SyncLock
    End Sub

    Private Sub WriteConfig(config As XElement)
        Directory.CreateDirectory(Path.Combine(Folder, "config"))
        config.Save(Path.Combine(Folder, "config", "config.xml"))
    End Sub

    Public Function HttpGet(pathAndQuery As String) As String
        Using client As New WebClient
            Return client.DownloadString("http://127.0.0.1:" & WWWPort & pathAndQuery)
        End Using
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
