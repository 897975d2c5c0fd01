' Stand-ins for the servers the program talks to, on one HTTP listener at http://127.0.0.1:<port>/ only:
' the simulator's web interface (path /xml, Simulator.vb), the datalink network (any path ending connect.html, Datalink.vb),
' the ACARS relay server (any path ending send_message.php: records what it gets, answers OK) and, for any other path,
' the data files of the weather, online-network and virtual-airline servers, served from <folder>/<path> (404 if missing;
' a folder asked with ?id=STATION serves <folder>/<path>/<STATION>.TXT).
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Web

Namespace StandIns

    Public Class StandInServer
        Private ReadOnly listener As New HttpListener
        Private ReadOnly folder As String
        Private ReadOnly simFolder As String
        Private ReadOnly lines As New List(Of String)

        ''' <param name="folder">the data files, aircraft.xml, datareq/ and the METAR/TAF files</param>
        ''' <param name="simFolder">the simulator folder (ProSim737.Folder), where companyroutes.xml is; default: folder</param>
        Public Sub New(port As Integer, folder As String, Optional simFolder As String = Nothing)
            Me.folder = Path.GetFullPath(folder)
            Me.simFolder = Path.GetFullPath(If(simFolder, folder))
            Directory.CreateDirectory(Me.folder)
            listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        End Sub

        ''' <summary>What arrived, one line per request (a copy)</summary>
        Public ReadOnly Property Received As List(Of String)
            Get
                SyncLock lines
                    Return New List(Of String)(lines)
                End SyncLock
            End Get
        End Property

        Public Sub Start()
            listener.Start()
            Dim t As New Thread(AddressOf Listen) With {.IsBackground = True}
            t.Start()
        End Sub

        Public Sub [Stop]()
            listener.Close()
        End Sub

        Private Sub Record(line As String)
            SyncLock lines
                lines.Add(line)
            End SyncLock
            Console.WriteLine(line)
        End Sub

        Private Sub Listen()
            While listener.IsListening
                Try
                    Dim ctx = listener.GetContext()
                    ThreadPool.QueueUserWorkItem(Sub() Answer(ctx))
                Catch ex As Exception
                End Try
            End While
        End Sub

        Private Sub Answer(ctx As HttpListenerContext)
            Dim status As Integer = 200, type As String = "text/plain", data As Byte()
            Try
                Dim q = HttpUtility.ParseQueryString(ctx.Request.Url.Query)
                If ctx.Request.HasEntityBody Then
                    Using r As New StreamReader(ctx.Request.InputStream)
                        q.Add(HttpUtility.ParseQueryString(r.ReadToEnd()))
                    End Using
                End If
                Dim p = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath)
                If p.Equals("/xml", StringComparison.OrdinalIgnoreCase) Then
                    type = "text/xml"
                    data = Encoding.UTF8.GetBytes(Simulator(q))
                ElseIf p.EndsWith("connect.html", StringComparison.OrdinalIgnoreCase) Then
                    data = Encoding.UTF8.GetBytes(Datalink(q))
                ElseIf p.EndsWith("send_message.php", StringComparison.OrdinalIgnoreCase) Then
                    Record("RELAY " & String.Join(" ", q.AllKeys.Select(Function(k) k & "=" & q(k))))
                    data = Encoding.UTF8.GetBytes("OK")
                Else
                    Dim f = DataFile(p, q("id"))
                    If f Is Nothing Then
                        status = 404
                        data = Encoding.UTF8.GetBytes("not found: " & p)
                    Else
                        If f.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then type = "text/xml"
                        data = File.ReadAllBytes(f)
                    End If
                End If
            Catch ex As Exception
                status = 500
                data = Encoding.UTF8.GetBytes(ex.Message)
            End Try
            Try
                ctx.Response.StatusCode = status
                ctx.Response.ContentType = type & "; charset=utf-8"
                ctx.Response.ContentLength64 = data.Length
                ctx.Response.OutputStream.Write(data, 0, data.Length)
                ctx.Response.Close()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>The file at a path below the folder (names matched in any case), Nothing if there is none</summary>
        Private Function DataFile(relative As String, id As String) As String
            Dim f = Path.GetFullPath(Path.Combine(folder, relative.TrimStart("/"c)))
            If Not f.StartsWith(folder & Path.DirectorySeparatorChar) Then Return Nothing
            If Directory.Exists(f) AndAlso Not String.IsNullOrEmpty(id) Then f = Path.Combine(f, id.Trim.ToUpperInvariant & ".TXT")
            Dim dir = Path.GetDirectoryName(f)
            If Not File.Exists(f) AndAlso Directory.Exists(dir) Then
                f = Directory.GetFiles(dir).FirstOrDefault(Function(x) String.Equals(x, f, StringComparison.OrdinalIgnoreCase))
            End If
            Return If(f IsNot Nothing AndAlso File.Exists(f), f, Nothing)
        End Function
    End Class

    Public Module Program
        ''' <summary>StandInServers [port (8080)] [folder (standin)] [simulator folder (the folder)]; Enter stops</summary>
        Public Sub Main(args As String())
            Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
            Dim folder As String = If(args.Length > 1, args(1), "standin")
            Dim server As New StandInServer(port, folder, If(args.Length > 2, args(2), Nothing))
            server.Start()
            Console.WriteLine("Stand-in servers on http://127.0.0.1:{0}/ (folder {1}); Enter stops", port, Path.GetFullPath(folder))
            If Console.ReadLine() Is Nothing Then Thread.Sleep(Timeout.Infinite)
            server.Stop()
        End Sub
    End Module

End Namespace
