Imports System.Threading
Imports Microsoft.Win32
Imports ProSimSDK
Imports ProSimUtils

Namespace Acars
Module ApplicationLoader

    'GLOBAL MODULEs
    Private _systemTag As String = "SYSTEM"

    Private _loadDelay As Integer = 500 ' plugin load time
    Public _configWindow As frmConfig = Nothing
    Public _mainWindow As frmMain = Nothing
    Public _databaseWindow As frmDatabase = Nothing
    Public WithEvents myLog As clsLog
    Public _config As clsConfig
    Public WithEvents ProSim As clsProsim
    Public _flightSim As FlightSimBridge
    Public _messages As clsMessages
    Public _acars As clsACARS
    Public _webServer As clsWebServer
    Public _ivao As clsIVAO
    Public _vatsim As clsVATSIM
    Public _topcat As clsTOPCAT
    Public _hoppie As clsHoppie
    Public _database As clsDatabase
    Public _pfpx As PfpxService
    Public _cpdlc As CpdlcService
    Public _moduleStatus As New Dictionary(Of String, Boolean)

    'Update properties
    Friend _appName As String = "ProSimUtils"
    Friend _appVersion As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
    Friend _loadStatus As String = "SYSTEM: Starting..." 'used to track current loading status
    Friend _isLoaded As Boolean = False 'true when system is loaded

    'folders location
    Friend _basePath As String = Application.StartupPath
    Friend _tmpPath As String = _basePath & "\tmp"
    Friend _configPath As String = _basePath & "\config"
    Friend _logPath As String = _basePath & "\log"
    Friend _wwwPath As String = _basePath & "\www"
    Friend _phpPath As String = _basePath & "\php"
    Friend _templatesPath As String = _basePath & "\templates"
    Friend _databasePath As String = _basePath & "\database"


    ''' <summary>
    ''' check if an object is enabled 
    ''' </summary>
    ''' <param name="target">object we want to check</param>
    ''' <returns>true if yes</returns>
    Public Function IsModuleEnabled(ByVal target As Object) As Boolean
        Try
            Return (target.enabled)
        Catch
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' starts the system loader
    ''' </summary>
    Friend Sub StartLoading()

        'lets run the loader in a separate thread
        Dim loaderThread As New Thread(AddressOf LoadSystem)
        loaderThread.IsBackground = True
        loaderThread.Start()

    End Sub

    ''' <summary>
    ''' main program loader
    ''' </summary>
    Private Sub LoadSystem()
        Try
            'purpose is to load the GUI and keep an eye on the background progress before loading the system(s)
            Thread.Sleep(500)

            _loadStatus = "LOG: Initilizing..."
            myLog = New clsLog
            SetModuleStatus("log", True)
            Thread.Sleep(_loadDelay)

            LogSystemInfo()

            _loadStatus = "CONFIG: Loading..."
            _config = New clsConfig
            SetModuleStatus("config", True)
            Thread.Sleep(_loadDelay)

            _loadStatus = "HTTPD: Loading..."
            _webServer = New clsWebServer
            SetModuleStatus("httpd", True)
            Thread.Sleep(_loadDelay)

            _loadStatus = "DATABASE: Loading..."
            _database = New clsDatabase
            SetModuleStatus("database", True)
            Thread.Sleep(_loadDelay)

            _loadStatus = "PROSIM: Loading..."
            ProSim = New clsProsim
            SetModuleStatus("prosim", True)
            Thread.Sleep(_loadDelay)

            _loadStatus = "FS: Loading..."
            _flightSim = New FlightSimBridge
            SetModuleStatus("fs", True)
            Thread.Sleep(_loadDelay)

            _loadStatus = "ACARS: Loading..."
            _acars = New clsACARS
            SetModuleStatus("dlm900", True)
            Thread.Sleep(_loadDelay)


            _loadStatus = "MESSAGES: Loading..."
            _messages = New clsMessages
            SetModuleStatus("messages", True)
            Thread.Sleep(_loadDelay)

            OnLoadReady()

            'all loaded
            _loadStatus = "SYSTEM: Ready!"
            Thread.Sleep(_loadDelay)
            _isLoaded = True 'let others know we are ready
            myLog.addlog("Loading completed!", clsLog.Level.INFO, _systemTag)

        Catch ex As Exception
            MsgBox("ERROR LOADING THE APPLICATION!" & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical)
            End
        End Try
    End Sub

    ''' <summary>
    ''' stores the loading status of a module
    ''' </summary>
    Private Sub SetModuleStatus(ByVal moduleName As String, ByVal status As Boolean)
        If _moduleStatus.ContainsKey(moduleName) Then
            _moduleStatus(moduleName) = status
        Else
            _moduleStatus.Add(moduleName, status)
        End If
    End Sub

    ''' <summary>
    ''' things to load once the session is started
    ''' </summary>
    Public Sub OnLoadReady()
    End Sub

    ''' <summary>
    ''' things to stop before the modules are unloaded
    ''' </summary>
    Public Sub OnUnload()
    End Sub

    ''' <summary>
    ''' returns the system's info (OS, appversion, etc..)
    ''' </summary>
    Public Sub LogSystemInfo()

        'os version
        Dim osVersion = String.Format("OS Version: {0}", System.Environment.OSVersion.ToString)
        'is 64bits
        Dim osArchitecture = String.Format("OS Architecture: {0} bits", If(System.Environment.Is64BitOperatingSystem, "64", "32"))
        'dot net version
        Dim netVersion = String.Format("DOT NET Version: {0}", System.Environment.Version.ToString)

    End Sub

    ''' <summary>
    ''' ends the system (closing the application)
    ''' </summary>
    Public Sub UnloadModules()
        _messages = Nothing
        _acars = Nothing
        _flightSim = Nothing
        ProSim = Nothing

        _database.unload()
        _database = Nothing
        _webServer = Nothing

    End Sub

    Public Sub Shutdown()
        OnUnload()
        'close all plugins interfaces
        UnloadModules()
    End Sub


End Module
End Namespace
