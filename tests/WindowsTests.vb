Imports System.IO
Imports System.Threading

'the main window's Tools menu items and the windows they open, driven with xdotool on the test run's X display:
'Database › Import, Rebuild ACARS Profile, Templates › ACARS › Set Default, Log › Purge Files
Public Class WindowsFixture
    Inherits ProgramFixture

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><CPDLCEnabled>True</CPDLCEnabled></General>
                   <ACARS><SendToCustomServer>True</SendToCustomServer>
                       <CustomServerAddress><%= StandInUrl("/acars/send_message.php?label={LABEL}&tail={TAILNUMBER}&flightid={FLIGHTID}&content={CONTENT}&mode={MODE}&block={BLOCK}&hex={HEX}&version={VERSION}") %></CustomServerAddress></ACARS>
               </Config>
    End Function
End Class

<CollectionDefinition("windows", DisableParallelization:=True)>
Public Class WindowsCollection
    Implements ICollectionFixture(Of WindowsFixture)
End Class

<Collection("windows")>
Public Class WindowsTests
    Private ReadOnly program As WindowsFixture

    Public Sub New(program As WindowsFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub DatabaseImportWritesTheTableAndDatabaseAnswersTheNewRows()
        Dim csv = Path.Combine(program.Folder, "airports.csv")
        File.WriteAllLines(csv, {"90,Test Field,Testville,Testland,TST,ZZTS,10.5,-20.25,100,0,E,Europe/Lisbon",
                                 "91,Other Field,Otherville,Testland,OTH,ZZOT,11.5,-21.25,200,0,E,Europe/Lisbon"})
        Import(csv, 2)
        Dim query = "/database?command=query&table=airports&filter=AirportICAO='ZZOT'"
        Assert.True(program.WaitFor(Function() program.HttpGet(query).Contains("<AirportName>Other Field</AirportName>"), 20), program.HttpGet(query))
        Assert.Contains("<AirportLongitude>-20.25</AirportLongitude>", program.HttpGet("/database?command=query&table=airports&filter=AirportIATA='TST'"))
        Assert.Contains("<AirportICAO>ZZTS</AirportICAO>", File.ReadAllText(Path.Combine(program.Folder, "database", "airports.xml")))
        Click("Close")
    End Sub

    <Fact>
    Public Sub DatabaseImportKeepsAQuotedCommaInItsColumnAndFillsAShortLineWithEmptyColumns()
        Dim csv = Path.Combine(program.Folder, "airlines.csv")
        File.WriteAllLines(csv, {"90,""Test Air, Inc"",TA,TQ,TQA,TESTAIR,Testland", "", "91,Short Air,SA"})
        Import(csv, 1)
        Dim query = "/database?command=query&table=airlines&filter=AirlineICAO='TQA'"
        Assert.True(program.WaitFor(Function() program.HttpGet(query).Contains("<AirlineName>Test Air, Inc</AirlineName>"), 20), program.HttpGet(query))
        Assert.Contains("<AirlineCallsign>TESTAIR</AirlineCallsign>", program.HttpGet(query))
        Assert.Contains("<AirlineAlias>SA</AirlineAlias>", program.HttpGet("/database?command=query&table=airlines&filter=AirlineName='Short Air'"))
        Click("Close")
    End Sub

    <Fact>
    Public Sub RebuildAcarsProfileBacksUpInstallsAndBuildsTheProfile()
        Dim acars = Path.Combine(program.SimFolder, "ACARS")
        ToolsMenu("a")
        Answer("REBUILD")
        Answer("INSTALL")
        Dim backups = Directory.GetFiles(Path.Combine(acars, "backup"), "*.zip")
        Assert.Single(backups)
        Using zip = Ionic.Zip.ZipFile.Read(backups(0))
            Assert.Equal({"ProSimUtils.xml", "menu.xml"}, zip.EntryFileNames.OrderBy(Function(n) n, StringComparer.Ordinal))
        End Using
        'CPDLC is on in the run's config: its include and the DLNK subsystem
        Dim menuPage = XElement.Load(Path.Combine(acars, "menu.xml")).Elements("page").Single(Function(p) p.@id = "menu")
        Assert.Equal("DLNK", menuPage.@subsystem)
        Dim profile = XElement.Load(Path.Combine(acars, "ProSimUtils.xml"))
        Assert.Equal("ProSimUtils", profile.@id)
        Assert.Equal({"menu", "technical", "service", "aoc", "ats", "messaging", "topcat", "pfpx", "dfdmu", "cpdlc"},
                     profile.Elements("include").Select(Function(i) i.@id))
    End Sub

    <Fact>
    Public Sub TemplatesAcarsSetDefaultRewritesTheTemplates()
        Dim templates = Path.Combine(program.Folder, "templates")
        File.WriteAllText(Path.Combine(templates, "acars.QA.txt"), "EDITED")
        File.Delete(Path.Combine(templates, "acars.QH.txt"))
        ToolsMenu("t", "Down", "Right", "Return")
        Answer("ATTENTION")
        Answer("ProSimUtils")
        Assert.Equal("OUTRP {DEP}/{ARR} {TAILNUMBER} OUT/{OUT} FOB/{FOB}", File.ReadAllText(Path.Combine(templates, "acars.QA.txt")))
        Assert.Equal("OUTRP {DEP}/{ARR} {TAILNUMBER} OUT/{OUT}", File.ReadAllText(Path.Combine(templates, "acars.QH.txt")))
    End Sub

    <Fact>
    Public Sub LogPurgeFilesDeletesTheLogFiles()
        Dim old = Path.Combine(program.Folder, "log", "20200101-000000.log.txt")
        File.WriteAllText(old, "old log")
        ToolsMenu("l", "Down", "Right", "Return")
        Answer("ProSimUtils")
        Answer("ProSimUtils")
        Assert.False(File.Exists(old))
    End Sub

    'Database › Import: the table from the combo box (the n-th item), the file through Browse, then Import
    Private Sub Import(csv As String, tableItem As Integer)
        ToolsMenu("d", "i")
        Xdo("windowfocus", WaitWindow("frmDatabase"))
        Pause()
        Xdo("key Tab Tab" & String.Concat(Enumerable.Repeat(" Down", tableItem)))
        Pause()
        Click("Browse")
        Xdo("windowfocus", WaitWindow("Open"))
        Pause()
        Xdo("type --delay 10", """" & csv & """")
        Xdo("key Return")
        Assert.True(program.WaitFor(Function() Window("Open") = "", 10))
        Click("Import")
    End Sub

    'a click on Tools in the menu strip, then the keys through its drop-downs
    Private Sub ToolsMenu(ParamArray keys As String())
        Xdo("mousemove --window", WaitWindow("MenuStrip1"), "80 15 click 1")
        For Each key In keys
            Pause()
            Xdo("key", key)
        Next
    End Sub

    'the default button of the program's dialog with that title
    Private Sub Answer(title As String)
        Dim dialog = WaitWindow(title)
        Xdo("windowfocus", dialog)
        Pause()
        Xdo("key Return")
        Assert.True(program.WaitFor(Function() Not Windows(title).Contains(dialog), 10), title & " stays open")
    End Sub

    Private Sub Click(name As String)
        Xdo("mousemove --window", WaitWindow(name), "6 8 click 1")
        Pause()
    End Sub

    Private Shared Sub Pause()
        Thread.Sleep(400)
    End Sub

    'the program's windows with that title: those of the X client that shows the program's web port in its main window
    Private Function Windows(title As String) As List(Of Long)
        Dim ids = Function(pattern As String) Xdo("search --onlyvisible --name", """" & pattern & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(i) CLng(i)).ToList()
        Dim clients = ids("WEB: .*:" & program.WWWPort & "\b").Select(Function(i) i >> 21).ToList()
        Return ids("^" & title & "$").Where(Function(i) clients.Contains(i >> 21)).ToList()
    End Function

    Private Function Window(title As String) As String
        Return If(Windows(title).Select(Function(i) i.ToString()).FirstOrDefault(), "")
    End Function

    Private Function WaitWindow(title As String) As String
        Dim found = ""
        Assert.True(program.WaitFor(Function()
                                        found = Window(title)
                                        Return found <> ""
                                    End Function, 30), "no window " & title)
        Return found
    End Function

End Class
