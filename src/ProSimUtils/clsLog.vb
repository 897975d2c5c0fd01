' Keeps an in-memory log table with columns ID, TimeStamp, Thread, Level, Module and Message, plus
' a short queue holding the first line of each recent message. addlog filters by the shared
' minLevel, appends a row under a lock and queues the message; getLog and getErrors render rows as
' pipe-separated text, save writes that text to a timestamped file, and Purge deletes the files in
' the log folder. ProcessHTTPRequest serves the same data as plain text, an HTML table or an XML
' feed. The constructor must run first because it builds the columns and the queue, while
' logCounter and minLevel are shared across instances. Option Compare Text makes string
' comparisons such as Select Case and the "ALL" check case-insensitive.
Option Compare Text

Namespace ProSimUtils
Public Class clsLog
    Private Shared _module As String = "LOG"

    '****************CLASS VARIABLES******************
    Private Shared logCounter As Long = 1
    ''' <summary>
    ''' Ordered so that an entry is kept when its value is at least minLevel; VERB is folded into
    ''' DEBUG by both addlog and setMinLevel.
    ''' </summary>
    Public Enum Level
        DEBUG = -2
        VERB = -1
        INFO = 0
        WARN = 1
        [ERROR] = 2
        FATAL = 3
    End Enum
    ''' <summary>
    ''' Shared by all instances, and every constructor call resets it to DEBUG.
    ''' </summary>
    Public Shared minLevel As Level
    ''' <summary>
    ''' Each construction takes the next value of the shared logCounter and advances it, just as
    ''' addlog does, so building one consumes an ID.
    ''' </summary>
    Structure logEntry
        Public lCounter As Long
        Public lTimeStamp As String
        Public lThread As Integer
        Public lLevel As Level
        Public lModule As String
        Public lMessage As String
        Public Sub New(msg As String, lvl As Integer, _module As String)
            lTimeStamp = Acars.TimeFormatter.FormatTimestamp()
            lThread = System.Threading.Thread.CurrentThread.ManagedThreadId
            lLevel = lvl
            lModule = _module
            lMessage = msg
            lCounter = logCounter
            logCounter = logCounter + 1
        End Sub
    End Structure
    ''' <summary>
    ''' Names used for the HTML filter links and the column span; it holds five names and has no
    ''' VERB.
    ''' </summary>
    Public levels As String() = {"DEBUG", "INFO", "WARN", "ERROR", "FATAL"}
    Private logCollection As New DataTable
    Private logQueue As Queue(Of String)
    Private logFolder As String = ""
    Private qLen As Integer = 60
    '*************************** METHODS ***************************


    Public Sub New()
        'Init
        minLevel = Level.DEBUG
        Dim columns As String() = {"TimeStamp", "Thread", "Level", "Module", "Message"}
        ' ID is the only typed column, so sorting by ID is numeric; the other columns default to
        ' String, so the Level enum value is stored as text and matched as text by getErrors and
        ' the filters.
        logCollection.Columns.Add("ID", GetType(Long))
        For Each col As String In columns
            logCollection.Columns.Add(col)
        Next
        logQueue = New Queue(Of String)

        'end init
        addlog("Starting Logging module...", Level.INFO, _module)
        ' The addlog call above runs before logFolder is set, which works because addlog writes
        ' only to memory.
        logFolder = Acars.ApplicationLoader._logPath
        createlogFolder()
        addlog("Log started", Level.INFO, _module)

    End Sub
    'Create the Log folder if needed
    Private Sub createlogFolder()
        Try
            ' Failure to create the folder is swallowed here; save checks for the folder again
            ' before writing.
            If Not IO.Directory.Exists(logFolder) Then IO.Directory.CreateDirectory(logFolder)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Maps a name case-insensitively to the filter level: VERB becomes DEBUG, "WARNING" (not
    ''' "WARN") becomes WARN, and any unknown name falls back to INFO.
    ''' </summary>
    Public Sub setMinLevel(levelName As String)
        Select Case levelName
            Case "DEBUG"
                minLevel = Level.DEBUG
            Case "VERB"
                minLevel = Level.DEBUG
            Case "INFO"
                minLevel = Level.INFO
            Case "WARNING"
                minLevel = Level.WARN
            Case "ERROR"
                minLevel = Level.ERROR
            Case "FATAL"
                minLevel = Level.FATAL
            Case Else
                minLevel = Level.INFO
        End Select
    End Sub
    'Add a LOG item to collection
    Public Sub addlog(msg As String, lvl As Level, Optional [module] As String = "SYSTEM")
        Try
            ' VERB entries are stored and shown as DEBUG.
            If lvl = Level.VERB Then lvl = Level.DEBUG
            ' Example: with minLevel INFO (0), a WARN (1) entry is kept, while DEBUG (-2) returns
            ' here without touching the table or the queue.
            If lvl < minLevel Then Exit Sub
            ' The lock covers both the insert and the logCounter increment, so IDs assigned by
            ' addlog stay unique and ascending across threads.
            SyncLock logCollection
                logCollection.Rows.Add(logCounter, Acars.TimeFormatter.FormatTimestamp(), Threading.Thread.CurrentThread.ManagedThreadId, lvl, [module], msg)
                logCounter = logCounter + 1
            End SyncLock

            ' Splitting on both the CR and LF characters keeps only the text before the first line
            ' break for the feed, e.g. "A" & vbCrLf & "B" queues "A". A null msg throws here after
            ' the row is already added, and the exception is swallowed below.
            Dim ss() As String = msg.Split(Environment.NewLine.ToCharArray)
            enqueue(ss(0))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps a rolling window of the latest entries: once a new item pushes the count past the
    ''' local limit of 50, the oldest item is dropped.
    ''' </summary>
    Public Sub enqueue(msg As String)
        Try
            Dim qLen As Integer = 50
            SyncLock logQueue
                logQueue.Enqueue(msg)
                If logQueue.Count > qLen Then
                    logQueue.Dequeue()
                End If
            End SyncLock
        Catch ex As Exception
            addlog(ex.ToString, Level.FATAL, _module)

        End Try
    End Sub

    'Escape a value for use inside a LIKE filter expression
    Private Shared Function escapeFilterValue(value As String) As String
        ' Null or empty input is returned unchanged, so callers build the pattern '%%', which
        ' matches every row.
        If String.IsNullOrEmpty(value) Then Return value
        ' Wraps wildcard and bracket characters in brackets so they match literally in a DataTable
        ' LIKE pattern, and doubles single quotes so the literal stays closed, e.g. "a*b'c"
        ' becomes "a[*]b''c".
        Dim sb As New Text.StringBuilder
        For Each c As Char In value
            Select Case c
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

    'Fetch all info from the log collection
    Public Function getLog(Optional [module] As String = "ALL")
        Try

            Dim result As String = ""
            Dim line As String = ""
            SyncLock logCollection
                ' Because of Option Compare Text, "all" or "All" also selects every row.
                If [module] = "ALL" Then
                    ' Rows come out in insertion order, which equals ID order because rows are
                    ' only ever appended.
                    For Each dr As DataRow In (New DataView(logCollection)).ToTable.Rows
                        ' Each line reads ID | TimeStamp | Thread | Level | Module | Message,
                        ' joined from the row's values.
                        result = result & String.Join(" | ", dr.ItemArray.ToArray) & vbNewLine
                    Next
                Else
                    ' Matches any module whose name contains the upper-cased argument, so "LO"
                    ' also returns LOG entries.
                    Dim res = logCollection.Select(String.Format("Module LIKE '%{0}%'", escapeFilterValue([module].ToUpper)))

                    If res.Any Then
                        ' The copied rows are sorted by ID to restore log order, and the view
                        ' keeps only rows in the Unchanged state.
                        Dim view As New DataView(res.CopyToDataTable, "", "ID", DataViewRowState.Unchanged)
                        For Each r As DataRow In view.ToTable.Rows
                            result = result & String.Join(" | ", r.ItemArray.ToArray) & vbNewLine
                        Next
                    Else
                        ' This returns from inside the SyncLock; VB still releases the lock on
                        ' Return.
                        Return String.Format("No log entries for module {0}", [module].ToUpper)
                    End If
                End If
            End SyncLock
            Return result

        Catch ex As Exception
            addlog(ex.ToString, Level.FATAL, _module)
            ' On failure the exception text itself is returned, so callers get a string either
            ' way.
            Return ex.ToString

        End Try
    End Function
    'Fetch only the errors in the collection
    Public Function getErrors()
        Try
            Dim res As String = ""
            SyncLock logCollection
                ' Filters on the stored level names and sorts by ID, which leaves out DEBUG, INFO
                ' and WARN rows.
                For Each dr As DataRow In logCollection.Select("Level IN ('ERROR', 'FATAL')", "ID")
                    res = res & String.Join(" | ", dr.ItemArray.ToArray) & vbNewLine
                Next
            End SyncLock
            Return res
        Catch ex As Exception
            addlog(ex.ToString, Level.FATAL, _module)
            ' With no declared return type the function returns Object, so a failure yields
            ' Boolean False instead of text.
            Return False
        End Try


    End Function
    'Save contents of the log collection to a file
    Public Sub save()
        Dim fname As String
        Try
            'Get filename
            'This is YYYYMMDD-HHMMSS.log.txt
            If Not IO.Directory.Exists(logFolder) Then IO.Directory.CreateDirectory(logFolder)
            ' The shared logFolder field itself gains a trailing "/", and later calls such as
            ' another save or purgeFiles see the changed path.
            logFolder = logFolder & "/"
            ' "#00" pads to two digits, e.g. month 3, day 5 at 14:07:09 gives a name ending
            ' "0305-140709.log.txt".
            fname = Now.Year.ToString & Now.Month.ToString("#00") & Now.Day.ToString("#00")
            fname = fname & "-" & Now.Hour.ToString("#00") & Now.Minute.ToString("#00") & Now.Second.ToString("#00") & ".log.txt"

            'Init files
            Dim fs1 As New IO.FileStream(logFolder & fname,
                      IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
            ' Opening and closing once creates the file if it is missing before it is reopened for
            ' appending; a second save within the same second appends to the same file.
            Dim sw1 As New IO.StreamWriter(fs1)
            sw1.Close()
            fs1.Close()
            Using fs As New IO.FileStream(logFolder & fname,
                      IO.FileMode.Append, IO.FileAccess.Write)
                Using sw As New IO.StreamWriter(fs)

                    ' This is logged before getLog runs, so the line is part of the saved text
                    ' whenever INFO passes minLevel.
                    addlog("Saving Log...bye!", Level.INFO)
                    sw.Write(getLog())
                    sw.Close()
                End Using
            End Using
        Catch ex As Exception
            ' Any failure is reported only through a message box and is not rethrown.
            MsgBox("Unable to save log to file", vbOKOnly + vbInformation)
        End Try


    End Sub
    'Delete everything in the log collection
    Public Sub Purge()
        Dim res As Boolean = False
        Dim msg As String = ""
        'Build warning message
        msg = msg & "This will delete all log files."
        ' Files are deleted only on an OK answer; Cancel leaves everything in place.
        If MsgBox(msg & vbNewLine & "Are you sure you want to continue?", vbExclamation + vbOKCancel) = vbOK Then
            ' Calls the parameterless overload, which works on logFolder.
            res = purgeFiles
            If res Then
                addlog("Log Files purged", Level.INFO, _module)
                MsgBox("Files purged", vbInformation + vbOKOnly)
            Else
                addlog("Not all files purged. Check Log file", Level.ERROR, _module)
                MsgBox("Not all files purged. Check Log file", vbInformation + vbOKOnly)
            End If
        End If
    End Sub
    Private Function purgeFiles() As Boolean
        Dim d As String = logFolder
        Try
            If IO.Directory.Exists(d) Then
                addlog("Log directory found. Deleting files...", Level.VERB, _module)
                Return purgeFiles(d)
            Else
                ' A missing folder counts as success.
                addlog("Log directory not found. Nothing to do.", Level.VERB, _module)
                Return True
            End If

        Catch ex As Exception
            addlog(ex.ToString, Level.FATAL, _module)
            Return False

        End Try
    End Function
    Private Function purgeFiles(d As String) As Boolean
        Dim fList() As String
        Dim f As String = ""
        Dim msg As String = ""
        Try
            ' Only top-level files are deleted and subfolders remain. The first file that cannot
            ' be deleted ends the loop with False, and later files stay in place.
            fList = IO.Directory.GetFiles(d)
            For Each f In fList
                addlog("Deleting file " & f, Level.VERB, _module)
                IO.File.Delete(f)
            Next
            Return True
        Catch ex As Exception
            addlog(ex.ToString, Level.FATAL, _module)
            Return False
        End Try
    End Function
    'Web Server helpers
    Public Function ProcessHTTPRequest(request As Uri) As clsWebServer.httpResponse
        Dim httpResp As New clsWebServer.httpResponse With {.ContentType = ""}
        Dim msg As String = ""
        Dim command = ""

        'Process the command
        Try
            'No parameters = Output the access to the API
            If IsNothing(System.Web.HttpUtility.ParseQueryString(request.Query).Get("command")) Then
                ' When there is no command parameter, the whole log is returned HTML-encoded
                ' inside a pre block.
                httpResp.ResponseString = "<pre>" & System.Web.HttpUtility.HtmlEncode(log.getLog("ALL")) & "</pre>"
                Return httpResp
            End If

            'Get command and validate relevant arguments
            command = System.Web.HttpUtility.ParseQueryString(request.Query).Get("command")


            ' The command is matched case-insensitively, and any unknown command falls back to the
            ' full log.
            Select Case command.ToLower
                Case "feed"
                    Dim entries As String()
                    SyncLock logQueue
                        ' The queue is copied under the lock and reversed outside it, which gives
                        ' newest-first order without holding the lock while rendering.
                        entries = logQueue.ToArray
                    End SyncLock
                    Array.Reverse(entries)
                    httpResp.ResponseString = clsHTMLHelper.fromArray(entries, "log-feed", "log-feed-entry").ToString
                    httpResp.ContentType = "text/xml"
                Case "view"
                    ' The returned dictionary is read for "result", which must equal "true", and
                    ' for the arguments "format", "MODULE" and "LEVEL".
                    Dim d As Dictionary(Of String, String) = validateHTTPRequest(request, {"format"}, True, True)
                    If d("result") = "true" Then
                        ' Missing filters default to empty, which the LIKE pattern below turns
                        ' into '%%' and so matches every row.
                        If Not d.ContainsKey("MODULE") Then d.Add("MODULE", "")
                        If Not d.ContainsKey("LEVEL") Then d.Add("LEVEL", "")
                        Select Case d("format").ToLower
                            Case "html"
                                ' Both filters are substring matches, so level=ERR also matches
                                ' ERROR.
                                Dim res = log.logCollection.Select(String.Format("Module LIKE '%{0}%' AND Level LIKE '%{1}%'", escapeFilterValue(d("MODULE")), escapeFilterValue(d("LEVEL"))))

                                If res.Any Then
                                    httpResp.ResponseString = getLogHTML(New DataView(res.CopyToDataTable, "", "ID", DataViewRowState.Unchanged))
                                Else
                                    ' When nothing matches, the page still shows the filter links
                                    ' plus a NO ENTRIES row.
                                    httpResp.ResponseString = getLogHTML()
                                End If
                            Case Else
                                ' Any other format returns plain text through getLog, which
                                ' ignores LEVEL; an empty MODULE matches every module through
                                ' '%%'.
                                httpResp.ResponseString = "<pre>" & System.Web.HttpUtility.HtmlEncode(getLog(d("MODULE"))) & "</pre>"
                        End Select
                    Else
                        httpResp.ResponseString = "<pre>" & System.Web.HttpUtility.HtmlEncode(log.getLog("ALL")) & "</pre>"
                    End If
                Case Else
                    httpResp.ResponseString = "<pre>" & System.Web.HttpUtility.HtmlEncode(log.getLog("ALL")) & "</pre>"
            End Select

            Return httpResp

        Catch ex As Exception
            httpResp.ResponseString = "<pre>" & System.Web.HttpUtility.HtmlEncode(ex.ToString) & "</pre>"
            Return httpResp

        End Try
    End Function
    ''' <summary>
    ''' Builds a full HTML page with one filter link per level name, then one table row per entry
    ''' whose level and module cells link back to filtered views. Each row's CSS class is its
    ''' lower-cased level name.
    ''' </summary>
    Private Function getLogHTML(Optional tData As DataView = Nothing) As String
        Try
            Dim bld As New Text.StringBuilder
            With bld
                .AppendLine("<html>")
                .AppendLine("<head>")
                .AppendLine("<title>PSU.Log</title>")
                .AppendLine(clsHTMLHelper.linkCSS("/css/log.css"))
                .AppendLine("</head>")
                .AppendLine("<body>")

                'ADD FILTER LINKS IN HTML
                .AppendLine("<table>")
                ' The reset link spans one cell for each level name, five in total.
                .AppendLine(String.Format("<tr><td colspan=""{0}"">", levels.Count))
                .AppendLine("<a href=""log?command=view&format=html"">RESET FILTERS</a>")
                .AppendLine("</td></tr>")
                .AppendLine("<tr>")
                For Each s As String In levels
                    .AppendLine(String.Format("<td><a href=""log?command=view&format=html&level={0}"">{0}</a></td>", s))
                Next
                .AppendLine("</tr>")
                .AppendLine("</table>")
                'ADD COLUMN HEADERS
                .AppendLine("<table>")
                .AppendLine("<tr>")
                If Not IsNothing(tData) Then
                    For Each s As DataColumn In tData.ToTable.Columns
                        .AppendLine(String.Format("<th>{0}</th>", s.ColumnName))
                    Next
                End If

                .AppendLine("</tr>")
                'ADD DATA
                If Not IsNothing(tData) Then
                    For Each dr As DataRow In tData.ToTable.Rows
                        'add row
                        .AppendLine(String.Format("<tr class=""{0}"">", dr(3).ToString.ToLower))
                        .AppendLine(String.Format("<td><pre>{0}</pre></td>", dr(0)))
                        .AppendLine(String.Format("<td><pre>{0}</pre></td>", dr(1)))
                        .AppendLine(String.Format("<td><pre>{0}</pre></td>", dr(2)))
                        .AppendLine(String.Format("<td><a href=""log?command=view&format=html&level={0}""><pre>{0}</pre></a></td>", dr(3)))
                        .AppendLine(String.Format("<td><a href=""log?command=view&format=html&module={0}""><pre>{0}</pre></a></td>", dr(4)))
                        ' The message's < and > are replaced with entities so that markup stored
                        ' in a message shows as text.
                        .AppendLine(String.Format("<td><pre>{0}</pre></td>", Text.RegularExpressions.Regex.Replace(Text.RegularExpressions.Regex.Replace(dr(5), "<", "&lt;"), ">", "&gt;")))

                        'end row
                        .AppendLine("</tr>")
                    Next
                Else
                    .AppendLine("<tr><td>NO ENTRIES</td></tr>")
                End If

                .AppendLine("</table>")
                .AppendLine("<a href=""log?command=view&format=html"">RESET FILTERS</a>")
                .AppendLine("</body>")
                .AppendLine("</html>")
            End With
            Return bld.ToString
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            ' On failure the exception text is returned as the page body.
            Return ex.ToString
        End Try
    End Function
End Class

End Namespace
