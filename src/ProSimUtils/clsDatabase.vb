' Holds in-memory DataTables read from XML files in the database folder and answers queries
' against them, both from HTTP requests and from a small SELECT syntax. The constructor checks the
' folder and loads the airlines and airports tables through loadTable, which wraps each one in a
' clsTable stored under its name in the tables dictionary. Each clsTable fills its columns and
' rows from a local XML file, first copying a default file when the local one is missing.
' ProcessHTTPRequest is Shared and reads the global mySYS.DATABASE instance, filtering a table
' with DataTable.Select and rendering the rows as XML, JSON or HTML. Option Compare Text makes
' string = and Select Case comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Web
Imports System.Xml
Imports System.Data
Imports System
Imports System.Text.RegularExpressions
Imports System.Collections.Specialized

Namespace ProSimUtils
Public Class clsDatabase

    '   attributes
    '=============================================================
    Private Shared _MODULE As String = "DATABASE"

    '   properties
    '=============================================================
    Public tables As New Dictionary(Of String, clsDatabase.clsTable)


    '
    'request format
    ' /command/[{attributes}]
    ' /query/[{table, filter}]
    '   /query/[{table, filter, format = (default)XML|JSON|HTML(with Selected fields defined on COLUMN attribute)}]
    ' /query/[{table=airports, filter = ICAO=LPPT, Format = HTML, Column = IATA ICAO Name City Coutry}]


    '   methods
    '=============================================================
    Shared Function ProcessHTTPRequest(ByVal request As Uri) As clsWebServer.httpResponse
        Dim response As New clsWebServer.httpResponse
        ' ContentType starts empty and is set to text/xml only for XML and error responses, so the
        ' JSON and HTML branches return it empty.
        response.ContentType = ""

        Try
            Dim query As NameValueCollection
            Dim command As String

            ' Parameters are read by name, and a key absent from the query gives Nothing.
            query = HttpUtility.ParseQueryString(request.Query)

            '   get the command
            command = query.Get("command")

            'decide witch kind of response the return
            If IsNothing(command) Then
                ' A request without a command parameter gets error 9001.
                response.ResponseString = XmlResponder.fromError(9001, request.ToString)
                response.ContentType = "text/xml"
                Return response
            End If

            '   if command is QUERY then we should return xml data
            Select Case command.ToLower
                Case "query"
                    ' The returned collection is read below for result, table, filter and
                    ' errorMessage, and for the optional LIMIT, TYPE and COLUMN keys only when
                    ' they are present.
                    Dim paramList = mdlUtils.validateHTTPRequest(request, {"table", "filter"}, True, True)

                    If paramList("result") = "true" Then
                        'return sucess

                        Dim format As String = HttpUtility.ParseQueryString(request.Query).Get("format")

                        ' Format defaults to XML, and under Option Compare Text the Select Case
                        ' below matches it in any letter case, so format=json is accepted.
                        If IsNothing(format) Then format = "XML"

                        Dim res_table As New DataTable
                        Dim res As DataRow()

                        ' The tables dictionary uses the default comparer, so the table name must
                        ' match the loaded name's case exactly; any other name gets error 9101.
                        If Not mySYS.DATABASE.tables.ContainsKey(paramList("table")) Then
                            response.ResponseString = XmlResponder.fromError(9101, request.ToString)
                            response.ContentType = "text/xml"
                            Return response
                        End If

                        'query datatable
                        res = mySYS.DATABASE.tables(paramList("table")).table.Select(paramList("filter"))

                        ' LIMIT trims the result only when rows were found and LIMIT is not "0".
                        ' The rows are copied to a new DataTable, the first LIMIT of them are
                        ' kept, and res becomes that copy's rows. For example, 40 matching rows
                        ' with LIMIT=5 return the first five selected rows. A non-numeric LIMIT
                        ' fails the implicit conversion in Take and ends in the general catch.
                        If res.Count <> 0 And paramList.ContainsKey("LIMIT") Then
                            If res.Count <> 0 And paramList("LIMIT") <> "0" Then
                                res_table = res.CopyToDataTable

                                res_table = res_table.AsEnumerable.Take(paramList("LIMIT")).CopyToDataTable
                                res = res_table.Select()
                            End If
                        End If

                        'get the return type
                        Dim type As String = "FULL"
                        ' TYPE defaults to FULL and is passed only to the XML renderer.
                        If paramList.ContainsKey("TYPE") Then
                            type = paramList("TYPE")
                        End If

                        'get the column to return
                        Dim column As String = ""
                        ' COLUMN is used only by the HTML renderer and stays empty when absent.
                        If paramList.ContainsKey("COLUMN") Then
                            column = paramList("COLUMN")
                        End If

                        'decide witch kind of response the return
                        Select Case format
                            Case "XML"
                                ' fromDatarow first turns the rows into XML, and fromXML then
                                ' wraps that result together with the request URI.
                                response.ResponseString = XmlResponder.fromXML(XmlResponder.fromDatarow(res, type), request.ToString)
                                response.ContentType = "text/xml"
                                Return response
                            Case "JSON"
                                response.ResponseString = clsJson.datarow2JSON(res)
                                Return response
                            Case "HTML"
                                response.ResponseString = clsHTMLHelper.datarow2HTML(res, column)
                                Return response
                            Case Else
                                ' Any other format value gives error 9003.
                                response.ResponseString = XmlResponder.fromError(9003, request.ToString)
                                response.ContentType = "text/xml"
                                Return response
                        End Select

                    Else
                        'return error 9999 - request error
                        response.ResponseString = XmlResponder.fromError(9999, request.ToString, "Request error", paramList("errorMessage"))
                        response.ContentType = "text/xml"
                        Return response
                    End If

                ' Any command other than query gets 9002; the comparison ignores case because the
                ' command was lowered.
                Case Else
                    'return error 9002 - command not supported
                    response.ResponseString = XmlResponder.fromError(9002, request.ToString)
                    response.ContentType = "text/xml"
                    Return response
            End Select

            Return response
        Catch ex1 As System.Data.EvaluateException
            ' A filter that DataTable.Select fails to evaluate is logged as ERROR and returned
            ' under code 9102 with the exception message.
            log.addlog(ex1.Message, clsLog.Level.ERROR, _MODULE)
            response.ResponseString = XmlResponder.fromError(9102, request.ToString, , ex1.Message)
            response.ContentType = "text/xml"
            Return response

        Catch ex As Exception
            ' Every other exception is logged at FATAL with its full text and reported through
            ' fromException.
            log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
            response.ResponseString = XmlResponder.fromException(ex, request.ToString, True)
            response.ContentType = "text/xml"
            Return response
        End Try
    End Function

    Public Sub unloadTable(ByVal tableName As String)
        Try
            log.addlog("Unloading table " & tableName & " ...", clsLog.Level.INFO, _MODULE)

            ' Removing a name that is not loaded is a no-op apart from the log line.
            If tables.ContainsKey(tableName) Then
                tables.Remove(tableName)
            End If

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
        End Try

    End Sub

    Public Sub loadTable(ByVal tableName As String)
        Try
            ' A name that is already loaded is skipped, so a table can be requested repeatedly
            ' without a duplicate key error.
            If tables.ContainsKey(tableName) Then
                log.addlog(String.Format("Table ({0}) already loaded. Skiping...", tableName), clsLog.Level.VERB, _MODULE)
                Exit Sub
            End If

            'init db table
            tables.Add(tableName, New clsDatabase.clsTable(tableName))

        Catch ex As Exception
            ' Reached only for failures outside clsTable's constructor, which handles its own load
            ' errors and also adds message 9199. A table that failed to load is therefore still
            ' added to the dictionary with whatever was read.
            log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
            mySYS.status.messages.AddId(9199)
        End Try
    End Sub

    ''' <summary>
    ''' Parses a limited SELECT statement with a regex and runs its where clause as a
    ''' DataTable.Select filter. It returns Nothing for an unknown table, for field lists other than
    ''' *, when the text does not match, and on any exception.
    ''' </summary>
    Public Function query(ByVal qryString As String) As DataRow()
        Try
            'currently only supports queries like Select fields from table where clause
            '
            'verify qry exp

            '   select <fields> from <table> where <clause>
            '  group(1) = select <fields>[group(2)] from <table>[group(3)] where <clause>[group(4)]
            Dim qryExp As String = "(select) ([a-zA-Z,*]*) from ([a-zA-Z]*)( where ([a-zA-Z0-9=%\s\']*))?"

            Dim qryStatus As Boolean

            Dim rows As DataRow() = Nothing
            Dim _table As String = Nothing
            Dim fields As String = Nothing
            Dim clause As String = Nothing

            Dim match As Match
            ' The pattern is not anchored and IgnoreCase is set, so it matches the first
            ' select...from found anywhere in the string. Group 4 is the whole optional where part
            ' and group 5 is its clause, which stops at the first character outside letters,
            ' digits, =, %, whitespace and quotes.
            match = Regex.Match(qryString, qryExp, RegexOptions.IgnoreCase)

            If match.Success Then
                ' Example: "select * from airports where ICAO='LPPT'" gives table airports, fields
                ' * and clause ICAO='LPPT'. Without a where part, group 5 is empty, and Select
                ' with an empty filter returns every row.
                _table = match.Groups(3).Value
                fields = match.Groups(2).Value
                clause = match.Groups(5).Value

                If Not tables.ContainsKey(_table) Then
                    log.addlog(String.Format("Table {0} does not exist!", _table), clsLog.Level.ERROR, _MODULE)
                    Return Nothing
                End If

                ' Only a * field list runs; named fields are logged and rejected.
                If fields = "*" Then
                    rows = tables(_table).table.Select(clause)
                Else
                    log.addlog(String.Format("Query ({0}) not suported! ", qryString), clsLog.Level.ERROR, _MODULE)
                    Return Nothing
                End If

            End If

            ' rows is still Nothing when the regex did not match.
            Return rows
        Catch ex As Exception
            log.addlog(ex.Message, clsLog.Level.ERROR, _MODULE)
            Return Nothing
        End Try
    End Function

    Public Sub unload()
        Try
            log.addlog("Unloading " & _MODULE & " ...", clsLog.Level.INFO, _MODULE)

            ' Once tables is Nothing, loadTable, unloadTable and query fail on the dictionary and
            ' only log the error.
            tables = Nothing

            Me.Finalize()
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
        End Try
    End Sub

    '   private methods
    '=================================================
    Private Sub checkDir()
        log.addlog("Verifying database folder...", clsLog.Level.INFO, _MODULE)

        ' A missing folder is only reported here and is not created; clsTable logs the missing
        ' files when it tries to load them.
        If Not Directory.Exists(Acars.ApplicationLoader._databasePath) Then
            log.addlog("<database> directory doesn't exist!", clsLog.Level.WARN, _MODULE)
        End If
    End Sub

    '   class constructor
    '=============================================================
    Public Sub New()
        ' Tables are loaded in this order at construction, and any other table needs an explicit
        ' loadTable call.
        Dim db_tables As String() = {"airlines", "airports"}

        log.addlog("Loading " & _MODULE & " module...", clsLog.Level.INFO, _MODULE)

        checkDir()

        'init tables
        For Each _table As String In db_tables
            Me.loadTable(_table)
        Next

    End Sub

    ''' <summary>
    ''' Wraps one DataTable whose columns and rows are read from
    ''' &lt;databasePath&gt;\&lt;name&gt;.xml. Every column is created with DataColumn's default
    ''' String type, so all values are text.
    ''' </summary>
    Public Class clsTable : Implements IDisposable

        '   attributes
        '=============================================================
        Private _MODULE As String = "DATABASE.TABLE"

        Dim _table As DataTable
        ''' <summary>
        ''' Column names in file order, filled once by the constructor and used to read each row's
        ''' child elements.
        ''' </summary>
        Dim _fields As New ArrayList


        '   properties
        '=============================================================
        Public Structure QUERYRESULT
            ''' <summary>
            ''' Because OK is 0, a freshly declared QUERYRESULT already reports OK with zero
            ''' affectedRows.
            ''' </summary>
            Enum _RESULT
                OK = 0
                ROWNOTFOUND = 1
                UNKNOWN = 99
            End Enum

            Public RESULT As _RESULT
            Public affectedRows As Integer
        End Structure

        Public ReadOnly Property table As DataTable
            Get
                Return _table
            End Get
        End Property

        '   methods
        '=============================================================
        Public Function getFields() As ArrayList

            ' Returns the list itself, so changes made by the caller affect this table's field
            ' list.
            Return _fields

        End Function

        Public Function insert(ByVal query As String) As QUERYRESULT
            Dim result As QUERYRESULT

            Try
                Dim values As String()

                ' query holds comma-separated name=value pairs; for example,
                ' "ICAO=LPPT,City=Lisbon" sets ICAO to LPPT and City to Lisbon. Values cannot
                ' contain commas, and text after a second = in a pair is dropped, because both
                ' characters are split on.
                values = query.Split(",")

                Dim currentRow = _table.NewRow

                'insert values into row
                For Each field As String In values
                    ' An unknown column name or a pair without = throws before the row is added,
                    ' so a failed insert leaves the table unchanged and returns UNKNOWN.
                    currentRow(field.Split("=")(0)) = field.Split("=")(1)
                Next

                'add row to table
                _table.Rows.Add(currentRow)

                result.RESULT = QUERYRESULT._RESULT.OK
                Return result

            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
                result.RESULT = QUERYRESULT._RESULT.UNKNOWN
                Return result
            End Try
        End Function

        Public Function delete(ByVal query As String) As QUERYRESULT
            Dim result As QUERYRESULT

            Try
                Return result
            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
                result.RESULT = QUERYRESULT._RESULT.UNKNOWN
                Return result
            End Try
        End Function

        Public Function update(ByVal query As String) As QUERYRESULT
            Dim result As QUERYRESULT

            Try
                Return result
            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
                result.RESULT = QUERYRESULT._RESULT.UNKNOWN
                Return result
            End Try
        End Function

        Public Sub save(ByRef table As DataTable)
            Try
                Dim localFile As String
                localFile = Acars.ApplicationLoader._databasePath & "\" & table.TableName & ".xml"


            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
            End Try

        End Sub

        '   IDisposable
        '=============================================================
        Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
            ' Clears the reference after disposing, so the table property returns Nothing
            ' afterwards.
            If _table IsNot Nothing Then _table.Dispose()
            _table = Nothing

        End Sub

        '   class constructor
        '=============================================================
        Public Sub New(ByVal name As String)
            Dim localFile As String
            Dim defaultFile As String
            ' The local copy lives at <databasePath>\<name>.xml and its seed at
            ' <databasePath>\default\<name>.xml.
            localFile = Acars.ApplicationLoader._databasePath & "\" & name & ".xml"
            defaultFile = Acars.ApplicationLoader._databasePath & "\default\" & name & ".xml"
            Try

                'create the table
                _table = New DataTable
                _table.TableName = name

                log.addlog("Loading table (" & name & ")", clsLog.Level.INFO, _MODULE)

                'if the file is not found create it from the default table
                If Not File.Exists(localFile) Then
                    ' A missing local file is seeded by copying the default once. Later loads read
                    ' the local copy, so later edits to the default no longer apply.
                    log.addlog("Database table (" & name & ") not found. Creating default table...", clsLog.Level.VERB, _MODULE)

                    'if source does not exists log an error
                    If Not File.Exists(defaultFile) Then
                        ' Without a default file the table keeps its name but has no columns or
                        ' rows.
                        log.addlog("Default table (" & name & ") does not exist!", clsLog.Level.ERROR, _MODULE)
                        Me.Finalize()
                        Exit Sub
                    End If

                    File.Copy(defaultFile, localFile)
                    log.addlog("Default table (" & name & ") created!", clsLog.Level.DEBUG, _MODULE)
                End If

                'Load table
                Dim xmlDoc As New XmlDocument
                Dim root As XmlNode

                xmlDoc.Load(localFile)

                root = xmlDoc.DocumentElement

                Dim fieldname As String = ""

                'Load fields
                For Each fieldNode As XmlNode In root.SelectNodes("/table/fields/field")
                    ' Expected layout: /table/fields/field elements with a name attribute define
                    ' the columns, and each /table/data/row has a child element named after every
                    ' field.
                    fieldname = fieldNode.Attributes.GetNamedItem("name").InnerText
                    _table.Columns.Add(New DataColumn(fieldname))
                    _fields.Add(fieldname)
                Next


                'Load data of the table
                Dim r As DataRow
                For Each rowNode As XmlNode In root.SelectNodes("/table/data/row")
                    r = _table.NewRow
                    For Each _field As String In _fields
                        ' If a row lacks a field's element, SelectSingleNode returns Nothing and
                        ' this read throws. The catch keeps the rows already added and adds
                        ' message 9199.
                        r.Item(_field) = rowNode.SelectSingleNode(_field).InnerText
                    Next
                    _table.Rows.Add(r)
                Next

                log.addlog("Table (" & name & ") lodaded with " & _table.Columns.Count & " fields and " & _table.Rows.Count & " rows!", clsLog.Level.INFO, _MODULE)

            Catch ex As Exception
                log.addlog(ex.ToString, clsLog.Level.FATAL, _MODULE)
                mySYS.status.messages.AddId(9199)
            End Try

        End Sub

    End Class

End Class
End Namespace
