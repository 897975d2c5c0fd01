Imports System.IO

'the settings window, driven with xdotool on the test run's X display, and the program it restarts after OK
Public Class SettingsFixture
    Inherits ProgramFixture
    Implements IDisposable

    Protected Overrides Function Settings() As XElement
        Return <Config>
                   <General><HOPPIEEnabled>True</HOPPIEEnabled><VATSIMEnabled>True</VATSIMEnabled><WarnWhenClose>True</WarnWhenClose></General>
                   <ACARS><CompanyIATA>TP</CompanyIATA></ACARS>
                   <HOPPIE><Address><%= StandInUrl("/acars/connect.html") %></Address><PosReqEnabled>True</PosReqEnabled><PosReqAutoResponder>True</PosReqAutoResponder></HOPPIE>
                   <VATSIM><StatusAddress><%= StandInUrl("/vatsim/status.txt") %></StatusAddress><vPilotPlugin>True</vPilotPlugin></VATSIM>
               </Config>
    End Function

    Public ReadOnly Property ConfigFile As String
        Get
            Return Path.Combine(Folder, "config", "config.xml")
        End Get
    End Property

    ''' <summary>the ids of the program's processes: the one the fixture started or the one it restarted itself as</summary>
    Public Function ProgramIds() As List(Of Integer)
        Dim ids As New List(Of Integer)
        For Each d In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(Path.GetFileName(d), id) Then Continue For
            Try
                If File.ReadAllText(Path.Combine(d, "cmdline")).Contains(Path.Combine(Folder, "ProSimUtils.exe")) Then ids.Add(id)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
        Next
        Return ids
    End Function

    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        For Each id In ProgramIds()
            Try
                Process.GetProcessById(id).Kill()
            Catch ex As Exception
            End Try
        Next
        MyBase.Dispose()
    End Sub
End Class

<CollectionDefinition("settings", DisableParallelization:=True)>
Public Class SettingsCollection
    Implements ICollectionFixture(Of SettingsFixture)
End Class

<Collection("settings")>
Public Class SettingsTests
    Private ReadOnly program As SettingsFixture

    Public Sub New(program As SettingsFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub ToolsConfigurationOpensTheWindowAndCancelClosesItUnsaved()
        Dim before = File.ReadAllText(program.ConfigFile)
        Dim warn = ConfigValue("General.WarnWhenClose")
        OpenConfig()
        Click("Warn when closing")
        Click("Cancel")
        Assert.True(WaitFor(Function() Window("Config") = "", 10))
        Assert.Equal(before, File.ReadAllText(program.ConfigFile))
        'reopened, the window shows the saved settings, not the cancelled edit
        OpenConfig()
        SaveAndRestart(Nothing)
        Assert.Equal(warn, ConfigValue("General.WarnWhenClose"))
    End Sub

    <Fact>
    Public Sub OkWithAnotherModuleSavesOffersTheRebuildAndRestarts()
        OpenConfig()
        Click("Enable TOPCAT")
        SaveAndRestart(Sub()
                           Xdo("windowfocus", WaitWindow("ProSimUtils"))
                           Xdo("key Return")
                           Assert.NotEqual("", WaitWindow("REBUILD"))
                           Click("No")
                       End Sub)
        Assert.Equal("True", ConfigValue("General.TOPCATEnabled"))
        Assert.Contains("General.TOPCATEnabled => True", program.HttpGet("/config"))
    End Sub

    <Fact>
    Public Sub OkSavesTheLoadedValuesAndWhatTheTogglesSet()
        OpenConfig()
        Click("Warn when closing")
        ShowTabWith("Accept PosReq")
        Click("Accept PosReq")
        ShowTabWith("Client Enabled")
        Click("Client Enabled")
        Click("Enable vPilot Plugin")
        SaveAndRestart(Nothing)
        Assert.Equal("False", ConfigValue("General.WarnWhenClose"))
        Assert.Equal("TP", ConfigValue("ACARS.CompanyIATA"))
        Assert.Equal("False", ConfigValue("HOPPIE.PosReqEnabled"))
        Assert.Equal("False", ConfigValue("HOPPIE.PosReqAutoResponder"))
        Assert.Equal("False", ConfigValue("VATSIM.ClientEnabled"))
        Assert.Equal("True", ConfigValue("VATSIM.vPilotPlugin"))
        Assert.Contains("General.WarnWhenClose => False", program.HttpGet("/config"))
    End Sub

    <Fact>
    Public Sub TheConfigRouteListsUpdatesAndAnswersTheErrorIds()
        Assert.Contains("<success>true</success>", program.HttpGet("/config?command=update&element=ACARS.CompanyICAO&value=TAP"))
        Assert.Contains("ACARS.CompanyICAO => TAP", program.HttpGet("/config"))
        Assert.Contains("<id>10001</id>", program.HttpGet("/config?command=update&element=ACARS.NoSuchKey&value=1"))
        Assert.Contains("<id>10002</id>", program.HttpGet("/config?command=update&element=HOPPIE.Poll&value=7"))
        Assert.Contains("<id>9004</id>", program.HttpGet("/config?command=update&element=HOPPIE.Poll"))
        Assert.Equal("VATSIM", program.HttpGet("/config?command=atissource&newsource=vatsim"))
        Assert.Equal("VATSIM", program.HttpGet("/config?command=initfplsource&newsource=vatsim"))
        Assert.Equal("VATSIM", program.HttpGet("/config?command=initfplsource&newsource=hoppie"))
        Assert.Equal("ACTIVESKY", program.HttpGet("/config?command=weathersource&newsource=activesky"))
    End Sub

    <Fact>
    Public Sub TheEditorPageLoadsItsScriptsAndStyles()
        Dim page = program.HttpGet("/config?command=edit")
        Assert.Contains("command=update&element=", program.HttpGet("/js/config.js"))
        For Each link In {"/js/jquery-1.10.2.js", "/js/jquery-ui.js", "/js/config.js", "/css/prosimutils.css", "/css/config.css", "/css/jquery-ui.css"}
            Assert.Contains(link, page)
            Assert.NotEqual("", program.HttpGet(link))
        Next
    End Sub

    Private Function ConfigValue(key As String) As String
        Dim parts = key.Split("."c)
        Return XElement.Load(program.ConfigFile).Element(parts(0)).Element(parts(1)).Value
    End Function

    'Tools › Configuration by its mnemonics
    Private Sub OpenConfig()
        Xdo("windowfocus", WaitWindow("ProSimUtils [0-9.]+"))
        Xdo("key alt+t")
        Threading.Thread.Sleep(500)
        Xdo("key c")
        Assert.NotEqual("", WaitWindow("Config"))
    End Sub

    'the tab strip takes the focus on a click on its first tab, then Ctrl+Tab goes through the tabs
    Private Sub ShowTabWith(control As String)
        Dim config = Window("Config")
        Xdo("windowfocus", config)
        Xdo("mousemove --window", config, "30 24 click 1")
        For i = 1 To 12
            If Window(control) <> "" Then Return
            Xdo("key ctrl+Tab")
            Threading.Thread.Sleep(400)
        Next
        Assert.Fail(control & " is on no tab")
    End Sub

    'OK; answers what the program asks on the way; waits for the program it restarts as
    Private Sub SaveAndRestart(answer As Action)
        Dim before = program.ProgramIds()
        Click("OK")
        If answer IsNot Nothing Then answer()
        Assert.True(WaitFor(Function() program.ProgramIds().Count = 1 AndAlso Not before.Contains(program.ProgramIds()(0)) AndAlso Answers(), 90), program.Output.ToString())
    End Sub

    Private Function Answers() As Boolean
        Try
            Return program.HttpGet("/test") = "TEST OK"
        Catch ex As Net.WebException
            Return False
        End Try
    End Function

    Private Sub Click(name As String)
        Dim w = WaitWindow(name)
        Assert.NotEqual("", w)
        Xdo("mousemove --window", w, "6 8 click 1")
        Threading.Thread.Sleep(400)
    End Sub

    Private Function Window(name As String) As String
        Return Xdo("search --onlyvisible --name", """^" & name & "$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
    End Function

    Private Function WaitWindow(name As String) As String
        Dim found As String = ""
        WaitFor(Function()
                    found = Window(name)
                    Return found <> ""
                End Function, 20)
        Return found
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do
            If condition() Then Return True
            Threading.Thread.Sleep(250)
        Loop While Now < until
        Return False
    End Function

End Class
