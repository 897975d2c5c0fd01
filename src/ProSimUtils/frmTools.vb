' A collection of test actions, each wired to one button or control event, for exercising parts of
' the program. They cover XML route loading, a status-message tree, a multipart POST, wrapped text
' printing, flight-plan filing, online ATC lookup, weight and balance, and rewriting terminal
' names in the navdata database. Shared state ties some handlers together: linesToPrint is filled
' by the print button and drained across PrintPage calls. serviceTest must be created by one
' button before the start, stop and dispose buttons act on it. Option Compare Text makes the
' file's = and Select Case string comparisons case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports ProSimUtils.ProSimUtilsCore
Imports System.Drawing.Printing
Imports System.Xml
Imports System.Xml.XPath
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Management

Namespace ProSimUtils
Public Class frmTools
    ''' <summary>
    ''' Created together with the form and used only by the call handler, which first checks that
    ''' the client is running.
    ''' </summary>
    Private WithEvents skype As New SKYPE4COMLib.Skype

    Dim nodeChk As String = ""
    ''' <summary>
    ''' Built when the form instance is constructed, so the IP address and port config entries are
    ''' read at that moment.
    ''' </summary>
    Dim prosimUri As New Uri("ws://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/data")
    ''' <summary>
    ''' Acts as a FIFO queue: the print button refills it and document_PrintPage removes lines from
    ''' the front, so it is empty once printing finishes.
    ''' </summary>
    Dim linesToPrint As New List(Of String)
    Public _printText As String = "teste"

    ''' <summary>
    ''' A fixed-pitch font, so every wrapped line of at most 24 characters has the same width. Its
    ''' height sets how many lines fit on a page.
    ''' </summary>
    Dim PrintFont As New Font("Courier new", 10)
    ''' <summary>
    ''' Stays Nothing until Button26 is clicked; the start, stop and dispose handlers check for
    ''' Nothing first.
    ''' </summary>
    Private serviceTest As PingService
    ''' <summary>
    ''' The navdata Access file sits under the current user's roaming application data folder.
    ''' </summary>
    Dim dfn As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Navdata\nd.mdb"

    ''' <summary>
    ''' Runs on Button1 click. It appends each route's text to ComboBox1 without clearing it first,
    ''' so repeated clicks add duplicate entries.
    ''' </summary>
    Private Sub frmTools_Load(sender As Object, e As EventArgs) Handles Button1.Click
        ' Define XmlDocument and load XML file.
        Dim xDoc As XPathDocument, xPath As XPathExpression, xPathFFF As String
        Dim xNav As XPathNavigator, xSelection As XPathNodeIterator

        xDoc = Nothing
        xPathFFF = ""
        Dim confpath As String = ConfigurationManager.AppSettings("XMLFilePath")
        xPathFFF = "C:\prosim737\ProSim737\companyroutes.xml"

        xDoc = New XPathDocument(xPathFFF)

        ' Create navigator and compile expression.
        xNav = xDoc.CreateNavigator()
        xPath = xNav.Compile("/companyroutes/route")
        ' Add the sort.
        xPath.AddSort("@name", XmlSortOrder.Ascending, XmlCaseOrder.None, "", XmlDataType.Text)

        ' Select node set.
        xSelection = xNav.Select(xPath)

        While xSelection.MoveNext()
            ' Current.Value is the concatenated text content of the route element, not its name
            ' attribute.
            Me.ComboBox1.Items.Add(xSelection.Current.Value)
        End While

    End Sub


    ''' <summary>
    ''' Replaces ComboBox1 contents with the parts of a fixed URI. Query keeps its leading "?". Port
    ''' reports 80 because no port is given and the http default applies.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim uriTest As New Uri("http://www.go4expert.com/showthread.php?p=10432&a=1")

        With ComboBox1.Items
            .Clear()
            .Add("Scheme: " & uriTest.Scheme)
            .Add("Host: " & uriTest.Host)
            .Add("Path: " & uriTest.AbsolutePath)
            .Add("Query: " & uriTest.Query)
            .Add("Type: " & uriTest.HostNameType.ToString())
            .Add("Port: " & uriTest.Port)
        End With

    End Sub

    ''' <summary>
    ''' Runs on form Load. Each status message goes under INFO, WARN or ERROR by its type, and
    ''' warning and error entries also get a Clear child. Messages of any other type are left out.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Me.Load
        Dim oParent As New TreeNode("MESSAGES")
        Dim oChild As New TreeNode("INFO")
        Dim oChild2 As New TreeNode("WARN")
        Dim oChild3 As New TreeNode("ERROR")

        Dim cnt = 0

        For Each msg In mySYS.status.applicationMessages
            Select Case msg.Value.type
                Case applicationMessage.messageType.INFO
                    oChild.Nodes.Add(msg.Key & ": " & msg.Value.message).Nodes.AddRange(New TreeNode() {New TreeNode("Description: " & msg.Value.description)})
                Case applicationMessage.messageType.WARNING
                    oChild2.Nodes.Add(msg.Key & ": " & msg.Value.message).Nodes.AddRange(New TreeNode() {New TreeNode("Description: " & msg.Value.description), New TreeNode("Clear: " & msg.Value.clear)})
                Case applicationMessage.messageType.ERROR
                    oChild3.Nodes.Add(msg.Key & ": " & msg.Value.message).Nodes.AddRange(New TreeNode() {New TreeNode("Description: " & msg.Value.description), New TreeNode("Clear: " & msg.Value.clear)})
            End Select
        Next

        oChild.BackColor = Color.PaleGreen
        oChild2.BackColor = Color.PaleGoldenrod
        oChild3.BackColor = Color.PaleVioletRed

        ' The three category nodes are always created above, so each category is added even when
        ' it holds no messages.
        If Not IsNothing(oChild) Then
            oParent.Nodes.Add(oChild)
        End If
        If Not IsNothing(oChild2) Then
            oParent.Nodes.Add(oChild2)
        End If
        If Not IsNothing(oChild3) Then
            oParent.Nodes.Add(oChild3)
        End If
        TreeView1.Nodes.Add(oParent)
    End Sub

    ''' <summary>
    ''' Only hides the form, so the instance and its fields, such as serviceTest, survive until it
    ''' is shown again.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Me.Hide()
    End Sub


    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button18.Click
        frmOverlayAlign.Show()
    End Sub

    ''' <summary>
    ''' Sends one multipart/form-data part whose field name comes from txtBoxPOST and whose value is
    ''' a fixed payload. The response body is shown in a message box.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Dim url As New Uri("http://203.0.113.10/connect/request.php")

        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader
        Dim data As StringBuilder
        Dim byteData() As Byte
        Dim postStream As Stream = Nothing

        ' Each part opens with "--" plus this boundary and the body closes with "--" plus boundary
        ' plus "--", so the boundary text must never occur inside the payload.
        Dim boundary = "---D514116929C24f35AE047F2B82C59B08"

        Dim myHttpWebRequest As System.Net.HttpWebRequest

        myHttpWebRequest = CType(System.Net.HttpWebRequest.Create(url), Net.HttpWebRequest)

        myHttpWebRequest.Method = "POST"

        myHttpWebRequest.Accept = "*/*"

        myHttpWebRequest.ContentType = "multipart/form-data; boundary=" & boundary

        myHttpWebRequest.UserAgent = "ProSimUtils"

        myHttpWebRequest.Connection = Nothing

        data = New StringBuilder()
        data.Append("--" & boundary & vbCrLf)
        data.Append("Content-Disposition: form-data; name=""" & Me.txtBoxPOST.Text & """")
        data.Append(vbCrLf & vbCrLf)
        data.Append("eNpb1Dz8FzDMl3jaS7E1MjA0BGITIyNDYyMLtTJbQ0MzA7VsW1vb9PAQvxw/Dz+XIKcS1+DgnBA/f7/QsPAUwxA/p5yg8JTQQLWi1ELb5Py8vNTkksz8vJLU4hIAhvoZDw==")
        data.Append(vbCrLf)
        data.Append("--" & boundary & "--" & vbCrLf)

        ' ContentLength must be the UTF-8 byte count, and it has to be set before GetRequestStream
        ' is called.
        byteData = System.Text.Encoding.UTF8.GetBytes(data.ToString())

        myHttpWebRequest.ContentLength = byteData.Length
        myHttpWebRequest.UserAgent = "PFPX client"
        myHttpWebRequest.KeepAlive = False

        Try
            ' The request stream has to be closed before GetResponse. The Finally block closes it
            ' even when Write throws.
            postStream = myHttpWebRequest.GetRequestStream()
            postStream.Write(byteData, 0, byteData.Length)
        Finally
            If Not postStream Is Nothing Then postStream.Close()
        End Try

        Try
            ' A non-success HTTP status makes GetResponse throw a WebException. That exception is
            ' not caught here, so no message box appears.
            response = DirectCast(myHttpWebRequest.GetResponse(), HttpWebResponse)

            reader = New StreamReader(response.GetResponseStream())
            MsgBox(reader.ReadToEnd)

        Finally
            If Not response Is Nothing Then response.Close()
        End Try

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button20.Click

    End Sub

    ''' <summary>
    ''' Fires on every change to txtIN and mirrors the text into txtOUT through the ByRef helper.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles txtIN.TextChanged
        Dim myval As String = Nothing
        Call setOutBYREF(txtIN.Text, myval)
        txtOUT.Text = myval
    End Sub

    ''' <summary>
    ''' Because out is ByRef, the assignment replaces the caller's variable rather than a local
    ''' copy.
    ''' </summary>
    Private Sub setOutBYREF(inp As String, ByRef out As String)
        out = inp
    End Sub

    ''' <summary>
    ''' On leaving TextBox2, its text becomes the flight number of the current ACARS flight.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles TextBox2.LostFocus
        mySYS.ACARS.currentFlight.FlightNumber = TextBox2.Text
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button22.Click
        frmACARSEditor.Show()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Dim tc As New clsTOPCATAPP
        tc.GetTOPCATHandles()
        tc.teste()
    End Sub

    ''' <summary>
    ''' Wraps _printText at 24 characters and appends three blank lines. The standard controller
    ''' prints without a progress dialog, and PrintPage is raised repeatedly until HasMorePages is
    ''' False.
    ''' </summary>
    Private Sub Button9_Click_1(sender As Object, e As EventArgs) Handles Button24.Click
        Dim printDocument = New PrintDocument()
        printDocument.PrintController = New StandardPrintController()
        AddHandler printDocument.PrintPage, AddressOf document_PrintPage
        ' Assigning a new list discards any lines left over from an earlier print job.
        Me.linesToPrint = New List(Of String)(wrapLines(_printText, 24))
        Me.linesToPrint.Add("")
        Me.linesToPrint.Add("")
        Me.linesToPrint.Add("")
        printDocument.Print()

    End Sub

    ''' <summary>
    ''' The line counter is named page but counts lines on the current page. Example: with a margin
    ''' height of 900 and a line height of 16, maxLines is 56.25, so counters 0 through 56 draw 57
    ''' lines.
    ''' </summary>
    Private Sub document_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim offsetX As Single = 0
        Dim offsetY As Single = 0
        Dim page As Integer = 0
        Dim maxLines As Single
        Dim line As String = Nothing

        ' The margin bounds are shifted by the printer's hard margin, so drawing relative to the
        ' Graphics origin lands on the intended margins.
        Dim MarginBounds As Rectangle = New PrintMarginHelper(e)._printableBounds

        ' Get the MarginBounds and determine the maximum number of lines
        offsetX = MarginBounds.Left
        Dim offsetYStart As Single = MarginBounds.Top
        maxLines = e.MarginBounds.Height / PrintFont.GetHeight(e.Graphics)

        ' Keep printing until no more lines or no more page due to lines per page
        SyncLock Me.linesToPrint
            While (page) < maxLines AndAlso Me.linesToPrint.Count > 0
                ' Pop the next line to print
                line = Me.linesToPrint.Item(0)
                Me.linesToPrint.RemoveAt(0)
                offsetY = offsetYStart + (page * PrintFont.GetHeight(e.Graphics))
                e.Graphics.DrawString(line, PrintFont, Brushes.Black, offsetX, offsetY, New StringFormat())
                page += 1
            End While
        End SyncLock

        ' Set HasMorePages if there are more lines to print
        e.HasMorePages = (Me.linesToPrint.Count > 0)
    End Sub

    ''' <summary>
    ''' Splits the input into paragraphs at LF and into words at spaces, then packs words greedily
    ''' with single spaces up to lineLength. Example at 10: "the quick brown fox" becomes "the
    ''' quick" (9) and "brown fox", because 9+1+5=15 overflows. A paragraph that yields no words
    ''' adds no line, so blank lines are dropped. A CR from CRLF input stays attached to the last
    ''' word.
    ''' </summary>
    Private Function wrapLines(input As String, lineLength As Integer) As String()

        ' If no content then return empty string array
        If input Is Nothing Then
            Return New String(0) {}
        End If

        Dim words As String()
        Dim line As String
        Dim paragraph As Integer
        Dim length As Integer
        Dim word As Integer
        Dim lines As New List(Of String)

        ' Split the paragraphs at new line characters
        words = input.Split(Microsoft.VisualBasic.vbLf)
        paragraph = 0
        ' Work through each paragraph
        While (paragraph < words.Length)
            ' Split the lines at space characters
            Dim testArray As String() = words(paragraph).Split(" "c)
            line = ""
            word = 0
            While word < testArray.Length
                ' One space is needed before the new word if the line is not empty
                length = If(line.Length > 0, 1, 0)
                While (line.Length + length + testArray(word).Length) > lineLength
                    ' A word that fits alone only flushes the current line, after which the loop
                    ' condition fails. A longer word is cut repeatedly: at 24, a 30-character word
                    ' emits 24 characters and keeps the last 6 for the next line.
                    If testArray(word).Length <= lineLength Then
                        ' Word can fit on a line by itself
                        If Not line = "" Then
                            ' Only add a line is it actually has words on it
                            lines.Add(line)
                        End If

                        ' Reset line and length
                        line = ""
                        length = 0
                    Else
                        ' Only add a line is it actually has words on it
                        If Not line = "" Then
                            lines.Add(line)
                        End If
                        lines.Add(testArray(word).Substring(0, lineLength))
                        ' The remainder replaces the word in the array, so the loop retests only
                        ' what is still unplaced.
                        testArray(word) = testArray(word).Substring(lineLength)
                        line = ""
                    End If
                End While

                ' Add a space if not at the beginning of the line
                If line.Length > 0 Then
                    line = line & " "
                End If

                ' Add the word
                line = line & testArray(word)
                word += 1
            End While

            ' Only add a line is it actually has words on it
            If line.Length > 0 Then
                lines.Add(line)
            End If
            paragraph += 1
        End While
        Return lines.ToArray

    End Function

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button25.Click
        frmElecDisplay.Show()
    End Sub

    ''' <summary>
    ''' Only constructs the service with name "teste" and 5000 as its interval. Nothing runs until
    ''' the Button27 handler calls start.
    ''' </summary>
    Private Sub Button6_Click_1(sender As Object, e As EventArgs) Handles Button26.Click
        serviceTest = New PingService("teste", 5000)

    End Sub

    Private Sub Button7_Click_1(sender As Object, e As EventArgs) Handles Button27.Click
        If serviceTest IsNot Nothing Then serviceTest.start()
    End Sub

    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button28.Click
        If serviceTest IsNot Nothing Then serviceTest.stop()
    End Sub

    ''' <summary>
    ''' Clearing the field after dispose makes the start and stop buttons do nothing until Button26
    ''' creates a new service.
    ''' </summary>
    Private Sub Button9_Click_2(sender As Object, e As EventArgs) Handles Button29.Click
        If serviceTest IsNot Nothing Then serviceTest.dispose()
        serviceTest = Nothing
    End Sub

    ''' <summary>
    ''' Submits a fixed flight plan and classifies the returned page. Without the expected page
    ''' title the result is INVALID. The success phrase means SUCCESS. Otherwise it shows the page
    ''' from character 3000 on, then the error span, each list item, and finally the collected error
    ''' list.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button30.Click
        Dim str As String = mdlUtils.getHTML("https://cert.vatsim.net/fp/file.php?fpc=&1=I&2=SKY7790&3=T/AT72/E&4=250&5=LQSA&6=1552&7=FL140&8=BOSNA&9=LQBK&10a=00&10b=48&voice=/V/&11=RTF=SKYLINE%20/www.skyline.example&12a=01&12b=47&13=LQTZ&14=John%20Smith%20LBSF", True)
        Dim isSuc As Boolean = False

        Dim isRes As Boolean = Regex.Match(str, "\<title\>VATSIM Flightplan Prefile\<\/title\>").Success

        If isRes Then
            If str.Contains("Your flight plan was filed and will be retained") Then
                MsgBox("SUCCESS")
            Else
                If str.Length >= 3000 Then MsgBox(str.Substring(3000))
                ' Each \W matches the quote around error, and the greedy [\w\W]+ runs to the last
                ' </span> on the page.
                Dim regErrors As String = Regex.Match(str, "<span class=\Werror\W>([\w\W]+)<\/span>").ToString()
                MsgBox(regErrors)
                ' [\w\s]+ accepts only letters, digits, underscores and whitespace, so items
                ' containing punctuation are not collected.
                Dim reg As MatchCollection = Regex.Matches(regErrors, "<li>([\w\s]+)<\/li>")

                Dim msg As String = "ERRORS: " & vbNewLine
                For Each m As Match In reg
                    MsgBox(m.Value)
                    msg = msg & m.Groups(1).Value & vbNewLine
                Next
                MsgBox(msg)
            End If
        Else
            MsgBox("INVALID RESULT")
        End If

    End Sub

    ''' <summary>
    ''' Queues a new, unfilled DataLinkMessage on the UPLINK buffer.
    ''' </summary>
    Private Sub Button10_Click_1(sender As Object, e As EventArgs) Handles Button31.Click
        mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, New clsMessages.DataLinkMessage)
    End Sub

    Private Sub Button1_Click_2(sender As Object, e As EventArgs) Handles Button32.Click
        MsgBox(mySYS.WeatherService.getATIS("", txtMETAR.Text).message)
    End Sub
    Private Sub Button6_Click_2(sender As Object, e As EventArgs) Handles Button33.Click

    End Sub

    Private Sub Button6_Click_3(sender As Object, e As EventArgs) Handles Button34.Click
        mySYS.FMS.resetFMS()
    End Sub

    Private Sub Button7_Click_3(sender As Object, e As EventArgs) Handles btnAirport.Click
        ' Unlike the METAR button, this passes the uppercased airport text as the first argument
        ' and Nothing as the second.
        MsgBox(mySYS.WeatherService.getATIS(Me.txtAirport.Text.ToUpper(), Nothing).message)

    End Sub


    ''' <summary>
    ''' Uses a late-bound WMI moniker to list Win32_Printer instances and reports the status of the
    ''' one whose name equals the configured ACARS printer name.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button35.Click
        Dim strComputer = "localhost"

        Dim objWMIService = GetObject("winmgmts://" & strComputer)
        Dim printers = objWMIService.InstancesOf("win32_Printer")
        For Each printer In printers
            If printer.name = mySYS.config.hx("ACARS.PrinterName") Then
                MsgBox(printer.Name & ": " & printer.PrinterStatus)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the ATC XML for the station typed in txtATIS, with DTD processing prohibited. A
    ''' nil-classes document means no station. Otherwise it shows the atis text of the first entry
    ''' whose callsign contains "_ATIS".
    ''' </summary>
    Private Sub Button36_Click(sender As Object, e As EventArgs) Handles Button36.Click
        Dim xmlDoc As New XmlDocument()
        Dim settings As New XmlReaderSettings()
        settings.DtdProcessing = DtdProcessing.Prohibit
        Using reader As XmlReader = XmlReader.Create(String.Format("http://api.vateud.net/online/atc/{0}.xml", Me.txtATIS.Text), settings)
            xmlDoc.Load(reader)
        End Using
        Dim root As XmlElement = xmlDoc.DocumentElement

        If IsNothing(root.SelectSingleNode("/nil-classes")) Then
            For Each node As XmlNode In root.SelectSingleNode("/objects")
                ' String.Contains is an ordinal, case-sensitive test that Option Compare Text does
                ' not change, so "_atis" would not match.
                If node.SelectSingleNode("callsign").InnerText.Contains("_ATIS") Then
                    MsgBox(node.SelectSingleNode("atis").InnerText)
                    Exit For
                End If
            Next
        Else
            MsgBox("NO STATION")
        End If
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles btnSkypeCall.Click

        Try

            Dim client = skype.Client
            If (Not client.IsRunning) Then
                MsgBox("Skype Client not running")
                Return
            End If
            Me.skype.PlaceCall(txtSkypeNumber.Text, "", "", "")

        Catch ex As Exception

            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button21.Click
        Dim dt1 As String = txtDate1.Text
        Dim dt2 As String = txtDate2.Text
        ' CDate parses using the current culture, and text it cannot read raises an exception that
        ' is not caught here.
        MsgBox(Acars.TimeFormatter.FormatTimeDifference(CDate(dt1), CDate(dt2)))
    End Sub

    ''' <summary>
    ''' Builds a wing and a weight-and-balance object from fixed figures, adds named stations, then
    ''' shows CG and trim. The CG is rounded through the "##.##" format before trim is computed:
    ''' 23.456 becomes "23.46", while 0.5 becomes ".5" because # digits are optional.
    ''' </summary>
    Private Sub Button15_Click_1(sender As Object, e As EventArgs) Handles Button37.Click
        Dim mach As New clsAircraft.clsWing(58.71, 672, 21, 27.2, 7.01)
        Dim cg As New clsWeightAndBalance(85560, -9, mach)
        cg.addStation("FIRST", 33.4, 7728)
        cg.addStation("5-11", 16.1, 8064)
        cg.addStation("12-21", -9.7, 8064)
        cg.addStation("22-30", -28, 7896)
        cg.addStation("FWD CARGO", 24.7, 6414)
        cg.addStation("AFT CARGO", -34.4, 8743)
        cg.addStation("FUEL", -9.7, 10000)
        Dim fcg = CDbl(cg.calculateCG())
        Dim fTrim = cg.macToTrim(10, CDbl(fcg.ToString("##.##")), New mdlUtils.Weight() With {.Pounds = 109860})
        MsgBox(String.Format("CG {0} - TRIM {1}", fcg.ToString("##.##"), fTrim.ToString("##.##")))
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button38.Click
        MsgBox(mdlUtils.getHDD_SN())
    End Sub

    ''' <summary>
    ''' Shared by the terminal rewrite handler, which opens it and closes it in its Finally block.
    ''' </summary>
    Dim conn As OleDb.OleDbConnection

    ''' <summary>
    ''' Rewrites FullName for every terminal with Proc=3 as name, type, suffix and digits. For
    ''' example, "I27L" becomes "I27L ILS 27L", and "R09-Y" becomes "R09-Y RNAVY 09" because no
    ''' space separates type and suffix. Names the pattern does not match leave the groups empty and
    ''' get "---".
    ''' </summary>
    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button39.Click
        Dim fid As Integer
        Dim termName As String = ""
        Dim shrt As String = ""
        Dim tp As String = ""

        Dim pattern As String = "^(\w)(\d\d\w?)(-(\w))?"
        Dim m As Match = Nothing

        fid = 0


        Try

            ' The Jet 4.0 OLE DB provider is only available to 32-bit processes.
            conn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dfn)
            conn.Open()
            ' The adapter reads every row into memory first, so the UPDATEs that follow run on the
            ' same open connection without an open reader.
            Dim da As New OleDbDataAdapter("SELECT ID, FullName, Name FROM Terminals WHERE Proc=3 ORDER BY ID ASC", conn)
            Dim dt As New DataTable("Terminals")
            da.Fill(dt)

            For Each dr As DataRow In dt.Rows
                fid = dr(0)
                termName = dr(2)
                m = Regex.Match(termName, pattern)
                ' Option Compare Text makes these cases case-insensitive, so a name starting with
                ' "d" also maps to VOR.
                Select Case m.Groups(1).Value
                    Case "D", "S", "V"
                        tp = "VOR"
                    Case "Q", "N"
                        tp = "NDB"
                    Case "P"
                        tp = "GPS"
                    Case "I"
                        tp = "ILS"
                    Case "G"
                        tp = "IGS"
                    Case "J"
                        tp = "GLS"
                    Case "R"
                        tp = "RNAV"
                    Case "T"
                        tp = "TAC"
                    Case "B", "L"
                        tp = "LOC"
                    Case "X"
                        tp = "LDA"
                    Case Else
                        tp = "---"

                End Select
                shrt = termName & " " & tp & m.Groups(4).Value & " " & m.Groups(2).Value
                Dim query = "UPDATE [Terminals] SET [FullName]=? WHERE [ID]=?"
                Dim insert As OleDbCommand = New OleDbCommand(query, conn)
                ' OleDb binds ? placeholders by position and ignores these names, so parameters
                ' must be added in the order they appear in the query.
                insert.Parameters.AddWithValue("@FullName", shrt)
                insert.Parameters.AddWithValue("@ID", fid)
                insert.ExecuteNonQuery()
                insert.Dispose()
            Next

            da = Nothing
            dt = Nothing

            'Close the connection
            conn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Runs after the Close in the Try block as well; closing an already closed
            ' OleDbConnection does not throw.
            If conn IsNot Nothing Then conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the printer's physical offsets in device pixels through GetDeviceCaps, converts them
    ''' to hundredths of an inch using the Graphics DPI, and shifts MarginBounds back by them.
    ''' </summary>
    Private NotInheritable Class PrintMarginHelper
        Private Const PHYSICALOFFSETX As Integer = 112
        Private Const PHYSICALOFFSETY As Integer = 113

        Public ReadOnly _printableBounds As Rectangle
        Public _offsetX As Integer
        Public _offsetY As Integer

        <DllImport("gdi32.dll", EntryPoint:="GetDeviceCaps")>
        Private Shared Function GetDeviceCaps(hdc As IntPtr, nIndex As Integer) As Integer
        End Function

        Public Sub New(e As PrintPageEventArgs)
            ' The HDC must be released before the Graphics object is used again, which is why the
            ' DPI conversion comes after ReleaseHdc.
            Dim hdc As IntPtr = e.Graphics.GetHdc()
            _offsetX = GetDeviceCaps(hdc, PHYSICALOFFSETX)
            _offsetY = GetDeviceCaps(hdc, PHYSICALOFFSETY)
            e.Graphics.ReleaseHdc(hdc)
            ' Example: an offset of 150 pixels on a 600 DPI printer gives 150*100/600 = 25
            ' hundredths of an inch.
            _offsetX = CInt(_offsetX * 100.0 / e.Graphics.DpiX)
            _offsetY = CInt(_offsetY * 100.0 / e.Graphics.DpiY)
            _printableBounds = e.MarginBounds
            _printableBounds.Offset(-_offsetX, -_offsetY)
        End Sub
    End Class

    ''' <summary>
    ''' A service whose task shows a "ping" message box. The constructor passes the name and
    ''' interval, defaulting to 1, to the inherited load.
    ''' </summary>
    Private Class PingService
        Inherits ProSimUtilsService

        Public Sub New(name As String, Optional interval As Integer = 1)
            load(name, interval)
        End Sub

        Public Overrides Sub ServiceTask()
            MsgBox("ping")
        End Sub
    End Class

End Class

End Namespace
