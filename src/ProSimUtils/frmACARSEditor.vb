' A WinForms editor that reads ACARS profile XML files, turns each profile's page elements into
' AcarsPage objects with twelve line select key cells, and draws a chosen page onto McduTextBox
' the way an MCDU screen looks. Loading a profile fills acarsPages and acarsData and rebinds the
' two list boxes. Showing a page records its id in currentPageID, and a left click on an LSK
' button uses that id to follow the cell's link to another page. Form load must run first, because
' it creates the dictionaries every later handler uses. Option Compare Text makes the = and <>
' string tests case-insensitive, and it treats a Nothing string as equal to "".
Option Compare Text

#Region "Imports"

Imports System.IO
Imports System.Text.RegularExpressions

#End Region

Namespace ProSimUtils
Partial Public Class frmACARSEditor
    Inherits Form

    ' properties for ACARS
    Private acarsData As SortedDictionary(Of String, String)
    ''' <summary>
    ''' Maps each profile's id attribute to the raw &lt;acars&gt;...&lt;/acars&gt; text taken from
    ''' its file. A profile is parsed into pages only when it is loaded.
    ''' </summary>
    Private ACARSProfiles As SortedDictionary(Of String, String)
    ''' <summary>
    ''' Pages of the loaded profile, keyed by page id. Emptied each time a profile is loaded.
    ''' </summary>
    Private acarsPages As SortedDictionary(Of String, AcarsPage)
    ''' <summary>
    ''' Built once at form load and never put in acarsPages. Its PageId stays Nothing.
    ''' </summary>
    Private acarsMenuPage As AcarsPage
    ''' <summary>
    ''' Written by writeToACARS and read by sendButton to find the page whose keys were pressed.
    ''' </summary>
    Private currentPageID As String

    ''' <summary>
    ''' One line select key slot. IsRight reads and writes the private flag that picks the column
    ''' writeToACARS draws it in.
    ''' </summary>
    Private Class LskCell
        Private _active As Boolean
        Public _text As String
        Public _tag As String
        Public _hint As String
        Public _linkPageId As String
        Public _arrow As String

        Public Property IsRight As Boolean
            Get
                Return _active
            End Get
            Set(value As Boolean)
                _active = value
            End Set
        End Property

        Public Sub New(state As Boolean)
            _active = state
        End Sub
    End Class

    ''' <summary>
    ''' A screen page whose cells are always keyed "LSK1L" to "LSK6R".
    ''' </summary>
    Private Class AcarsPage
        Private _name As String
        Public Property Title() As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        Private _ID As String
        Public Property PageId() As String
            Get
                Return _ID
            End Get
            Set(value As String)
                _ID = value
            End Set
        End Property

        Public _cells As Dictionary(Of String, LskCell)
        Public _index As Integer
        ''' <summary>
        ''' Adds the cells row by row, left then right. Left cells get a "&lt;" arrow and right
        ''' cells a "&gt;" arrow, so both sides stay in row order when enumerated.
        ''' </summary>
        Public Sub New(ByVal n As String)
            _name = n
            _cells = New Dictionary(Of String, LskCell)

            For i As Integer = 1 To 6
                Me._cells.Add(String.Format("LSK{0}L", i), New LskCell(False) With {._arrow = "<"})
                Me._cells.Add(String.Format("LSK{0}R", i), New LskCell(True) With {._arrow = ">"})
            Next
        End Sub
    End Class

    Private Class AcarsPlaceholder
    End Class

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Profiles are read before the dictionaries exist, which works because loadACARSProfiles does
    ''' not touch them. acarsData must be created here before resetVariables runs in the load
    ''' handler.
    ''' </summary>
    Private Sub frmACARSEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "ACARS Editor"

        loadACARSProfiles()

        acarsData = New SortedDictionary(Of String, String)
        acarsPages = New SortedDictionary(Of String, AcarsPage)
        ' define Menu page
        defineACARSMenu()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The menu page has no PageId, so after it is shown, LSK clicks do nothing until a listed page
    ''' is displayed.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles MenuButton.Click
        writeToACARS(acarsMenuPage)
    End Sub

    Private Sub loadACARSProfiles()
        Dim xml As String
        Dim match As Match
        Dim elem As XElement

        Try
            ACARSProfiles = New SortedDictionary(Of String, String)
            ' mySYS.config.hx supplies the base folder, and every *.xml file in its ACARS
            ' subfolder is read.
            For Each f As String In Directory.GetFiles(mySYS.config.hx("ProSim737.Folder") & "/ACARS", "*.xml")
                Try
                    xml = File.ReadAllText(f)
                    ' The greedy pattern keeps the text from the first "<acars" to the last
                    ' "</acars>", so anything outside it, such as an XML declaration, never
                    ' reaches XElement.Parse.
                    match = Regex.Match(xml, "(<acars)[\w\W\s]*(<\/acars>)")
                    If (match.Success) Then
                        xml = match.Value
                        elem = XElement.Parse(xml)
                        If Not IsNothing(elem.Attribute("id")) Then
                            ' A second file with the same id makes Add throw. The inner catch
                            ' reports it and moves on to the next file. Files whose root has no id
                            ' are skipped without a message.
                            ACARSProfiles.Add(elem.Attribute("id").Value, xml)
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString())
                End Try
            Next

            ' update listbox
            ProfilesListBox.DataSource = ACARSProfiles.Keys.ToList()
        Catch e As Exception
            MsgBox(e.ToString())
        End Try

    End Sub

    Private Sub btnLoadProfile_Click(sender As Object, e As EventArgs) Handles ProfilesListBox.DoubleClick, LoadProfileButton.Click
        ' Runs on a list double-click as well as the button, and asks for confirmation either way.
        If MsgBox("Are you sure you want to load this file?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Return
        Dim profileID As String
        Dim elem As XElement
        Dim page As AcarsPage
        Dim key As XElement
        Dim matchKey As Match
        ' Pages and variables are cleared before the lookup, so a name that is not in
        ' ACARSProfiles leaves both lists empty apart from the default variables.
        acarsPages.Clear()
        resetVariables()
        profileID = ProfilesListBox.Text

        If ACARSProfiles.ContainsKey(profileID) Then
            ' load all pages
            For Each elem In XElement.Parse(ACARSProfiles.Item(profileID)).Elements("page")
                ' Pages without an id are skipped silently.
                If IsNothing(elem.Attribute("id")) Then Continue For
                If acarsPages.ContainsKey(elem.Attribute("id").Value) Then
                    MsgBox("Duplicated page ID found: " & elem.Attribute("id").Value)
                Else
                    ' create the new page
                    page = New AcarsPage(If(IsNothing(elem.Attribute("title")), "", elem.Attribute("title").Value))
                    page.PageId = elem.Attribute("id").Value
                    ' add the keys
                    For Each key In elem.Elements()
                        ' The name is upper-cased and the match is not anchored, so matchKey.Value
                        ' is always one of the twelve cell keys, even inside a longer name.
                        matchKey = Regex.Match(key.Name.LocalName.ToUpper(), "(LSK)[1-6]{1}(R|L){1}")
                        If matchKey.Success Then
                            If Not IsNothing(key.Attribute("output")) Then
                                ' When a key has several attributes, the later checks win. For
                                ' example, output="X" together with link="P2" shows the element's
                                ' text, not "X".
                                page._cells(matchKey.Value)._text = key.Attribute("output").Value
                            End If
                            If Not IsNothing(key.Attribute("link")) Then
                                page._cells(matchKey.Value)._linkPageId = key.Attribute("link").Value
                                page._cells(matchKey.Value)._text = key.Value
                            End If
                            If Not IsNothing((key.Attribute("input"))) Then
                                page._cells(matchKey.Value)._text = key.Value
                            End If
                            If Not IsNothing((key.Attribute("send"))) Then
                                page._cells(matchKey.Value)._text = key.Value
                            End If
                        End If
                    Next
                    ' add the page
                    acarsPages.Add(elem.Attribute("id").Value, page)

                    ' retrieve any variables direct definition from the page
                    retrieveVariables(elem)
                End If
            Next
        End If

        ' list them back in the form
        lstACARSPages.DataSource = acarsPages.Keys.ToList()
        VariablesListBox.DataSource = acarsData.Keys.ToList()

    End Sub

    ''' <summary>
    ''' Every LSK child with an input attribute contributes that attribute's value as a variable
    ''' name with an empty value. Names that are already present are left as they are.
    ''' </summary>
    Public Sub retrieveVariables(page As XElement)
        Dim match As Match
        For Each elem As XElement In page.Elements()
            match = Regex.Match(elem.Name.LocalName, "(lsk)[1-6]{1}(r|l){1}", RegexOptions.IgnoreCase)
            If match.Success Then
                If Not IsNothing(elem.Attribute("input")) AndAlso (Not acarsData.ContainsKey(elem.Attribute("input"))) Then
                    acarsData.Add(elem.Attribute("input").Value, "")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clear runs before the eight defaults are added, so repeated loads never hit a duplicate key.
    ''' </summary>
    Public Sub resetVariables()
        ' reset acars data
        acarsData.Clear()
        ' add some basic data
        acarsData.Add("fms.origin", "")
        acarsData.Add("fms.destination", "")
        acarsData.Add("fms.flighno", "")
        acarsData.Add("fms.tailnumber", "")
        acarsData.Add("fms.flightphase", "")
        acarsData.Add("fms.heading", "")
        acarsData.Add("fms.wind", "")
        acarsData.Add("fms.ref_airport", "")
    End Sub

    Private Sub defineACARSMenu()
        ' Only LSK1L and LSK2L get text. The other cells stay Nothing and are drawn blank.
        acarsMenuPage = New AcarsPage("MENU")
        acarsMenuPage._cells("LSK1L")._text = "FMS"
        acarsMenuPage._cells("LSK2L")._text = "ACARS"

    End Sub

    Private Sub writeLine(ByVal line As String)
        ' Draws over whatever is already on the box without clearing it, at a fixed spot below the
        ' key rows.
        Using g As System.Drawing.Graphics = McduTextBox.CreateGraphics(), lineFont As New Drawing.Font("Consolas", 15), lineBrush As New SolidBrush(Color.White)

            g.DrawString(line, lineFont, lineBrush, 10, 250, New StringFormat)
        End Using

    End Sub

    ''' <summary>
    ''' Clears the box to black, draws the title at y=0, and then places each cell in its column.
    ''' </summary>
    Private Sub writeToACARS(page As AcarsPage)
        Dim g As System.Drawing.Graphics = McduTextBox.CreateGraphics()
        Dim f As Drawing.Font = New Drawing.Font("Consolas", 15)
        Dim x As Integer = 330

        Dim whiteBrush As New SolidBrush(Color.White)
        Dim yellowBrush As New SolidBrush(Color.Yellow)
        Dim magentaBrush As New SolidBrush(Color.Magenta)
        Dim greenBrush As New SolidBrush(Color.Green)
        Dim cyanBrush As New SolidBrush(Color.Cyan)

        Dim formatter As New StringFormat
        Dim topText As Integer
        Dim rightText As Integer
        Dim tempString As String

        g.Clear(Color.Black)

        topText = 38
        rightText = 38
        Dim txtOffset As Integer = 0

        ' draw header
        g.DrawString(page.Title, f, whiteBrush, 10, 0, formatter)
        ' Left and right use separate y counters, so row n of each side lands at y = 38*n. For
        ' example, LSK3L is drawn at y=114.
        For Each pair As KeyValuePair(Of String, LskCell) In page._cells
            tempString = ""
            If (pair.Value.IsRight) Then
                ' A cell that is Nothing or empty counts as "" and gets no arrow, so unused keys
                ' draw nothing.
                tempString = pair.Value._text & If(pair.Value._text <> "", pair.Value._arrow, "")
                ' calculate text dimension
                txtOffset = x - g.MeasureString(tempString, f).Width
                g.DrawString(tempString, f, whiteBrush, txtOffset, rightText, formatter)
                rightText += 38
            Else
                tempString = (If(pair.Value._text <> "", pair.Value._arrow, "")) + pair.Value._text
                g.DrawString(tempString, f, whiteBrush, 10, topText, formatter)
                topText += 38
            End If

        Next

        ' Each page shown this way becomes the target of later LSK clicks.
        currentPageID = page.PageId

        whiteBrush.Dispose()
        yellowBrush.Dispose()
        magentaBrush.Dispose()
        greenBrush.Dispose()
        cyanBrush.Dispose()
        f.Dispose()
        g.Dispose()
    End Sub

    Private Sub btnAddVar_Click(sender As Object, e As EventArgs) Handles btnAddVar.Click
        Dim name = InputBox("Variable Name")
        ' A cancelled InputBox returns "", which is added as a variable name the first time and
        ' reported as existing after that.
        If acarsData.ContainsKey(name) Then
            MsgBox("VARIABLE ALREADY EXISTS", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Return
        End If
        Dim value = InputBox(String.Format("Insert value for variable ({0})", name))
        acarsData.Add(name, value)
        VariablesListBox.DataSource = acarsData.Keys.ToList()
    End Sub

    Private Sub lstACARSPages_DoubleClick(sender As Object, e As EventArgs) Handles lstACARSPages.DoubleClick
        ' Ignores a double-click when the list text is not a loaded page id.
        If Not acarsPages.ContainsKey(lstACARSPages.Text) Then Return
        writeToACARS(acarsPages(lstACARSPages.Text))
    End Sub

    Private Sub btnLSK1L_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk1LButton.MouseDown
        sendButton("LSK1L", e)
    End Sub


    Private Sub btnLSK2L_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk2LButton.MouseDown
        sendButton("LSK2L", e)
    End Sub

    Private Sub btnLSK3L_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk3LButton.MouseDown
        sendButton("LSK3L", e)
    End Sub

    Private Sub btnLSK4L_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk4LButton.MouseDown
        sendButton("LSK4L", e)
    End Sub

    Private Sub btnLSK5L_MouseDown(sender As Object, e As MouseEventArgs) Handles btnLSK5L.MouseDown
        sendButton("LSK5L", e)
    End Sub

    Private Sub btnLSK6L_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk6LButton.MouseDown
        sendButton("LSK6L", e)
    End Sub


    Private Sub btnLSK1R_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk1RButton.MouseDown
        sendButton("LSK1R", e)
    End Sub

    Private Sub btnLSK2R_MouseDown(sender As Object, e As MouseEventArgs) Handles btnLSK2R.MouseDown
        sendButton("LSK2R", e)
    End Sub

    Private Sub btnLSK3R_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk3RButton.MouseDown
        sendButton("LSK3R", e)
    End Sub

    Private Sub btnLSK4R_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk4RButton.MouseDown
        sendButton("LSK4R", e)
    End Sub

    Private Sub btnLSK5R_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk5RButton.MouseDown
        sendButton("LSK5R", e)
    End Sub

    Private Sub btnLSK6R_MouseDown(sender As Object, e As MouseEventArgs) Handles Lsk6RButton.MouseDown
        sendButton("LSK6R", e)
    End Sub

    ''' <summary>
    ''' Every LSK button routes here with its cell key. Only non-right clicks act.
    ''' </summary>
    Private Sub sendButton(key As String, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' right click does nothing
        Else
            ' Returns when no page has been shown or the shown page is the menu.
            If currentPageID Is Nothing OrElse Not acarsPages.ContainsKey(currentPageID) Then Return
            Dim page As AcarsPage = acarsPages(currentPageID)
            ' A cell without a link is Nothing or "", which compares equal to "", so pressing it
            ' does nothing.
            If page._cells.Item(key)._linkPageId <> "" Then ' if there is a link attribure, always follow it.
                ' if we have a page to go, dump the page in the McduTextBox
                If acarsPages.ContainsKey(page._cells(key)._linkPageId) Then
                    writeToACARS(acarsPages(page._cells(key)._linkPageId))
                Else
                    ' write INOP
                    writeLine("INOP")
                End If
            End If
        End If
    End Sub

    Private Sub btnAddPage_Click(sender As Object, e As EventArgs) Handles AddPageButton.Click
        ' check the name does not already exists
        Dim pId = InputBox("Page ID")
        ' An id that already exists is ignored without a message.
        If acarsPages.ContainsKey(pId) Then Return
        ' New pages have an empty title and twelve empty cells. A cancelled prompt adds a page
        ' with id "".
        acarsPages.Add(pId, New AcarsPage("") With {.PageId = pId})
        lstACARSPages.DataSource = acarsPages.Keys.ToList()
    End Sub
End Class
End Namespace
