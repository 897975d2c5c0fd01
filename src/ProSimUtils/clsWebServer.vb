' Runs a small embedded HTTP server that serves static files from a www folder under the
' application directory and answers everything else by routing the first path segment to an
' application module. startServer launches runListener on a new thread, and runListener collects
' the host's IPv4 addresses and then calls AsynchronousListener, which blocks while the shared
' runServer flag stays True. Each accepted request goes to AsynchronousListenerCallback, which
' either streams a file with a MIME type from the mimeTypes table or calls getResponse to build an
' httpResponse. The remaining functions build the HTML pages and the status-digit string that
' getResponse and sendModuleStatus return. Option Compare Text makes every string "=" and Select
' Case comparison in the file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.Web
Imports Acars

Namespace ProSimUtils
''' <summary>
''' One instance owns the server thread and the MIME table, while the HttpListener, the www path and
''' the run flag are Shared and so are common to every instance in the process.
''' </summary>
Public Class clsWebServer

#Region "Properties"
    ''' <summary>
    ''' Tag passed with every log entry written from this class.
    ''' </summary>
    Dim LOGMODULE As String = "HTTPD"
    Private serverThread As Thread
    ''' <summary>
    ''' Filled by runListener with the host's IPv4 addresses as strings, in the order DNS returns
    ''' them.
    ''' </summary>
    Public myIPs As New ArrayList
    ''' <summary>
    ''' Requested URL paths are appended to this folder to find static files, and isInsideWwwPath
    ''' measures containment against it.
    ''' </summary>
    Public Shared wwwPath As String = Application.StartupPath & "\www"
    ''' <summary>
    ''' Read by the accept loop only between requests, so setting it to False takes effect after the
    ''' next request has been accepted.
    ''' </summary>
    Public Shared runServer As Boolean = True
    ''' <summary>
    ''' Keys are extensions with a leading dot, such as ".png", matched against a lower-cased
    ''' extension, so custom entries only match when written in lower case.
    ''' </summary>
    Private mimeTypes As Dictionary(Of String, String)
#End Region

#Region "Constructor"
    Public Sub New()
        log.addlog("Loading ProSimUtils HTTP server...", clsLog.Level.INFO, LOGMODULE)
        ' The table must exist before the first request, because the callback reads it for every
        ' static file it serves.
        Call load_mimeTypes()
    End Sub

    ''' <summary>
    ''' Load default MIME types, trying custom file, if possible.
    ''' </summary>
    Private Sub load_mimeTypes()
        Dim contentTypeFile As String
        Try

            ' Built-in defaults go in first so that the optional file can override or extend them
            ' one entry at a time.
            mimeTypes = New Dictionary(Of String, String)
            With mimeTypes
                .Add(".gif", "image/gif")
                .Add(".jpg", "image/jpg")
                .Add(".png", "image/png")
                .Add(".css", "text/css")
                .Add(".js", "text/javascript")
                .Add(".xml", "text/xml")
                .Add(".xsl", "text/xsl")
                .Add(".wav", "audio/x-wav")
                .Add(".ico", "image/x-icon")
            End With

            ' The optional file is expected to have a root element named "types" whose children,
            ' of any name, carry "extension" and "type" attributes.
            contentTypeFile = ApplicationLoader._configPath & "\contentType.xml"
            If File.Exists(contentTypeFile) Then
                Dim _xml As String
                Dim _types As List(Of XElement)
                Dim _ext As String
                Dim _type As String
                log.addlog("Loading custom mime type file...", clsLog.Level.DEBUG, LOGMODULE)
                _xml = File.ReadAllText(contentTypeFile)
                ' Any failure here or in the loop below (unreadable file, bad XML, missing root)
                ' jumps to the Catch, so the defaults and any entries already applied stay in
                ' effect.
                _types = XDocument.Parse(_xml).Element("types").Elements().ToList
                For Each _t In _types
                    _ext = _t.Attribute("extension")
                    _type = _t.Attribute("type")
                    ' An extension already in the table has its type replaced rather than added,
                    ' because Dictionary.Add would throw on a duplicate key.
                    If mimeTypes.ContainsKey(_ext) Then
                        log.addlog(String.Format("Overriding <{0}: {1}> mime type...", _ext, _type), clsLog.Level.DEBUG, LOGMODULE)
                        mimeTypes(_ext) = _type
                    Else
                        log.addlog(String.Format("Creating <{0}: {1}> mime type...", _ext, _type), clsLog.Level.DEBUG, LOGMODULE)
                        mimeTypes.Add(_ext, _type)
                    End If
                Next
            End If
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, LOGMODULE)
        End Try
    End Sub

    ''' <summary>
    ''' Abort the web server thread.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub stopServer()
        ' The thread is only aborted if startServer has run; the status is set to 2 either way.
        If Not IsNothing(serverThread) Then serverThread.Abort()
        log.addlog("Stoping HTTP Server...", clsLog.Level.INFO, LOGMODULE)
        Info.status = 2
    End Sub

    ''' <summary>
    ''' Start the server thread.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub startServer()
        log.addlog("Starting ProSimUtils HTTP Server...", clsLog.Level.INFO, LOGMODULE)
        ' A new thread is created on every call and replaces the reference in serverThread, so
        ' stopServer only reaches the most recent one.
        serverThread = New Thread(New ThreadStart(AddressOf runListener))
        serverThread.Start()
    End Sub

    ''' <summary>
    ''' Starts and validates HTTP server. This is used internally in "startServer" for thread control.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub runListener()
        Dim _port As Integer = config.data("General.WWWPort")
        Dim _msg As String = ""
        Try
            'try to get host ip address
            Try
                Dim _hostEntry As System.Net.IPHostEntry
                _hostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
                _INFO.IPs = _hostEntry
                For Each ip As System.Net.IPAddress In _hostEntry.AddressList
                    ' Only IPv4 addresses are logged and kept; IPv6 entries in the list are
                    ' skipped.
                    If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                        _msg &= ip.ToString & " "
                        myIPs.Add(ip.ToString)
                    End If
                Next
                log.addlog("... on IP addresses: " & _msg, clsLog.Level.VERB, LOGMODULE)
            Catch ex As Exception
                log.addlog("Could not get the host IP addresses: " & ex.Message, clsLog.Level.WARN, LOGMODULE)
            End Try

            'start the server HttpListener
            AsynchronousListener({"http://+:" & _port & "/"})

            Info.status = 0
            Info.message = ""

        Catch ex As Exception
            ' A failed start is logged as FATAL and recorded as status 2, with the exception text
            ' kept in Info.message.
            log.addlog("Could not start HTTP server: " & ex.Message, clsLog.Level.FATAL, LOGMODULE)
            Info.status = 2
            Info.message = ex.Message
        End Try



    End Sub

#End Region

    ''' <summary>
    ''' Shared, so a second call to AsynchronousListener replaces the listener held here.
    ''' </summary>
    Private Shared listener As HttpListener

    ''' <summary>
    ''' Server AsynchronousListener - Start HttpListener and start waiting for connections.
    ''' </summary>
    ''' <param name="prefixes"></param>
    Public Sub AsynchronousListener(ByVal prefixes As String())
        ' Create an HttpListener.
        Dim result As IAsyncResult
        ' Every prefix must be added before Start, because HttpListener registers its prefixes
        ' when it starts.
        listener = New HttpListener()

        ' Add the prefixes. 
        For Each s As String In prefixes
            listener.Prefixes.Add(s)
            log.addlog("Adding prefix: " & s, clsLog.Level.VERB, LOGMODULE)
        Next

        listener.Start()
        log.addlog("Server started. Listening...", clsLog.Level.INFO, LOGMODULE)

        While runServer
            Info.status = 0
            ' The listener itself is passed as the async state, which is how the callback recovers
            ' it to call EndGetContext.
            result = listener.BeginGetContext(AddressOf AsynchronousListenerCallback, listener)
            ' Waits with no timeout until a request is accepted, so the loop issues one pending
            ' accept at a time and checks runServer only after each request arrives.
            result.AsyncWaitHandle.WaitOne()
        End While
        ' Reached only after runServer has been set to False and one more request has come in.
        listener.Close()
        Info.status = 2
    End Sub

    ''' <summary>
    ''' Needed for the delegate callback. Log information message.
    ''' </summary>
    ''' <param name="msg"></param>
    Private Shared Sub infoMessage(ByVal msg As String)
        ' Shared so it can be handed to a delegate without an instance of this class.
        log.addlog(msg, clsLog.Level.INFO, WWWServer.LOGMODULE)
    End Sub

    ''' <summary>
    ''' HttpListener asynchronous Callback - All requests are processed here.
    ''' </summary>
    ''' <param name="result"></param>
    Public Sub AsynchronousListenerCallback(ByVal result As IAsyncResult)
        Dim buffer As Byte()
        ' This is the listener passed as state to BeginGetContext, and EndGetContext completes the
        ' accept that the loop is waiting on.
        Dim listener As HttpListener = CType(result.AsyncState, HttpListener)
        Dim context As HttpListenerContext = listener.EndGetContext(result)
        Dim response As httpResponse
        Dim Request As HttpListenerRequest = context.Request
        Dim filePath As String
        Dim Response1 As HttpListenerResponse = context.Response
        response = New httpResponse


        ' LocalPath is the unescaped path with a leading slash, so a request for "/css/a.css"
        ' gives "<startup>\www/css/a.css", and GetFullPath later normalises the mixed separators.
        filePath = wwwPath & Request.Url.LocalPath

        Try
            ' Only a path that is inside www and is an existing file is served from disk;
            ' everything else, including module names such as "/ivao", falls through to
            ' getResponse.
            If isInsideWwwPath(filePath) AndAlso fileExists(filePath) Then
                buffer = File.ReadAllBytes(filePath)
                If CBool(config.data("Advanced.LogHTTPFileCalls")) Then log.addlog(String.Format("File: {0}", Request.Url.LocalPath), clsLog.Level.DEBUG, LOGMODULE)
                Dim _extension As String
                ' Lower-cased because the MIME table lookup is case-sensitive; ".PNG" becomes
                ' ".png" and finds "image/png".
                _extension = IO.Path.GetExtension(filePath).ToLower
                ' Extensions without an entry are sent as text/html.
                If mimeTypes.ContainsKey(_extension) Then
                    Response1.ContentType = mimeTypes(_extension)
                Else : Response1.ContentType = "text/html"
                End If
            Else
                response = getResponse(Request)
                ' An empty ContentType from a module means HTML, and a status of 0 leaves the
                ' listener's default 200.
                If response.ContentType = "" Then
                    Response1.ContentType = "text/html"
                Else : Response1.ContentType = response.ContentType
                End If

                If response.status <> 0 Then
                    Response1.StatusCode = response.status
                End If
                ' Module bodies are always encoded as UTF-8 text, whatever content type the module
                ' declared.
                buffer = System.Text.Encoding.UTF8.GetBytes(response.ResponseString)
            End If

            ' The length must be set before anything is written to OutputStream, because
            ' HttpListener sends the headers on the first write.
            Response1.ContentLength64 = buffer.Length
            ' WebHeaderCollection.Add(String) takes a "Name: value" line and splits it into header
            ' name and value.
            Response1.Headers.Add("Server: ProSimUtils")
            Response1.OutputStream.Write(buffer, 0, (buffer.Length))
            Response1.OutputStream.Flush()
            Response1.OutputStream.Close()
        Catch ex As Exception
            log.addlog(String.Format("Request: {0} {1}", Request.Url.LocalPath, vbNewLine) & ex.ToString, clsLog.Level.FATAL, LOGMODULE)
            ' On any error the stream is still flushed and closed so the client's connection is
            ' ended instead of being left open.
            Response1.OutputStream.Flush()
            Response1.OutputStream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Values that modules return to the callback: the body text, an optional content type (""
    ''' means text/html) and an optional status code (0 means leave the default).
    ''' </summary>
    Public Structure httpResponse
        Dim ResponseString As String
        Dim ContentType As String
        Dim status As Integer
    End Structure

    ''' <summary>
    ''' Checks that a requested file path resolves to a location inside the www folder.
    ''' </summary>
    ''' <param name="candidate"></param>
    ''' <returns></returns>
    Private Shared Function isInsideWwwPath(ByVal candidate As String) As Boolean
        Try
            ' An empty wwwPath falls back to the current directory, and GetFullPath resolves "."
            ' and ".." segments in both paths before they are compared.
            Dim _base As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(wwwPath), ".", wwwPath))
            ' The trailing separator stops a sibling folder from matching by prefix: with base
            ' "C:\app\www\", the path "C:\app\wwwold\x" is rejected, while "C:\app\www\x" is
            ' accepted.
            If Not _base.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then _base &= IO.Path.DirectorySeparatorChar
            Dim _full As String = IO.Path.GetFullPath(candidate)
            ' Compared ignoring case, as Windows paths are; for example "/../config.xml" resolves
            ' to a file beside the www folder and fails this test.
            Return _full.StartsWith(_base, StringComparison.OrdinalIgnoreCase)
        Catch
            ' A path that GetFullPath cannot resolve, such as one with illegal characters, counts
            ' as outside.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Processes any incoming HTTP request and gets the correct response.
    ''' </summary>
    ''' <param name="Request"></param>
    ''' <returns></returns>
    Private Function getResponse(ByVal Request) As httpResponse
        Dim reqUri As Uri
        Dim Module1 As String
        Dim _sRequest As String

        ' Request is untyped, so its Url is reached by late binding. A literal "+" is escaped
        ' first so that ParseQueryString keeps it instead of turning it into a space: "?msg=a+b"
        ' becomes "a%2bb" and decodes back to "a+b".
        reqUri = New Uri(Request.url.ToString.Replace("+", "%2b"))
        ' The module name is the whole path after the first slash: "/ivao" gives "ivao",
        ' "/gatemonitor/control.html" gives "gatemonitor/control.html", which only the Case Else
        ' matches, and "/" gives "none".
        Module1 = If(reqUri.AbsolutePath.Length > 1, reqUri.AbsolutePath.Substring(1), "none")
        ' The raw query without its "?" is kept only when it has at least one "=": "?a=1&b=2"
        ' gives "a=1&b=2", while "?x" or no query gives "none".
        _sRequest = If(reqUri.Query.Contains("="), reqUri.Query.Substring(1), "none")


        Dim response As httpResponse = New httpResponse()
        response.ContentType = ""
        response.status = 0
        ' Cleared by handlers that should not write the per-request INFO log line at the end.
        Dim _logCalls As Boolean = True
        Dim _command As String
        Dim _msg As String

        Try
            Dim _msga As String = "not implemented"

            'check the modules
            If Module1 <> "none" Then
                Dim _module As String = Module1
                ' Option Compare Text makes these cases match regardless of case, so "/IVAO" and
                ' "/atcstation" reach the "ivao" and "ATCStation" handlers.
                Select Case _module
                    Case "test"
                        'test if website is running
                        response.ResponseString = "TEST OK"
                    Case "server"
                        'read status
                        _command = HttpUtility.ParseQueryString(reqUri.Query).Get("command")
                        ' Returns the five status digits built by getModuleStatus.
                        response.ResponseString = getModuleStatus()

                    Case "hoppie"
                        ' The Hoppie handler receives the raw query string, while most other
                        ' modules receive the parsed Uri.
                        If config.data("General.HOPPIEEnabled") = True Then
                            response.ResponseString = hoppie.ProcessHTTPRequest(_sRequest)
                        Else
                            'disabled
                            log.addlog("Cannot send request to Hoppie: Module Disabled", clsLog.Level.WARN, LOGMODULE)
                            response.ResponseString = "Hoppie Module disabled"
                        End If

                    Case "ivao"
                        If CBool(config.data("General.IVAOEnabled")) Then
                            response.ResponseString = IVAO.ProcessHTTPRequest(reqUri)
                        Else
                            log.addlog("Cannot send request to IVAO: Module Disabled", clsLog.Level.WARN, LOGMODULE)
                            response.ResponseString = "IVAO Module disabled"
                        End If

                    Case "vatsim"
                        If CBool(config.data("General.VATSIMEnabled")) Then
                            response.ResponseString = VATSIM.ProcessHTTPRequest(reqUri)
                        Else
                            log.addlog("Cannot send request to VATSIM: Module Disabled", clsLog.Level.WARN, LOGMODULE)
                            response.ResponseString = "VATSIM Module disabled"
                        End If

                    Case "vatclient"
                        If CBool(config.data("VATSIM.ClientEnabled")) Then
                            response.ResponseString = VATSIM.VATClient.ProcessHTTPRequest(reqUri)
                        Else
                            log.addlog("Cannot send request to VATSIM client: Sub-Module Disabled", _
                                       clsLog.Level.WARN, LOGMODULE)
                            response.ResponseString = "VATSIM Client sub-module disabled"
                        End If
                    Case "prosim"
                        ' Handlers assigned to the whole response choose their own content type
                        ' and status; handlers that set only ResponseString are sent as text/html
                        ' with status 200.
                        response = mySYS.prosim.ProcessHTTPRequest(reqUri)

                    Case "config"
                        response = config.ProcessHTTPRequest(reqUri)

                    Case "fs"
                        response.ResponseString = fs.ProcessHTTPRequest(reqUri)

                    Case "message"
                        response.ResponseString = Messages.ProcessHTTPRequest(reqUri)

                    Case "adsc"
                        response.ResponseString = ADSC.processHTTPRequest(_sRequest)

                    Case "acars"
                        response.ResponseString = mySYS.ACARS.ProcessHTTPRequest(reqUri)

                    Case "printer"
                        response.ResponseString = mySYS.ACARS.printer.ProcessHTTPRequest(reqUri)

                    Case "topcat"
                        response.ResponseString = TOPCAT.ProcessHTTPRequest(reqUri)

                    Case "pfpx"
                        response = PFPX.ProcessHTTPRequest(reqUri)

                    Case "cpdlc"
                        If CBool(config.data("General.CPDLCEnabled")) Then
                            response.ResponseString = CPDLC.ProcessHTTPRequest(reqUri)
                        Else
                            log.addlog("Cannot send request to CPDLC: Module Disabled", clsLog.Level.WARN, LOGMODULE)
                            response.ResponseString = "CPDLC Module disabled"
                        End If

                    Case "atis"
                        response.ResponseString = ATIS.ProcessHTTPRequest(reqUri)

                    Case "satcom"
                        If CBool(config.data("ACARS.SATCOMEnabled")) Then
                            response = SATCOM.ProcessHTTPRequest(reqUri)
                        Else
                            log.addlog("Cannot send request to SATCOM: Module Disabled", clsLog.Level.WARN, LOGMODULE)
                            response.ResponseString = "SATCOM Module disabled"
                        End If

                    Case "log"
                        ' Log requests are kept out of the request log by clearing _logCalls.
                        response = log.ProcessHTTPRequest(reqUri)
                        _logCalls = False

                    Case "errors"
                        ' The error text is HTML-encoded so that angle brackets in logged
                        ' exceptions show literally inside the pre block.
                        response.ResponseString = "<pre>" & HttpUtility.HtmlEncode(log.getErrors) & "</pre>"

                    Case "debug"
                        ' The debug text is not HTML-encoded and is wrapped only by an opening pre
                        ' tag.
                        response.ResponseString = "<pre>" & debugInfo()

                    Case "sendmessage"
                        response.ResponseString = ResourceStrings.SendMessageText()

                    Case "dispatch"
                        response.ResponseString = ResourceStrings.DispatchText()

                    Case "ATCStation"
                        response.ResponseString = ResourceStrings.CpdlcText()

                    Case "weather"
                        response = clsWeatherService.ProcessHTTPRequest(reqUri)

                    Case "ping"
                        ' The reply is held back for two seconds on the thread running the
                        ' callback before PONG is returned.
                        Thread.Sleep(2000)
                        response.ResponseString = "PONG"

                    Case "gatemonitor"
                        response = clsGateMonitor.ProcessHTTPRequest(reqUri)

                    Case "airportmonitor"
                        response.ResponseString = clsAirportMonitor.LoadProfile(reqUri)

                    Case "database"
                        response = clsDatabase.ProcessHTTPRequest(reqUri)

                    Case "seatmap"
                        response = clsSeatmap.ProcessHTTPRequest(reqUri)

                    Case "instructor"
                        response.ResponseString = uc_instructor()

                    Case "ife"
                        response = CabinInterface.ProcessHTTPRequest(reqUri)

                    Case "efb"
                        response.ResponseString = "<pre>SOON - PSU.EFB"

                    ' Requests for the usual index file names get the generated index page, unless
                    ' a file of that name exists in www, which the callback serves first.
                    Case "default.html", "default.htm", "index.html", "index.htm"
                        response.ResponseString = uc_index()

                    Case "audio"
                        'speak
                        _command = HttpUtility.ParseQueryString(reqUri.Query).Get("command")
                        _msg = HttpUtility.ParseQueryString(reqUri.Query).Get("msg")
                        ' A request without a command parameter makes ToLower throw, and the outer
                        ' Catch then returns the exception message as the body.
                        Select Case _command.ToLower
                            Case "synth"
                                ' The msg parameter is spoken with a female synthesised voice, and
                                ' the reply only confirms that speech was requested.
                                SoundPlayer.Say(_msg, Speech.Synthesis.VoiceGender.Female)
                                response.ResponseString = "saying"
                            Case Else
                                response.ResponseString = "INVALID COMMAND"
                        End Select

                    Case "status"
                        response.ResponseString = uc_status()


                    Case "virtualpaper"
                        ' The printed lines are returned through clsHTMLHelper.fromArray with
                        ' "paper" and "line" as its names, and these polled requests are not
                        ' logged.
                        If CBool(config.data("Advanced.EnableVirtualPrinter")) = True Then
                            response.ResponseString = clsHTMLHelper.fromArray(mySYS.ACARS.printer.virtualPrinter.paper.ToArray, "paper", "line")
                        Else : response.ResponseString = "VIRTUAL PRINTER DISABLED"
                        End If
                        _logCalls = False
                    Case "listremote"
                        Dim _r As New List(Of String)
                        ' The connected clients are returned as an XML list and marked text/xml so
                        ' that callers do not receive the default text/html.
                        response.ResponseString = XmlResponder.array2XML(APPServer.listOfConnectedClients.ToArray)
                        response.ContentType = "text/xml"
                    Case "remote"
                        Dim _vr As Dictionary(Of String, String)
                        ' The validator's dictionary is read for "result", which is compared with
                        ' the string "true", and for either the two validated parameters or
                        ' "errorMessage".
                        _vr = mdlUtils.validateHTTPRequest(reqUri, {"clientName", "dataPacket"}, True, True)
                        If _vr("result") = "true" Then
                            response.ResponseString = mySYS.APPServer.sendToClient(_vr("clientName"), _vr("dataPacket"))
                        Else
                            response.ResponseString = _vr("errorMessage")
                        End If


                    Case Else
                        'DEFAULT - SKIPPED FILE OR NOT FOUND
                        response.ResponseString = String.Format("404: Module {0} {1} or file not found!", Module1, _msga)
                        response.status = 404
                End Select
            Else
                'DEFAULT
                response.ResponseString = uc_index()
            End If 'module == non

            If _logCalls Then
                log.addlog("HTTP request processed: " & reqUri.ToString, clsLog.Level.INFO, LOGMODULE)
            End If

        Catch ex As Exception
            ' After an exception the body becomes the exception message, and the status and
            ' content type keep whatever was set before the failure.
            handleException(ex, LOGMODULE, "getResponse")
            response.ResponseString = ex.Message
        End Try
        Return response
    End Function

#Region "HTML Generators"
    ''' <summary>
    ''' UC STATUS. Status page for PSU server.
    ''' </summary>
    ''' <returns></returns>
    Private Function uc_status() As String
        Dim _r As String
        Dim sb As StringBuilder
        Try
            sb = New StringBuilder
            With sb
                .AppendLine("<html>")
                .AppendLine("<head>")
                ' The title combines the application name with the long version string from
                ' configuration.
                .AppendLine(String.Format("<title>{0} {1}</title>", ApplicationLoader._appName, config.version.longVersion))
                .AppendLine("</head>")
                .AppendLine("<body style=""font-family: sans-serif;"">")
                ' The table lists the message IDs currently in mySYS.status.messages, with their
                ' details from the application message catalogue.
                .AppendLine(msgTable("STATUS", mySYS.status.messages))
                .AppendLine("</body>")
                .AppendLine("</html>")
            End With
            _r = sb.ToString
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, LOGMODULE)
            _r = "<pre>" & ex.ToString
        End Try
        Return _r
    End Function

    ''' <summary>
    ''' Builds a bordered two-column table: a title row, then for each message ID a blank spacer
    ''' row, an ID row and four detail rows, or a single "NO MESSAGES" row when there are none.
    ''' </summary>
    Private Function msgTable(ByVal title As String, imessages As clsStatus._messages) As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("<table border=""1"">")
        sb.AppendLine(String.Format("<tr><th colspan=""2"">{0}</th></tr>", title))
        If imessages.items.Count = 0 Then
            sb.AppendLine("<tr><td colspan=""2"">NO MESSAGES</td></tr>")
        Else
            For Each _item As Integer In imessages.items
                sb.AppendLine("<tr><td colspan=""2"">&nbsp;</td></tr>")
                sb.AppendLine(String.Format("<tr><th>{0}</th><td>{1}</td></tr>", "ID", _item))
                ' An ID with no catalogue entry gets only a "not found" row, and Continue skips
                ' the four detail lookups that would otherwise throw on the missing key.
                If Not mySYS.status.applicationMessages.ContainsKey(_item) Then
                    sb.AppendLine(String.Format("<tr><th>{0}</th><td>{1}</td></tr>", ("Message"), "Error ID not found."))
                    Continue For
                End If
                ' Catalogue text is inserted without HTML encoding, so markup in the message
                ' fields is rendered by the browser.
                sb.AppendLine(String.Format("<tr><th>{0}</th><td>{1}</td></tr>", (("Type")), mySYS.status.applicationMessages(_item).type))
                sb.AppendLine(String.Format("<tr><th>{0}</th><td>{1}</td></tr>", ("Message"), mySYS.status.applicationMessages(_item).message))
                sb.AppendLine(String.Format("<tr><th>{0}</th><td>{1}</td></tr>", ("Description"), mySYS.status.applicationMessages(_item).description))
                sb.AppendLine(String.Format("<tr><th>{0}</th><td>{1}</td></tr>", ("To Clear"), mySYS.status.applicationMessages(_item).clear))
            Next

        End If
        sb.AppendLine("</table>")
        Return sb.ToString
    End Function


    ''' <summary>
    ''' UC DEFAULT. Index page for PSU server.
    ''' </summary>
    ''' <returns></returns>
    Private Function uc_index() As String
        Dim _r As String
        Dim sb As StringBuilder
        Try
            sb = New StringBuilder
            With sb
                .AppendLine("<html>")
                .AppendLine("<head>")
                .AppendLine(String.Format("<title>{0} {1}</title>", ApplicationLoader._appName, config.version.longVersion))
                .AppendLine("</head>")
                .AppendLine("<body style=""font-family: sans-serif;"">")
                .AppendLine("<center>")
                .AppendLine("<img src=""/images/ProSimUtils1.png"" /><br>")
                .AppendLine(String.Format("<h2>{0} {1}</h2>", ApplicationLoader._appName, config.version.longVersion))
                .AppendLine("<br /><br />")
                .AppendLine("GATE MONITOR")
                .AppendLine("<br />")
                .AppendLine("<li style=""display: inline;""><a href=""/gatemonitor?profile=default"">Default</a></li>")
                .AppendLine("<li style=""display: inline;""><a href=""/gatemonitor/control.html"">Control</a></li>")
                .AppendLine("<br /><br />")
                .AppendLine("In-Flight Entertainment")
                .AppendLine("<br />")
                .AppendLine("<li style=""display: inline;""><a href=""/ife?profile=default"">Default (Seat 1A)</a></li>")
                .AppendLine("<li style=""display: inline;""><a href=""/ife/console.html"">Console</a></li>")
                .AppendLine("<br /><br />")
                ' The SATCOM link is shown only while SATCOM is enabled, matching the "satcom"
                ' handler, which refuses requests when it is off.
                If CBool(config.data("ACARS.SATCOMEnabled")) Then
                    .AppendLine("SATCOM")
                    .AppendLine("<br />")
                    .AppendLine("<li style=""display: inline;""><a href=""/satcomDirectory.html"">Satcom Directory Editor</a></li>")
                    .AppendLine("<br /><br />")
                End If

                .AppendLine("SYSTEM")
                .AppendLine("<br />")
                .AppendLine("<li style=""display: inline;""><a href=""/log?command=view&format=html"">Log</a></li>")
                .AppendLine("<li style=""display: inline;""><a href=""/config"">PSU Config</a></li>")
                .AppendLine("<li style=""display: inline;""><a href=""http://www.docs.example/prosimutils/documentation"">PSU Online Help</a></li>")
                .AppendLine("<br /><br />")
                .AppendLine("<hr />")
                .AppendLine("ProSimUtils by Alex Sample - <i>NOT FOR COMMERCIAL USE</i>")
                .AppendLine("</center>")
                .AppendLine("</body>")
                .AppendLine("</html>")
            End With
            _r = sb.ToString
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, LOGMODULE)
            _r = "<pre>" & ex.ToString
        End Try
        Return _r
    End Function

    Private Function uc_instructor() As String
        Dim _r As String
        Dim sb As StringBuilder
        Try
            sb = New StringBuilder
            With sb
                .AppendLine("<html>")
                .AppendLine("<head>")
                .AppendLine(String.Format("<title>PSU.Instructor {0}</title>", config.version.longVersion))
                .AppendLine(clsHTMLHelper.linkCSS("/css/instructor.css"))
                .AppendLine(clsHTMLHelper.linkJS("/js/instructor.js"))
                .AppendLine("</head>")
                .AppendLine("<body>")
                .AppendLine("<div id=""wrapper"">")
                .AppendLine("<div id=""left""></div>")
                .AppendLine("<div id=""main""></div>")
                .AppendLine("</div>")
                .AppendLine("</body>")
                .AppendLine("</html>")
            End With
            _r = sb.ToString
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, LOGMODULE)
            _r = "<pre>" & ex.ToString
        End Try
        Return _r
    End Function

    ''' <summary>
    ''' UC DEBUG. Simple debug information. Prepare a custom page for testing purposes .
    ''' </summary>
    ''' <returns></returns>
    Private Function debugInfo() As String
        Dim _r, _fs As String
        Try
            _r = ""

            _fs = ""
            ' Status 2 means not running, 1 means running but not ready and 0 means found; any
            ' other value adds no line.
            Select Case fs.Info.status
                Case 2
                    _fs &= "FS NOT RUNNING!" & vbNewLine
                Case 1
                    _fs &= "FS Running but not ready: " & fs.Info.message & vbNewLine
                Case 0
                    _fs &= "FS FOUND: " & fs.Info.FS & "(FSUIPC: " & fs.Info.FSUIPC & ")" & vbNewLine
            End Select

            Select Case mySYS.prosim.Info.status
                Case 2
                    _fs &= "PROSIM NOT FOUND!" & vbNewLine
                Case 1
                    _fs &= "PROSIM PROBLEM: " & mySYS.prosim.Info.message & vbNewLine
                Case 0
                    _fs &= "PROSIM FOUND: " & mySYS.prosim.Info.version & vbNewLine
            End Select

            ' The current OOOI phase and the four recorded OUT/OFF/ON/IN values are listed,
            ' followed by a blank line and then ETA and fuel on board in kilograms.
            _fs &= "Current OOOI: " & mySYS.ACARS.OOOI.current & vbNewLine
            _fs &= "OUT: " & mySYS.ACARS.VARS._OUT & vbNewLine
            _fs &= "OFF: " & mySYS.ACARS.VARS._OFF & vbNewLine
            _fs &= "ON: " & mySYS.ACARS.VARS._ON & vbNewLine
            _fs &= "IN: " & mySYS.ACARS.VARS._IN & vbNewLine
            _fs &= vbNewLine
            _fs &= "ETA: " & mySYS.ACARS.VARS._ETA & vbNewLine
            _fs &= "FOB: " & fs.aircraft.weights.FUEL.toKg & "Kg" & vbNewLine


            _r &= _fs
        Catch ex As Exception
            handleException(ex, LOGMODULE, "utilsDebug")
            ' On failure the whole text is replaced by the error message, so lines already built
            ' are dropped.
            _r = "ERROR: " & ex.Message
        End Try

        Return _r
    End Function


#Region "Log Session"

    ''' <summary>
    ''' Generate the HTML and color code for a ProSimUtils data log session
    ''' </summary>
    ''' <param name="messages"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function sessionTable(ByVal messages As String) As String
        Dim _r As String
        Dim s() As String
        Dim backColor As String
        Dim txtColor As String
        Try
            ' Each line of the input becomes at most one table row.
            s = Split(messages, vbNewLine) 'split into rows

            _r = ""
            _r &= "<table>" & vbNewLine

            For Each row In s
                ' Lines of ten characters or fewer, including the empty string after a trailing
                ' newline, are skipped.
                If row.Length > 10 Then
                    Dim cells() As String
                    Dim _c As String
                    ' The level is the third "|" field with spaces trimmed, so "a|b| WARN |c"
                    ' gives "WARN". A non-empty line with fewer than three fields throws and sends
                    ' the whole function to its Catch.
                    _c = Trim(row.Split("|")(2)) 'get alert level to colour rows
                    ' With Option Compare Text, "warn" or "Info" pick the same colours as the
                    ' upper-case names.
                    Select Case _c
                        Case "DEBUG"
                            backColor = "#70B8FF"
                            txtColor = "#FFFFFF"
                        Case "VERB"
                            backColor = "#0033CC"
                            txtColor = "#FFFFFF"
                        Case "INFO"
                            ' INFO rows, for example, get a green background with black text.
                            backColor = "#00FF00"
                            txtColor = "#000000"
                        Case "WARN"
                            backColor = "#FF6600"
                            txtColor = "#000000"
                        Case "ERR"
                            backColor = "#FF0000"
                            txtColor = "#FFFFFF"
                        Case Else
                            backColor = "#FFFFFF"
                            txtColor = "#000000"
                    End Select
                    _r &= "<tr bgcolor=""" & backColor & """ color=""" & txtColor & """>" & vbNewLine
                    ' Every "|" field becomes its own cell, inserted without HTML encoding.
                    cells = Split(row, "|")
                    For Each itm In cells
                        _r &= "<td>" & itm & "</td>"
                    Next
                    _r &= "</tr>" & vbNewLine

                End If
            Next
            _r &= "</table>" & vbNewLine
        Catch ex As Exception
            log.addlog("Unable to create table: " & ex.Message, clsLog.Level.ERROR, LOGMODULE)
            mySYS.debug.WriteToErrorLog(ex.Message, ex.ToString, LOGMODULE)
            ' On failure the caller gets the exception text in place of the table.
            _r = ex.ToString
        End Try

        Return _r
    End Function
#End Region

    ''' <summary>
    ''' UC Message dump.
    ''' </summary>
    ''' <returns></returns>
    Public Function ListMessages(ByVal messages As String) As String
        Dim h As clsHTMLHelper
        Dim _r As String
        h = New clsHTMLHelper()
        Dim buff As String
        buff = ""
        'Create pages links
        _r = ""
        _r &= "<H1>MESSAGE LIST</H1>" & vbNewLine
        _r &= "<H2>Under Development</H2>" & vbNewLine
        _r &= h.hBR()
        _r &= h.hBR()
        ' The session table is placed under the headings, and clsHTMLHelper then wraps the body in
        ' a full document titled "Messages".
        _r &= sessionTable(messages)
        _r &= h.hBR()

        h.header.setTitle("Messages")
        h.buildHTMLBody(_r)
        Return h.getHtmlDoc
    End Function

    ''' <summary>
    ''' Returns the status of the extensions to check for active status.
    ''' 2-> disabled
    ''' </summary>
    ''' <returns></returns>
    Public Function getModuleStatus() As String
        ' Returns one status per module in a fixed order, Hoppie, IVAO, VATSIM, IVAP and TOPCAT,
        ' each written as "2" when its module is disabled. With only Hoppie enabled and its status
        ' at 0 the result is "02222".
        Dim _r As String
        Try
            Dim _s As String
            _s = ""

            ' HOPPIE
            If config.data("General.HOPPIEEnabled") Then
                _s &= CStr(hoppie.Info.status)
            Else
                _s &= "2" '  disabled
            End If

            ' IVAO
            If config.data("General.IVAOEnabled") Then
                _s &= CStr(IVAO.Info.status)
            Else
                _s &= "2" '  disabled
            End If

            ' VATSIM
            If config.data("General.VATSIMEnabled") Then
                _s &= CStr(VATSIM.Info.status)
            Else
                _s &= "2" '  disabled
            End If

            If config.data("IVAO.IVAPEnabled") Then
                _s &= IVAO.IVAP.Info.status
            Else
                _s &= "2"
            End If

            If config.data("General.TOPCATEnabled") Then
                _s &= TOPCAT.Info.status
            Else
                _s &= "2"
            End If

            _r = _s
        Catch ex As Exception
            handleException(ex, LOGMODULE, "getModuleStatus")
            ' A failure replaces the whole string with "ERROR" rather than returning some of the
            ' digits.
            _r = "ERROR"
        End Try

        Return _r
    End Function

    ''' <summary>
    ''' Builds a link page with clsHTMLHelper, in the same way as ListMessages, titled "Prosim Utils
    ''' Help Page".
    ''' </summary>
    Public Function getHelpPage() As String
        Dim h As clsHTMLHelper
        Dim _r As String
        h = New clsHTMLHelper()
        Dim _s As String
        _s = ""
        _r = ""
        _r &= "<H1>HELP PAGE</H1>" & vbNewLine
        _r &= "<H2>Under Development</H2>" & vbNewLine
        _r &= h.hBR()
        _r &= h.hAhref("Log", "/log") & vbNewLine
        _r &= h.hBR()
        _r &= h.hAhref("Table Log", "/log2") & vbNewLine
        _r &= h.hBR()
        _r &= h.hAhref("Send Message", "/sendmessage") & vbNewLine
        _r &= h.hBR()
        _r &= h.hAhref("List Downlinks", "/message?command=view") & vbNewLine
        h.header.setTitle("Prosim Utils Help Page")
        h.buildHTMLBody(_r)

        Return h.getHtmlDoc
    End Function

    Public Sub sendModuleStatus()
        Try
            'SEND STATUS
            If mySYS.prosim.Info.status <> 2 Then
                Dim ModuleSTR As String
                ModuleSTR = getModuleStatus()
                log.addlog("Sending STATUS: " & ModuleSTR, clsLog.Level.INFO, LOGMODULE)

                ' The status digits are pushed as the content of an ACARS uplink request to the
                ' ProSim737 address and port from configuration, and getModuleStatus is called
                ' again to build the URL.
                getHTML("http://" & config.data("ProSim737.IPAddress") & ":" & config.data("ProSim737.Port") & "/xml?query=acars&type=uplink&message=technical.send.server.status&content=" & getModuleStatus(), True)
            End If

        Catch ex As Exception
            handleException(ex, LOGMODULE, "sendModuleStatus")
        End Try
    End Sub

#End Region


End Class
End Namespace
