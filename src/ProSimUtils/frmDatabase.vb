' Converts a CSV file into an XML table file for the application database and then reloads that
' table. The user picks a table, a source file and a field mapping. Choosing a table fills in a
' default mapping, where each line is "FieldName,columnIndex". On import, each non-blank CSV line
' becomes a row element holding one child per mapped field. The XML is written as "<table>.xml"
' under the database path, after which the in-memory table is unloaded and loaded again. With
' Option Compare Text, the Select Case on table names ignores case.
Option Compare Text
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports ProSim

Namespace ProSimUtils
Public Class frmDatabase

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Close()
    End Sub

    Private Sub frmDatabase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The combo offers only tables the database has already loaded, so any table chosen for
        ' import has an existing entry to unload and reload.
        For Each t As KeyValuePair(Of String, clsDatabase.clsTable) In mySYS.DATABASE.tables
            TablesComboBox.Items.Add(t.Key)
        Next
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        If FileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PathTextBox.Text = FileDialog.FileName
        End If
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles ImportButton.Click
        Try
            Dim table As String
            mySYS.log.addlog("Database import started...", clsLog.Level.INFO, "SYSTEM")

            table = TablesComboBox.Text

            'get source file data
            Dim content() As String = System.IO.File.ReadAllLines(PathTextBox.Text)

            'get file fields
            Dim fields(), fln() As String

            ' Only line feeds separate mapping lines, and empty lines are dropped, so a trailing
            ' newline adds no field.
            fields = FieldMappingTextBox.Text.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

            'create a new xml
            Dim table_x, fields_x, records_x As XElement
            table_x = New XElement("table")
            fields_x = New XElement("fields")
            records_x = New XElement("data")

            'add fields list
            For Each f As String In fields
                ' The part before the first comma becomes the field name in the header list, in
                ' mapping order.
                fields_x.Add(New XElement("field", New XAttribute("name", f.Split(",")(0))))
            Next

            table_x.Add(fields_x)
            table_x.Add(records_x)

            Dim fd As String = ""
            Dim fi As Integer = 0

            'process each line in source file
            For Each c As String In content
                ' Blank or whitespace-only lines are skipped, so they never produce empty rows.
                If String.IsNullOrWhiteSpace(c) Then Continue For

                'create row
                Dim row_x As XElement
                row_x = New XElement("row")

                'source file line
                fln = SplitCsvLine(c)

                'read each table field
                For Each f As String In fields
                    'get field name
                    fd = f.Split(",")(0)

                    'get field source index
                    fi = CType(f.Split(",")(1), Integer)

                    ' A mapped index beyond the line's column count yields an empty value. The
                    ' regex then removes every character except word characters, whitespace,
                    ' comma, period, parentheses, slash and hyphen, so "O'Hare" is stored as
                    ' "OHare".
                    row_x.Add(New XElement(fd, Regex.Replace(If(fi < fln.Length, fln(fi), ""), "[^\w\d\s,.()\/-]", "")))
                Next

                'add row to data
                records_x.Add(row_x)
            Next

            'save table to file
            Dim fileName As String = Acars.ApplicationLoader._databasePath & "/" & table & ".xml"
            ' Any existing file for this table is overwritten. Writing must finish before the
            ' reload below, or the reload would read the old file.
            File.WriteAllText(fileName, table_x.ToString)

            mySYS.log.addlog("...database import finished", clsLog.Level.INFO, "SYSTEM")

            'reload database table
            mySYS.DATABASE.unloadTable(table)
            mySYS.DATABASE.loadTable(table)
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Acars.UnitConverter._unitsTag)
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "ERROR IMPORTING TABLE")
        End Try
    End Sub

    ''' <summary>
    ''' Honours quoted fields, so 1,"Lisbon, Portugal",x gives three fields. An empty line gives an
    ''' empty array, and malformed quoting falls back to a plain comma split.
    ''' </summary>
    Private Function SplitCsvLine(line As String) As String()
        Try
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(New StringReader(line))
                parser.SetDelimiters(",")
                parser.HasFieldsEnclosedInQuotes = True
                parser.TrimWhiteSpace = False
                Dim result() As String = parser.ReadFields()
                If result Is Nothing Then Return New String() {}
                Return result
            End Using
        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
            Return line.Split(","c)
        End Try
    End Function

    Private Sub cboTables_SelectedValueChanged(sender As Object, e As EventArgs) Handles TablesComboBox.SelectedValueChanged
        Dim cfg As New StringBuilder
        ' Tables other than these two get an empty mapping, which the user must type in.
        Select Case TablesComboBox.Text
            Case "airports"
                cfg.AppendLine("AirportID,0")
                cfg.AppendLine("AirportName,1")
                cfg.AppendLine("AirportCity,2")
                cfg.AppendLine("AirportCountry,3")
                cfg.AppendLine("AirportIATA,4")
                cfg.AppendLine("AirportICAO,5")
                cfg.AppendLine("AirportLatitude, 6")
                cfg.AppendLine("AirportLongitude, 7")
                cfg.AppendLine("AirportAltitude, 8")
                cfg.AppendLine("AirporUTCOffset, 9")
                cfg.AppendLine("AirportDST, 10")
                cfg.AppendLine("AirportTimeZone, 11")
            Case "airlines"
                cfg.AppendLine("AirlineID,0")
                cfg.AppendLine("AirlineName,1")
                cfg.AppendLine("AirlineAlias,2")
                cfg.AppendLine("AirlineIATA,3")
                cfg.AppendLine("AirlineICAO,4")
                cfg.AppendLine("AirlineCallsign,5")
                cfg.AppendLine("AirlineCountry,6")
        End Select
        FieldMappingTextBox.Text = cfg.ToString
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        ' Runs a fixed lookup on the loaded airports table and shows the second and third columns
        ' of each matching row.
        Dim rows() As DataRow = mySYS.DATABASE.tables("airports").table.Select("AirportICAO='LPPT'")
        For Each r As DataRow In rows
            MsgBox($"{r(1)}, {r(2)}")
        Next
    End Sub
End Class
End Namespace
