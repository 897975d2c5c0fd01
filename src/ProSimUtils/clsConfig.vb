' Keeps the application's settings as typed items in a dictionary, seeded with defaults and kept
' in step with an XML file under the startup folder; Option Compare Text makes string =, < and
' Select Case comparisons in this code ignore case. Construction builds the defaults first, then
' initialize writes the file if it is missing and loads it. Loading applies each value through the
' same validation used by the settings form and the web endpoint. Keys are "Section.Name", and the
' first dot separates the XML section from the element name. After the values are loaded, the
' choice lists of the source-selection items are rebuilt from feature flags. ACARS message
' templates kept as text files and version strings built from the executable's last-write time sit
' alongside.
Option Compare Text
Imports System.Xml
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq
Imports System.Text
Imports ProSimUtils
Imports System.Web
Imports Newtonsoft.Json

Namespace ProSimUtils
Public Class clsConfig

    ' Documentacao => http://msdn.microsoft.com/en-us/library/acy3edy3(v=vs.71).aspx
    ' PARA SALVAR CONFIGURACOES => http://msdn.microsoft.com/en-us/library/2x4625s3(v=vs.110).aspx

    Private Shared myName As String = "CONFIG"
    ''' <summary>
    ''' Runtime ACARS settings that are not part of the XML file: the relay URL template, advisory
    ''' text per data link and two message-template sets. initialize creates a new instance each
    ''' time it runs.
    ''' </summary>
    Public Class mACARS
        ''' <summary>
        ''' Query-string template whose brace tokens are not filled in here.
        ''' </summary>
        Public serverAdress As String = "http://www.acars-relay.example/acars/send_message.php?label={LABEL}&tail={TAILNUMBER}&flightid={FLIGHTID}&content={CONTENT}&mode={MODE}&block={BLOCK}&hex={HEX}&version={VERSION}"
        Public send2server As Boolean = True
        ''' <summary>
        ''' Text shown per data link while it is in progress, keyed like dataComList. The fields are
        ''' Nothing until Initialize runs, which the mACARS constructor does.
        ''' </summary>
        Public Structure _inactiveAdvisory
            Public VHF As String
            Public HF As String
            Public SAT As String
            Sub Initialize()
                VHF = "VHF IN PROG"
                HF = "HF IN PROG"
                SAT = "SATCOM IN PROG"
            End Sub
        End Structure
        Public inactiveAdvisory As _inactiveAdvisory
        Public ACARSMessages As _acarsMessages
        Public customACARSMessages As _acarsMessages
        ''' <summary>
        ''' Holds {code, template} string pairs. Each public entry point rebuilds the defaults
        ''' first, so a custom set is the default set with file contents laid over the codes whose
        ''' files could be read.
        ''' </summary>
        Public Structure _acarsMessages
            Public defaultMessages As ArrayList
            ''' <summary>
            ''' Replaces any previous list with a new one, which discards templates loaded earlier.
            ''' Index 0 of each pair is the code used in the file name and index 1 is the template
            ''' text.
            ''' </summary>
            Public Sub setDefaultMessages()

                defaultMessages = New ArrayList

                defaultMessages.Add({"QA", "OUTRP {DEP}/{ARR} {TAILNUMBER} OUT/{OUT} FOB/{FOB}"})
                defaultMessages.Add({"QB", "OFFRP {DEP}/{ARR} {TAILNUMBER} OFF/{OFF}"})
                defaultMessages.Add({"QC", "ONRP {DEP}/{ARR} {TAILNUMBER} ON/{ON}"})
                defaultMessages.Add({"QD", "INRP {DEP}/{ARR} {TAILNUMBER} IN/{IN} FOB/{FOB}"})

                ' These variants add an ETA field. Codes must stay unique, because lookups by code
                ' update or write every matching entry.
                defaultMessages.Add({"QE", "OUTRP {DEP}/{ARR} {TAILNUMBER} OUT/{OUT} FOB/{FOB} ETA/{ETA}"})
                defaultMessages.Add({"QF", "OFFRP {DEP}/{ARR} {TAILNUMBER} OFF/{OFF} ETA/{ETA}"})
                defaultMessages.Add({"QH", "OUTRP {DEP}/{ARR} {TAILNUMBER} OUT/{OUT}"})

            End Sub
            ''' <summary>
            ''' Resets the set to the built-in texts without touching any template file.
            ''' </summary>
            Public Sub setDefault()
                mySYS.log.addlog("Setting default ACARS messages... ", clsLog.Level.INFO, myName)
                setDefaultMessages()
            End Sub
            ''' <summary>
            ''' For each default code, creates the template file from the default if it is missing,
            ''' then replaces the in-memory text with the file contents. A failure on one code is
            ''' handled inside the helpers, and the loop goes on to the next code.
            ''' </summary>
            Public Sub setCustom()
                Try
                    mySYS.log.addlog("Setting custom ACARS messages...", clsLog.Level.INFO, myName)
                    setDefaultMessages()
                    For Each message() As String In defaultMessages
                        ' checkTemplateFile and loadTemplateFile catch their own failures, and
                        ' loadTemplate returns True unless an exception reaches it. So this debug
                        ' line does not prove the file text was applied.
                        If loadTemplate(message(0)) Then
                            mySYS.log.addlog("Custom " & message(0).ToUpper & " message set!", clsLog.Level.DEBUG, myName)
                        End If
                    Next
                Catch ex As Exception
                    handleException(ex, myName, "_acarsMessages->setCustom")
                End Try
            End Sub
            ''' <summary>
            ''' Overwrites every template file with its default text and leaves the in-memory list
            ''' at the defaults. It stops at the first file that cannot be written and returns
            ''' False; files written before that point stay reset.
            ''' </summary>
            Public Function resetCustom() As Boolean
                Try
                    mySYS.log.addlog("Resetting custom ACARS messages...", clsLog.Level.INFO, myName)
                    setDefaultMessages()
                    For Each message() As String In defaultMessages
                        If createTemplateFile(message(0)) Then
                            mySYS.log.addlog("Custom " & message(0).ToUpper & " message reset!", clsLog.Level.DEBUG, myName)
                        Else
                            Return False
                        End If
                    Next
                    Return True
                Catch ex As Exception
                    handleException(ex, myName, "_acarsMessages->resetCustom")
                    Return False
                End Try
            End Function
            ''' <summary>
            ''' Ensures the file exists and then loads it. The result of loadTemplateFile is not
            ''' checked, so a read failure still returns True.
            ''' </summary>
            Private Function loadTemplate(ByVal messageCode As String) As Boolean
                Try
                    mySYS.log.addlog("Loading " & messageCode & " template...", clsLog.Level.DEBUG, myName)
                    If checkTemplateFile(messageCode) Then
                        loadTemplateFile(messageCode)
                    End If
                    Return True
                Catch ex As Exception
                    handleException(ex, myName, "_acarsMessages->createTemplateFile")
                    Return False
                End Try
            End Function
            ''' <summary>
            ''' Returns True when the file exists or was just created from the default text. It
            ''' returns False only when creation failed.
            ''' </summary>
            Private Function checkTemplateFile(ByVal messageCode As String) As Boolean
                Try
                    mySYS.log.addlog("Checking for acars." & messageCode.ToLower & ".txt...", clsLog.Level.DEBUG, myName)
                    ' This path uses forward slashes while the create and load methods use
                    ' backslashes; Windows accepts both, so all three point to the same file.
                    ' Nothing here creates the templates folder, so a missing folder makes
                    ' createTemplateFile fail.
                    Dim templatefile As String = Application.StartupPath() & "/templates/acars." & messageCode & ".txt"
                    If Not IO.File.Exists(templatefile) Then
                        mySYS.log.addlog("acars." & messageCode.ToLower & ".txt not found!", clsLog.Level.DEBUG, myName)
                        If Not createTemplateFile(messageCode) Then
                            Return False
                        End If
                    End If
                    Return True
                Catch ex As Exception
                    handleException(ex, myName, "_acarsMessages->checkTemplateFile")
                    Return False
                End Try
            End Function
            ''' <summary>
            ''' Writes the default text for one code. The code keeps its case in the file name and
            ''' is lower-cased only in the log text.
            ''' </summary>
            Private Function createTemplateFile(ByVal messageCode As String) As Boolean
                Try
                    mySYS.log.addlog("Creating file acars." & messageCode.ToLower & ".txt ...", clsLog.Level.DEBUG, myName)
                    Dim templatefile As String = Application.StartupPath() & "\templates\acars." & messageCode & ".txt"
                    ' A StreamWriter given only a path creates or truncates the file, so an
                    ' existing custom template is replaced.
                    Using outfile As New System.IO.StreamWriter(templatefile)
                        For Each message() As String In defaultMessages
                            ' Under Option Compare Text this match ignores case. If two entries
                            ' shared a code, both texts would be written one after the other.
                            If message(0) = messageCode Then
                                outfile.Write(message(1))
                            End If
                        Next
                        outfile.Close()
                    End Using
                    Return True
                Catch ex As Exception
                    handleException(ex, myName, "_acarsMessages->createTemplateFile")
                    Return False
                End Try
            End Function
            ''' <summary>
            ''' Reads the whole file, including any trailing newline, and stores it as the template
            ''' text for the code.
            ''' </summary>
            Private Function loadTemplateFile(ByVal messageCode As String) As Boolean
                Try
                    mySYS.log.addlog("Loading template file acars." & messageCode.ToLower & ".txt ...", clsLog.Level.DEBUG, myName)
                    Dim templatefile As String = Application.StartupPath() & "\templates\acars." & messageCode & ".txt"
                    Using infile As New System.IO.StreamReader(templatefile)
                        Dim template As String = infile.ReadToEnd()
                        For Each message() As String In defaultMessages
                            If message(0) = messageCode Then
                                ' Each pair is a String array, which is a reference type, so
                                ' assigning here changes the entry held in defaultMessages even
                                ' inside For Each.
                                message(1) = template
                            End If
                        Next
                        infile.Close()
                    End Using
                    Return True
                Catch ex As Exception
                    handleException(ex, myName, "_acarsMessages->loadTemplateFile")
                    Return False
                End Try
            End Function

        End Structure

        ''' <summary>
        ''' Data-link names in the same order and spelling as the ACARS.DATACom choice list.
        ''' </summary>
        Public dataComList As String() = {"VHF", "HF", "SAT"}

#Disable Warning
        ''' <summary>
        ''' Only allocates the members. Both message sets keep defaultMessages as Nothing until
        ''' setDefault, setCustom or resetCustom is called on them. Exceptions are logged as fatal
        ''' and are not rethrown.
        ''' </summary>
        Sub New()
            Try
                inactiveAdvisory = New _inactiveAdvisory
                inactiveAdvisory.Initialize()
                ACARSMessages = New _acarsMessages
                customACARSMessages = New _acarsMessages
            Catch ex As Exception
                mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, myName)
            End Try
        End Sub
    End Class

#Enable Warning

    ''' <summary>
    ''' Builds version strings from the assembly that defines this structure, and date strings from
    ''' fileCreatedDate. A non-zero Revision number adds a date suffix.
    ''' </summary>
    Public Structure _AppVersion
        Public Function smallVersion() As String
            Dim _ret As String
            ' Three-part Major.Minor.Build, ignoring Revision.
            _ret = Me.GetType().Assembly.GetName().Version.Major & "." & Me.GetType().Assembly.GetName().Version.Minor & "." & Me.GetType().Assembly.GetName().Version.Build
            Return _ret
        End Function
        Public Function smallVersion2() As String
            Dim _ret As String


            ' With Revision 0 this equals smallVersion. Otherwise it appends "B" and smallDate: a
            ' two-digit day, an upper-case three-letter month and a four-digit year.
            _ret = Me.GetType().Assembly.GetName().Version.Major & "." & Me.GetType().Assembly.GetName().Version.Minor & "." & Me.GetType().Assembly.GetName().Version.Build & If(Me.GetType().Assembly.GetName().Version.Revision = 0, "", "B" & smallDate)

            Return _ret

        End Function
        Public Function longVersion() As String
            Dim _ret As String

            ' Same rule as smallVersion2, but the suffix is " Beta: " and longDate, which also
            ' gives the time.
            _ret = Me.GetType().Assembly.GetName().Version.Major & "." & Me.GetType().Assembly.GetName().Version.Minor & "." & Me.GetType().Assembly.GetName().Version.Build & If(Me.GetType().Assembly.GetName().Version.Revision = 0, "", " Beta: " & longDate)

            Return _ret

        End Function
        Function smallDate() As String
            ' "#00" pads to two digits, so day 7 becomes "07". MonthName with True gives the
            ' abbreviated month in the current culture, upper-cased here.
            Dim D As String = fileCreatedDate.Day.ToString("#00")
            Dim M As String = MonthName(fileCreatedDate.Month, True).ToString.ToUpper
            Dim Y As String = fileCreatedDate.Year.ToString("#0000")
            Return D & M & Y
        End Function
        Function longDate() As String
            Dim Y As String = fileCreatedDate.Year.ToString("#0000")
            Dim D As String = fileCreatedDate.Day.ToString("#00")
            Dim H As String = fileCreatedDate.Hour.ToString("#00")
            Dim MIN As String = fileCreatedDate.Minute.ToString("#00")

            ' Day, month abbreviation and year, then the 24-hour time as HH:MM after a dash.
            Return D & MonthName(fileCreatedDate.Month, True).ToString.ToUpper & Y & " - " & H & ":" & MIN


        End Function
        ''' <summary>
        ''' Fixed-width year, month and day digits, so comparing two of these strings character by
        ''' character orders them by date. loadConfig relies on this when it compares the file's
        ''' Version attribute.
        ''' </summary>
        Function dateVersion() As String
            Dim M As String = fileCreatedDate.Month.ToString("#00")
            Dim Y As String = fileCreatedDate.Year.ToString("#0000")
            Dim D As String = fileCreatedDate.Day.ToString("#00")
            Return Y & M & D
        End Function
    End Structure
    ''' <summary>
    ''' Instance field initialisers run before the constructor body, so this path is ready when New
    ''' and initialize use it. Nothing here creates the config folder, so saving fails and is logged
    ''' if the folder is missing.
    ''' </summary>
    Private configFile As String = Application.StartupPath.ToString & "\config\config.xml"
    ''' <summary>
    ''' Maps "Section.Name" to a boxed cItem. The value type is Object, so member access such as
    ''' CurrentValue on entries is late-bound. Insertion order decides how saveConfigFile groups and
    ''' orders the XML.
    ''' </summary>
    Public configurationElements As Dictionary(Of String, Object)
    Public ACARS As mACARS
    ''' <summary>
    ''' One typed setting. vType selects which of BoolValue, DoubleValue or StringValue holds the
    ''' value. rawValue keeps the last text passed to SetRawValue. A valueList that is not Nothing
    ''' limits the text the setters accept, and an empty array rejects every value.
    ''' </summary>
    Public Structure cItem

        Public name As String
        Public rawValue As String
        Public BoolValue As Boolean
        Public StringValue As String
        Public DoubleValue As Double
        ''' <summary>
        ''' Checked with String-array Contains, which matches exact case, so "true" is rejected
        ''' where the list holds "True".
        ''' </summary>
        Public Property valueList As String()
        Sub setValueList(ByVal values As ArrayList)
            _valueList = values.ToArray
        End Sub
        Public Property vType As VariantType

        Public Property isVisible As Boolean
        Public Property isEnabled As Boolean


        ''' <summary>
        ''' Stores the text and parses it according to vType. Unparsable Boolean or Double text
        ''' becomes False or 0 instead of failing. A Nothing value throws at ToString, which shows a
        ''' message box and returns False.
        ''' </summary>
        Public Function SetRawValue(ByVal value As String) As Boolean
            Try
                rawValue = value.ToString
                Select Case _vType
                    Case VariantType.Boolean
                        Try
                            ' "1" or "yes" give False here, as does any text Boolean.Parse
                            ' rejects.
                            BoolValue = Boolean.Parse(value)
                        Catch ex As FormatException
                            BoolValue = False
                        End Try
                    Case VariantType.Double
                        Try
                            ' Parses with the current culture: "8085" gives 8085 and "" gives 0.
                            DoubleValue = Double.Parse(value)
                        Catch ex As FormatException
                            DoubleValue = 0
                        End Try

                    Case VariantType.UserDefinedType
                        ' Keeps the first run of four hex digits. "0x66C9" yields "66C9" because
                        ' the x breaks the first attempt; "12" has no match and stores "0".
                        Dim x = System.Text.RegularExpressions.Regex.Match(value, "[\da-fA-F]{4}")
                        If x.Success Then
                            StringValue = x.Value
                        Else
                            StringValue = "0"
                        End If
                    Case Else
                        StringValue = value
                End Select
                ' Logs the parsed value, not the input, so a rejected number appears as 0.
                mySYS.log.addlog(String.Format("Setting {0}({1}) => {2}", name, vType.ToString, CurrentValue()), clsLog.Level.DEBUG, myName)
                Return True
            Catch ex As Exception
                mySYS.log.addlog("Unable to set config variable " & name & vbNewLine & ex.ToString, clsLog.Level.FATAL, myName)
                MsgBox(ex.ToString)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' UserDefinedType and String both fall through to StringValue.
        ''' </summary>
        Public Function CurrentValue() As Object
            Select Case _vType
                Case VariantType.Boolean
                    Return BoolValue
                Case VariantType.Double
                    Return DoubleValue
                Case Else
                    Return StringValue
            End Select
        End Function

        ''' <summary>
        ''' Sets only the type and the two flags. name, the value and valueList are filled by the
        ''' caller, as createConfig does with its With initialisers.
        ''' </summary>
        Public Sub New(ByVal type As VariantType, Optional ByVal enabled As Boolean = True, Optional ByVal visible As Boolean = True)
            _vType = type
            _isEnabled = enabled
            _isVisible = visible
        End Sub


    End Structure

#Disable Warning

    Private _configVersion As String
    ''' <summary>
    ''' Year-month-day stamp of the executable's last write. saveConfigFile writes it as the file's
    ''' Version attribute.
    ''' </summary>
    Public ReadOnly Property configVersion As String
        Get
            Return _configVersion
        End Get
    End Property

#Enable Warning
    ''' <summary>
    ''' createConfig must run before initialize. Its defaults are what saveConfigFile writes when no
    ''' file exists, and what keys missing from the file keep after loading.
    ''' </summary>
    Public Sub New()
        configurationElements = New Dictionary(Of String, Object)

        _configVersion = version.dateVersion


        createConfig()
        initialize()

    End Sub
    ''' <summary>
    ''' Logs environment details, recreates the ACARS helper and loads the file, writing one from
    ''' the dictionary first if it is absent. An exception shows a message and exits the application
    ''' once the user acknowledges it.
    ''' </summary>
    Sub initialize()

        Try

            Dim vers As String = String.Format("Version {0}", version.longVersion)
            Dim osversion As String = String.Format("OS Version: {0}", Environment.OSVersion.ToString)
            Dim osarchitecture As String = String.Format("OS Architecture: {0} bits", If(System.Environment.Is64BitOperatingSystem, "64", "32"))
            Dim netversion As String = String.Format(".NET Version: {0}", Environment.Version.ToString)

            mySYS.log.addlog("Loading ProsimUtils " & vers, clsLog.Level.INFO, "SYSTEM")

            mySYS.log.addlog(osversion, clsLog.Level.INFO, "SYSTEM")
            mySYS.log.addlog(osarchitecture, clsLog.Level.INFO, "SYSTEM")
            mySYS.log.addlog(netversion, clsLog.Level.INFO, "SYSTEM")


            ' The new instance replaces any earlier one, so message sets loaded into the previous
            ' instance are dropped.
            ACARS = New mACARS

            If IO.File.Exists(configFile) Then
                mySYS.log.addlog("Config file found!", clsLog.Level.INFO, myName)
                loadConfig()
            Else
                mySYS.log.addlog("Config file not found! Using defaults...", clsLog.Level.WARN, myName)
                ' If writing fails, loadConfig cannot read the file and logs the error. The
                ' defaults stay in memory, and setValueLists is not reached, so the source items
                ' keep no choice list.
                saveConfigFile()
                loadConfig()
                Exit Sub
            End If


        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, myName)
            Dim x = MsgBox("Problem loading config file!" + vbNewLine + ex.ToString, MsgBoxStyle.OkOnly & MsgBoxStyle.Critical)
            If x = MsgBoxResult.Ok Then
                Application.Exit()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Clears the dictionary and re-adds every setting with its default, type, choices and flags.
    ''' This order becomes the order of sections and elements in the saved XML, so keys of one
    ''' section must stay together.
    ''' </summary>
    Private Sub createConfig()
        Try

            mySYS.log.addlog("Creating Config Dictionary", clsLog.Level.VERB, myName)
            ' Clearing first lets resetConfig call this again without duplicate-key failures.
            configurationElements.Clear()

            ' Defaults are not checked against their own choice list; only later sets are.
            createConfig("General.LogLevel", VariantType.[String], "INFO", {"DEBUG", "VERB", "INFO", "WARNING", "ERROR", "FATAL"})
            createConfig("General.StartMinimized", VariantType.Boolean, False)
            createConfig("General.WarnWhenClose", VariantType.Boolean, False)
            createConfig("General.SaveWindowPosition", VariantType.Boolean, False)
            createConfig("General.WindowX", VariantType.[Double], 0)
            createConfig("General.WindowY", VariantType.[Double], 0)
            createConfig("General.IP", VariantType.[String], "127.0.0.1")
            ' The default is a string but is assigned to DoubleValue by implicit conversion,
            ' giving 8085.
            createConfig("General.WWWPort", VariantType.[Double], "8085")
            ' Nothing keeps the item free text. The last argument hides it from the web editor,
            ' but it is still saved and loaded.
            createConfig("General.APPPort", VariantType.[Double], "9393", Nothing, True, False)
            createConfig("General.HOPPIEEnabled", VariantType.[Boolean], False)
            createConfig("General.IVAOEnabled", VariantType.[Boolean], False)
            createConfig("General.VATSIMEnabled", VariantType.[Boolean], False)
            createConfig("General.TOPCATEnabled", VariantType.[Boolean], False)
            createConfig("General.PFPXEnabled", VariantType.[Boolean], False)
            createConfig("General.VAEnabled", VariantType.[Boolean], False)
            createConfig("General.CPDLCEnabled", VariantType.[Boolean], False)

            createConfig("ProSim737.IPAddress", VariantType.[String], "127.0.0.1")
            createConfig("ProSim737.Port", VariantType.[Double], "8080")
            createConfig("ProSim737.Folder", VariantType.[String], "C:\")
            createConfig("ProSim737.SyncDoors", VariantType.[Boolean], False)
            ' UserDefinedType marks a four-hex-digit value that SetRawValue pulls out with a
            ' regex.
            createConfig("ProSim737.CDUOffset", VariantType.UserDefinedType, "66c9")

            createConfig("ACARS.CompanyName", VariantType.[String], "")
            ' enabled False makes the web editor render the input disabled; SetElementValue can
            ' still change it.
            createConfig("ACARS.CompanyICAO", VariantType.[String], "", Nothing, False)
            createConfig("ACARS.CompanyIATA", VariantType.[String], "", Nothing, False)
            createConfig("ACARS.CompanyCallSign", VariantType.[String], "", Nothing, False)

            createConfig("ACARS.PrinterEnabled", VariantType.[Boolean], False)
            createConfig("ACARS.PrinterName", VariantType.[String], "")
            createConfig("ACARS.PrinterColumns", VariantType.[Double], 32)
            createConfig("ACARS.FontName", VariantType.[String], "Arial")
            createConfig("ACARS.FontSize", VariantType.[Double], 10)
            createConfig("ACARS.FontStyle", VariantType.[Double], 0)

            createConfig("ACARS.printerMarginLeft", VariantType.[Double], 0)
            createConfig("ACARS.printerMarginTop", VariantType.[Double], 0)

            createConfig("ACARS.VHFEnabled", VariantType.[Boolean], True)
            createConfig("ACARS.HFEnabled", VariantType.[Boolean], False)
            createConfig("ACARS.SATCOMEnabled", VariantType.[Boolean], False)
            createConfig("ACARS.DATACom", VariantType.[String], "VHF", {"VHF", "HF", "SAT"})

            createConfig("ACARS.ApplyCOMDelay", VariantType.[Boolean], False)
            createConfig("ACARS.COMDelay", VariantType.[Double], 10)
            createConfig("ACARS.SendToCustomServer", VariantType.[Boolean], False)
            createConfig("ACARS.CustomServerAddress", VariantType.[String], "")

            createConfig("ACARS.SendETA", VariantType.[Boolean], False)
            createConfig("ACARS.SendFuel", VariantType.[Boolean], False)
            createConfig("ACARS.SourceMETAR", VariantType.[String], "http://weather.noaa.gov/pub/data/observations/metar/stations/{STATION}.TXT")
            createConfig("ACARS.SourceTAF", VariantType.[String], "http://weather.noaa.gov/pub/data/forecasts/taf/stations/{STATION}.TXT")
            ' ACARS.SourceWeather, the Source items below, CPDLC.Source and WB.CGSource receive
            ' choice lists from setValueLists after each load. Until then they accept any text.
            createConfig("ACARS.SourceWeather", VariantType.[String], "ONLINE")
            createConfig("ACARS.WeatherProgramFolder", VariantType.[String], "C:/")
            createConfig("ACARS.SourceAOCINIT", VariantType.[String], "")
            createConfig("ACARS.SourceTODCLDC", VariantType.[String], "")
            createConfig("ACARS.SourceLOADSHEET", VariantType.[String], "")
            createConfig("ACARS.SourceATIS", VariantType.[String], "")
            createConfig("ACARS.SourceCLX", VariantType.[String], "")

            createConfig("CPDLC.Source", VariantType.[String], "HOPPIE")
            createConfig("CPDLC.HMI", VariantType.[String], "ROCKWELL/COLLINS", {"ROCKWELL/COLLINS", "HONEYWELL"})

            createConfig("HOPPIE.Address", VariantType.[String], "http://www.hoppie.nl/flightline/acars/connect.html")
            createConfig("HOPPIE.Logon", VariantType.[String], "")
            createConfig("HOPPIE.CompanyCode", VariantType.[String], "")
            ' The numeric choices become the strings "15", "30" and so on, so a value must be sent
            ' as "15", not "15.0".
            createConfig("HOPPIE.Poll", VariantType.[Double], 15, {15, 30, 45, 60, 90, 120})
            createConfig("HOPPIE.SendProgress", VariantType.[Boolean], False)
            createConfig("HOPPIE.MCDUApplication", VariantType.[Boolean], False)
            createConfig("HOPPIE.PosReqEnabled", VariantType.[Boolean], False)
            createConfig("HOPPIE.PosReqAutoResponder", VariantType.[Boolean], False)
            createConfig("HOPPIE.ADSCenabled", VariantType.[Boolean], False)
            createConfig("HOPPIE.Identification", VariantType.[String], "TAILNUMBER", {"TAILNUMBER", "FLIGHTID"})

            createConfig("IVAO.StatusAddress", VariantType.[String], "http://www.ivao.aero/whazzup/status.txt")
            createConfig("IVAO.VID", VariantType.[String], "")
            createConfig("IVAO.IVAPEnabled", VariantType.[Boolean], False)

            createConfig("IVAO.MTL", VariantType.[String], "BOE738WL")
            createConfig("IVAO.RMK", VariantType.[String], "")

            createConfig("VATSIM.StatusAddress", VariantType.[String], "http://status.vatsim.net/status.txt")
            createConfig("VATSIM.CID", VariantType.[String], "")
            createConfig("VATSIM.ClientEnabled", VariantType.[Boolean], False)
            createConfig("VATSIM.ClientName", VariantType.[String], "vPilot", {"vPilot", "SB", "FSINN"})
            createConfig("VATSIM.vPilotPlugin", VariantType.[Boolean], False)

            createConfig("TOPCAT.AircraftID", VariantType.Double, -1)
            createConfig("TOPCAT.WeightUnits", VariantType.String, "KG", {"KG", "LB"})

            createConfig("PFPX.DataFolder", VariantType.String, "C:\Users\Public\Documents\PFPX Data")
            createConfig("PFPX.TimeFrameBefore", VariantType.Double, -6, {-24, -12, -6, -4, -2, 0})
            createConfig("PFPX.TimeFrameAfter", VariantType.Double, 4, {0, 2, 4, 6, 8})

            createConfig("VA.PilotID", VariantType.String, "")
            createConfig("VA.GetMyServicePath", VariantType.String, "")
            createConfig("VA.GetFlightPath", VariantType.String, "")

            ' Three-part key: saveConfigFile writes section WB with the element General.Unit, and
            ' loadConfig rebuilds the key by joining them with a dot.
            createConfig("WB.General.Unit", VariantType.String, "KG", {"KG", "LB"})
            createConfig("WB.CGSource", VariantType.String, "FS")
            createConfig("WB.Weights.Adult", VariantType.Double, 85)
            createConfig("WB.Weights.Child", VariantType.Double, 40)
            createConfig("WB.Weights.Infant", VariantType.Double, 0)

            createConfig("Aircraft.CabinLayout.FirstClass", VariantType.Double, 2, Nothing, True, False)
            createConfig("Aircraft.CabinLayout.Economy", VariantType.Double, 22, Nothing, True, False)
            createConfig("GateMonitor.Mode", VariantType.String, "MANUAL", {"MANUAL", "AUTO"}, True, False)

            createConfig("Advanced.LogHTTPFileCalls", VariantType.Boolean, False)
            createConfig("Advanced.EnableVirtualPrinter", VariantType.Boolean, True)


        Catch ex As Exception
            MsgBox("Unable to create config elements: " & ex.Message, MsgBoxStyle.Critical)
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, myName)
            Application.Exit()
        End Try


    End Sub
    ''' <summary>
    ''' Adds one item, with the default in the field that matches the type. Boolean items get the
    ''' choice list True/False, stored as the strings "True" and "False", and any list passed for
    ''' them is ignored. A duplicate key makes Add throw, which is logged and leaves the first
    ''' definition in place.
    ''' </summary>
    Private Sub createConfig(ByVal element As String, ByVal type As VariantType, ByVal defaultvalue As Object, Optional ByVal valuelist As String() = Nothing, Optional ByVal enabled As Boolean = True, Optional ByVal visible As Boolean = True)

        Try

            Select Case type
                Case VariantType.Boolean
                    configurationElements.Add(element, New cItem(type, enabled, visible) With {.name = element, .BoolValue = defaultvalue, .valueList = {True, False}})
                Case VariantType.Double
                    ' Option Strict Off lets a String or Integer default convert to Double here. A
                    ' non-numeric string would throw, and the item would not be added.
                    configurationElements.Add(element, New cItem(type, enabled, visible) With {.name = element, .DoubleValue = defaultvalue, .valueList = valuelist})
                Case Else
                    ' String, UserDefinedType and any other type go to StringValue. rawValue stays
                    ' Nothing until a value is loaded or set.
                    configurationElements.Add(element, New cItem(type, enabled, visible) With {.name = element, .StringValue = defaultvalue, .valueList = valuelist})
            End Select

        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to create config element {0} : ", element) & ex.ToString, clsLog.Level.FATAL, myName)
        End Try


    End Sub
    ''' <summary>
    ''' Rebuilds the defaults, overwrites the file with them and reloads it, so the log level and
    ''' the choice lists are applied again.
    ''' </summary>
    Public Sub resetConfig()
        mySYS.log.addlog("Resetting Config file...", clsLog.Level.INFO, myName)
        Try
            createConfig()
            saveConfig()
            loadConfig()
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, myName)
        End Try
    End Sub

    ''' <summary>
    ''' Applies every Section/Element pair in the file through SetElementValueAndLog. Invalid,
    ''' out-of-list or unknown entries are only logged and leave the current value unchanged. Keys
    ''' absent from the file keep what the dictionary held. Any exception ends the load early,
    ''' including the call to setValueLists.
    ''' </summary>
    Private Sub loadConfig()

        mySYS.log.addlog("Loading Config file...", clsLog.Level.INFO, myName)

        Try

            Dim doc As New XmlDocument
            Dim rootNode As XmlNode
            Dim elementVersion As String


            doc.Load(configFile)
            rootNode = doc.DocumentElement

            'Check for version
            If IsNothing(rootNode.SelectSingleNode("/Config").Attributes("Version")) Then
                ' no version on root
                mySYS.log.addlog("Invalid Config format.", clsLog.Level.WARN, myName)
            Else
                elementVersion = rootNode.SelectSingleNode("/Config").Attributes("Version").Value

                ' Text comparison of two year-month-day stamps. A file stamped by an earlier build
                ' is only reported; its contents are read the same way.
                If elementVersion < _configVersion Then
                    mySYS.log.addlog("Older Config version: " & elementVersion, clsLog.Level.WARN, myName)
                Else
                    mySYS.log.addlog("Config version: " & elementVersion, clsLog.Level.INFO, myName)
                End If
            End If

            ' Get Categories

            For Each cat As XmlNode In rootNode.SelectSingleNode("/Config")
                ' Get Childs
                For Each setting As XmlNode In rootNode.SelectSingleNode("/Config/" + cat.Name)
                    ' The element name may contain dots itself: section WB with element
                    ' General.Unit gives WB.General.Unit.
                    Dim s As String = cat.Name + "." + setting.Name
                    mySYS.log.addlog(String.Format("Reading {0} => {1}", s, setting.InnerText), clsLog.Level.DEBUG, myName)
                    ' Line breaks are removed so that text split across lines in the file can
                    ' still match list entries and parse as a number.
                    SetElementValueAndLog(s, Regex.Replace(setting.InnerText, "[\n\r]", ""))
                    Select Case s
                        Case "General.LogLevel"
                            ' Passes the loaded level to the log as soon as it is read, rather
                            ' than after the whole file.
                            mySYS.log.setMinLevel(GetElementValue("General.LogLevel"))
                    End Select

                Next
            Next

            ' Must come after the loop, because the lists depend on the feature flags just loaded.
            setValueLists()

        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, myName)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the choice lists of the source-selection items from the current flags. Each item is
    ''' replaced by a new String item that keeps its current text. The replacement has no name or
    ''' rawValue and is enabled and visible. The current text is kept even if the new list lacks it;
    ''' only later sets are checked against the list.
    ''' </summary>
    Private Sub setValueLists()
        Try
            Dim availableWeatherSources As New ArrayList
            availableWeatherSources.Add("Online")
            availableWeatherSources.Add("ActiveSky")
            If GetElementValue("General.IVAOEnabled") Then availableWeatherSources.Add("IVAO")
            If GetElementValue("General.VATSIMEnabled") Then availableWeatherSources.Add("VATSIM")
            ' ToArray(GetType(String)) returns a String array, which valueList needs. Two entries
            ' are always present here, and up to two more depend on flags.
            Dim conf As cItem = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("ACARS.SourceWeather")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("ACARS.SourceWeather") = conf

            availableWeatherSources.Clear()
            If GetElementValue("General.VAEnabled") Then availableWeatherSources.Add("VA")
            If GetElementValue("General.PFPXEnabled") Then availableWeatherSources.Add("PFPX")
            If GetElementValue("General.IVAOEnabled") Then availableWeatherSources.Add("IVAO")
            If GetElementValue("General.VATSIMEnabled") Then availableWeatherSources.Add("VATSIM")
            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("ACARS.SourceAOCINIT")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("ACARS.SourceAOCINIT") = conf

            availableWeatherSources.Clear()
            If GetElementValue("General.HOPPIEEnabled") Then availableWeatherSources.Add("HOPPIE")
            If GetElementValue("General.PFPXEnabled") Then availableWeatherSources.Add("PFPX")
            ' With neither flag set, the list is an empty array rather than Nothing, so every
            ' later set of this item is rejected until a flag is enabled and the settings are
            ' reloaded.
            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("ACARS.SourceLOADSHEET")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("ACARS.SourceLOADSHEET") = conf

            availableWeatherSources.Clear()
            If GetElementValue("General.HOPPIEEnabled") Then availableWeatherSources.Add("HOPPIE")
            If GetElementValue("General.TOPCATEnabled") Then availableWeatherSources.Add("TOPCAT")
            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("ACARS.SourceTODCLDC")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("ACARS.SourceTODCLDC") = conf


            availableWeatherSources.Clear()

            availableWeatherSources.Add("WEATHER")
            If GetElementValue("General.VATSIMEnabled") Then availableWeatherSources.Add("VATSIM")
            If GetElementValue("General.IVAOEnabled") Then availableWeatherSources.Add("IVAO")
            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("ACARS.SourceATIS")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("ACARS.SourceATIS") = conf


            availableWeatherSources.Clear()
            availableWeatherSources.Add("SELF")
            If GetElementValue("General.HOPPIEEnabled") Then availableWeatherSources.Add("HOPPIE")
            If GetElementValue("General.VATSIMEnabled") Then availableWeatherSources.Add("VATSIM")
            If GetElementValue("General.IVAOEnabled") Then availableWeatherSources.Add("IVAO")
            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("ACARS.SourceCLX")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("ACARS.SourceCLX") = conf

            ' These choices depend on two client flags from other sections as well as a General
            ' flag.
            availableWeatherSources.Clear()
            If GetElementValue("General.HOPPIEEnabled") Then availableWeatherSources.Add("HOPPIE")
            If GetElementValue("IVAO.IVAPEnabled") Then availableWeatherSources.Add("IVAO")
            If GetElementValue("VATSIM.ClientEnabled") Then availableWeatherSources.Add("VATSIM")

            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("CPDLC.Source")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("CPDLC.Source") = conf

            availableWeatherSources.Clear()
            availableWeatherSources.Add("FS")
            If GetElementValue("General.TOPCATEnabled") Then availableWeatherSources.Add("TOPCAT")
            conf = New cItem(VariantType.String) With {.StringValue = CStr(GetElementValue("WB.CGSource")), .valueList = availableWeatherSources.ToArray(GetType(String))}
            configurationElements("WB.CGSource") = conf

        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, myName)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the item's typed value as Object. An unknown key logs an error and returns False,
    ''' which an If treats as off and a string conversion turns into "False".
    ''' </summary>
    Friend Function GetElementValue(ByVal element As String) As Object

        Try
            If configurationElements.ContainsKey(element) Then
                Return configurationElements(element).CurrentValue

            Else
                mySYS.log.addlog(String.Format("Config element ({0}) does not exist", element), clsLog.Level.[ERROR], myName)
                Return False
            End If
        Catch ex As Exception

            mySYS.log.addlog(String.Format("Invalid config value: Element=> {0} | type => {1} | value => {2}", element, configurationElements(element).vType, configurationElements(element).rawValue), clsLog.Level.FATAL, myName)

            Return False

        End Try
    End Function

    'the names the callers read GetElementValue by; hx with a value sets it through SetElementValue
    Friend Function hx(ByVal element As String, Optional ByVal value As String = Nothing) As Object
        ' Nothing means read. Any other value, even an empty string, is a write and returns only
        ' the success flag.
        If IsNothing(value) Then Return GetElementValue(element)
        Return SetElementValue(element, value).success
    End Function
    ''' <summary>
    ''' Default property, so config("Key") reads a value; there is no setter.
    ''' </summary>
    Default Friend ReadOnly Property item(ByVal element As String) As Object
        Get
            Return GetElementValue(element)
        End Get
    End Property
    ''' <summary>
    ''' Like the three functions after it, adds no behaviour beyond GetElementValue.
    ''' </summary>
    Friend Function Items(ByVal element As String) As Object
        Return GetElementValue(element)
    End Function
    Friend Function data(ByVal element As String) As Object
        Return GetElementValue(element)
    End Function
    Friend Function valueOf(ByVal element As String) As Object
        Return GetElementValue(element)
    End Function
    Friend Function getKey(ByVal element As String) As Object
        Return GetElementValue(element)
    End Function
    Friend Function settings(ByVal element As String) As Object
        Return GetElementValue(element)
    End Function

    ''' <summary>
    ''' Validates a value and then applies it, returning a result whose id is 10000 when applied,
    ''' 10001 for an unknown key, 10002 when the value is not in the choice list, 10008 when
    ''' SetRawValue fails and 10009 on an unexpected exception. The web update command sends the id
    ''' back as its error code.
    ''' </summary>
    Friend Function SetElementValue(ByVal element As String, ByVal value As String) As setConfigItemResult

        Dim c As cItem
        Dim result As New setConfigItemResult

        Try

            If configurationElements.ContainsKey(element) Then
                c = CType(configurationElements(element), cItem)
                ' The list check is exact and case-sensitive. Items without a list accept any
                ' text, which SetRawValue may then coerce, so a bad number becomes 0.
                If Not IsNothing(c.valueList) AndAlso Not c.valueList.Contains(value) Then
                    result.message = String.Format("Invalid value ({0}) for element ({1}): [{2}]", value, element, String.Join("|", c.valueList))
                    result.id = 10002
                    mySYS.log.addlog(result.message, clsLog.Level.WARN, myName)
                    Return result
                Else
                    ' Applied through the dictionary entry; c is only read to inspect valueList.
                    If configurationElements(element).SetRawValue(value) Then
                        result.message = String.Format("Config element {0} set with value {1}", element, value)
                        result.success = True
                        result.id = 10000
                        mySYS.log.addlog(result.message, clsLog.Level.DEBUG, myName)
                        Return result
                    Else
                        result.message = String.Format("Unable to set config element {0} with value {1}", element, value)
                        result.id = 10008
                        mySYS.log.addlog(result.message, clsLog.Level.[ERROR], myName)
                        Return result
                    End If
                End If


            Else
                result.message = String.Format("Config element ({0}) does not exist", element)
                result.id = 10001
                mySYS.log.addlog(result.message, clsLog.Level.WARN, myName)
                Return result
            End If
        Catch ex As Exception
            result.message = String.Format("Unknown error: Element=> {0} | type => {1} | value => {2}", element, configurationElements(element).vType.ToString, configurationElements(element).rawValue)
            result.id = 10009
            mySYS.log.addlog(result.message & vbNewLine & ex.ToString, clsLog.Level.FATAL, myName)
            Return result
        End Try


    End Function
    ''' <summary>
    ''' Outcome of SetElementValue. success is True only with id 10000.
    ''' </summary>
    Structure setConfigItemResult
        Public success As Boolean
        Public message As String
        Public id As Integer
    End Structure
    ''' <summary>
    ''' Same checks as SetElementValue, but returns only the logged message, without a flag or id.
    ''' Callers such as loadConfig and the form can tell success from rejection only by the text.
    ''' </summary>
    Friend Function SetElementValueAndLog(ByVal element As String, ByVal value As String) As String
        Dim returnValue As String = ""

        Dim c As cItem

        Try
            If configurationElements.ContainsKey(element) Then
                c = CType(configurationElements(element), cItem)
                If Not IsNothing(c.valueList) Then
                    If Not c.valueList.Contains(value) Then
                        returnValue = String.Format("Invalid value ({0}) for element ({1}): [{2}]", value, element, String.Join("|", c.valueList))
                        mySYS.log.addlog(returnValue, clsLog.Level.WARN, myName)
                        Return returnValue
                    End If
                End If


                If configurationElements(element).SetRawValue(value) Then
                    returnValue = String.Format("Config element {0} set with value {1}", element, value)
                    mySYS.log.addlog(returnValue, clsLog.Level.DEBUG, myName)

                    Return returnValue
                Else
                    returnValue = String.Format("Unable to set config element {0} with value {1}", element, value)
                    mySYS.log.addlog(returnValue, clsLog.Level.[ERROR], myName)

                    Return returnValue
                End If


            Else
                returnValue = String.Format("Config element ({0}) does not exist", element)
                mySYS.log.addlog(returnValue, clsLog.Level.WARN, myName)
                Return returnValue
            End If
        Catch ex As Exception
            returnValue = String.Format("Invalid config value: Element=> {0} | type => {1} | value => {2}", element, configurationElements(element).vType.ToString, configurationElements(element).rawValue)
            mySYS.log.addlog(returnValue & vbNewLine & ex.ToString, clsLog.Level.FATAL, myName)
            Return returnValue
        End Try


    End Function
    ''' <summary>
    ''' Changes made through the setters or the form reach the file only through this call.
    ''' </summary>
    Public Sub saveConfig()

        saveConfigFile()

    End Sub
    ''' <summary>
    ''' Reapplies the file over the dictionary. Unsaved in-memory changes are overwritten for every
    ''' key the file holds with a valid value.
    ''' </summary>
    Public Sub reloadConfig()
        mySYS.log.addlog("Reloading config... ", clsLog.Level.INFO, myName)
        loadConfig()
    End Sub
    ''' <summary>
    ''' Builds a new document from the dictionary: a root Config element with a Version attribute,
    ''' one child per section and one grandchild per setting. A section starts whenever the prefix
    ''' differs from the previous key, so keys of one section must be consecutive or the section is
    ''' written twice.
    ''' </summary>
    Private Sub saveConfigFile()

        Try
            mySYS.log.addlog("Saving Config file...", clsLog.Level.INFO, myName)

            Dim doc As New XmlDocument
            Dim root As XmlElement
            Dim element As XmlElement = Nothing
            Dim newSection As XmlElement = Nothing
            Dim lastsection As String = ""
            Dim section As String = ""
            Dim isNewSection = False

            root = doc.CreateElement("Config")
            root.SetAttribute("Version", _configVersion)

            For Each item As KeyValuePair(Of String, Object) In configurationElements
                ' Text before the first dot, so "ACARS.FontSize" gives the section ACARS.
                section = item.Key.Split(".")(0)

                If lastsection = section Then
                    isNewSection = False
                Else
                    isNewSection = True
                End If

                If isNewSection Then
                    newSection = doc.CreateElement(section)
                End If

                ' A split limit of 2 keeps any later dots in the element name.
                element = doc.CreateElement(item.Key.Split(New Char() {"."c}, 2)(1))

                ' CurrentValue is turned into text here, such as "True" or "32". An empty result
                ' leaves the element empty, and it loads back as the empty string.
                If Regex.Replace(item.Value.CurrentValue, "[\n\r]", "") <> "" Then
                    element.InnerText = Regex.Replace(item.Value.CurrentValue, "[\n\r]", "")
                End If

                ' Elements are appended in dictionary order, before a new section is attached to
                ' the root.
                newSection.AppendChild(element)

                If isNewSection Then
                    newSection = root.AppendChild(newSection)
                End If

                lastsection = section
            Next
            doc.AppendChild(root)
            ' Save replaces the whole file, so elements added by hand that are not in the
            ' dictionary are lost.
            doc.Save(configFile)

        Catch ex As Exception
            mySYS.log.addlog("saveConfigFile: " & ex.ToString, clsLog.Level.FATAL, myName)
        End Try

    End Sub
    ''' <summary>
    ''' Copies the form's tagged controls into the dictionary without saving. A key is the tab
    ''' page's Tag, a dot and the control's Tag: page ACARS with control FontSize gives
    ''' ACARS.FontSize. Pages whose Tag is empty or Nothing are skipped.
    ''' </summary>
    Sub updateConfigurationDictionary(ByVal frm As frmConfig)

        For Each pg As TabPage In frm.GetMainTabControl().TabPages

            If pg.Tag <> "" Then
                Dim p As New clsListOfTaggedControls(pg)
                Dim listOfCtrls As List(Of Control) = p.getList
                For Each cntlr As Control In listOfCtrls
                    If TypeOf cntlr Is TextBox Then
                        SetElementValueAndLog(pg.Tag & "." & cntlr.Tag, CType(cntlr, TextBox).Text)
                    End If
                    If TypeOf cntlr Is CheckBox Then
                        ' Checked converts to "True" or "False", matching the Boolean choice list.
                        SetElementValueAndLog(pg.Tag & "." & cntlr.Tag, CType(cntlr, CheckBox).Checked)
                    End If
                    If TypeOf cntlr Is ComboBox Then
                        SetElementValueAndLog(pg.Tag & "." & cntlr.Tag, CType(cntlr, ComboBox).Text)
                    End If
                    If TypeOf cntlr Is NumericUpDown Then
                        SetElementValueAndLog(pg.Tag & "." & cntlr.Tag, CType(cntlr, NumericUpDown).Text)
                    End If
                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Edits only WindowX and WindowY in the existing file. The dictionary keeps its old values
    ''' until the next load, and a later saveConfig writes those old values back.
    ''' </summary>
    Public Sub saveWindowPos(ByVal windowPos As Point)

        Try
            Dim configFile As String = Me.configFile
            Dim doc As New XmlDocument
            Dim rootNode As XmlElement
            doc.Load(configFile)

            rootNode = doc.DocumentElement
            ' A missing file or node throws, and the error is only logged.
            rootNode.SelectSingleNode("/Config/General/WindowX").InnerText = windowPos.X
            rootNode.SelectSingleNode("/Config/General/WindowY").InnerText = windowPos.Y
            doc.Save(configFile)
        Catch ex As Exception
            mySYS.log.addlog("Unable to save window position: " & ex.ToString, clsLog.Level.FATAL, myName)
        End Try

    End Sub
    ''' <summary>
    ''' Serves the config endpoint. With no query it returns a dump of every key and value;
    ''' otherwise the command parameter selects an action. A missing or unknown command gets an XML
    ''' error, and an exception gets an empty body.
    ''' </summary>
    Public Function ProcessHTTPRequest(ByVal request As Uri) As clsWebServer.httpResponse

        Dim H As New clsWebServer.httpResponse
        H.ContentType = ""

        Try
            ' The dump is HTML-encoded inside pre, and ContentType is left empty.
            If request.Query = "" Then
                H.ResponseString = "<pre>"
                For Each i As KeyValuePair(Of String, Object) In mySYS.config.configurationElements
                    H.ResponseString += String.Format("{0} => {1}", HttpUtility.HtmlEncode(i.Key), HttpUtility.HtmlEncode(Convert.ToString(i.Value.CurrentValue()))) & vbNewLine
                Next
                Return H
            Else
                ' Checks if exists a query command
                If Not validKey("command", request) Then
                    H.ResponseString = XmlResponder.fromError(9001, request.ToString, "", "")
                    H.ContentType = "text/xml"
                    Return H
                End If

                ' Lower-cased here, and Select Case compares under Option Compare Text, so the
                ' mixed-case label "weatherSource" still matches.
                Dim command As String = System.Web.HttpUtility.ParseQueryString(request.Query).Get("command").ToLower
                Select Case command
                    Case "weatherSource"
                        Dim oldsource As String = ""
                        Dim newsource As String = ""

                        oldsource = mySYS.WeatherService.weatherSource

                        ' The returned dictionary holds "result", "errorMessage" and one entry per
                        ' required name, as read below.
                        Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"newsource"}, False, True)

                        If CBool(result("result")) Then
                            newsource = result("newsource").ToLower
                            If mySYS.WeatherService.validSources.Contains(newsource) Then
                                ' Changes only the weather service's current source;
                                ' ACARS.SourceWeather in the settings is left as it was.
                                mySYS.WeatherService.weatherSource = newsource

                                Select Case newsource
                                    Case "activesky"
                                        mySYS.WeatherService.loadActiveSky()

                                End Select
                                mySYS.log.addlog(String.Format("Changing weather source from {0} to {1}", oldsource, newsource), clsLog.Level.INFO, myName)
                            Else
                                mySYS.log.addlog(String.Format("Invalid new source: {0}", newsource), clsLog.Level.WARN, myName)
                            End If
                            ' Replies with the source in effect afterwards, so an unknown name
                            ' returns the unchanged source.
                            H.ResponseString = mySYS.WeatherService.weatherSource.ToUpper
                        Else
                            H.ResponseString = result("errorMessage")
                        End If

                    Case "initfplsource"
                        Dim oldsource As String = ""
                        Dim newsource As String = ""

                        oldsource = mySYS.config.GetElementValue("ACARS.SourceAOCINIT")

                        Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"newsource"}, False, True)

                        If CBool(result("result")) Then
                            newsource = result("newsource").ToUpper
                            ' Upper-cased before the choice-list check. If the value is rejected,
                            ' the log line below still reports a change, but the reply shows the
                            ' value actually held.
                            mySYS.config.SetElementValueAndLog("ACARS.SourceAOCINIT", newsource)
                            mySYS.log.addlog(String.Format("Changing init/fpl source from {0} to {1}", oldsource, newsource), clsLog.Level.INFO, myName)
                            H.ResponseString = mySYS.config.GetElementValue("ACARS.SourceAOCINIT").ToUpper
                        Else
                            H.ResponseString = result("errorMessage")
                        End If

                    Case "atissource"
                        Dim oldsource As String = ""
                        Dim newsource As String = ""

                        oldsource = mySYS.config.GetElementValue("ACARS.SourceATIS")

                        Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"newsource"}, False, True)

                        If CBool(result("result")) Then
                            newsource = result("newsource").ToUpper
                            mySYS.config.SetElementValueAndLog("ACARS.SourceATIS", newsource)
                            mySYS.log.addlog(String.Format("Changing ATIS source from {0} to {1}", oldsource, newsource), clsLog.Level.INFO, myName)
                            H.ResponseString = mySYS.config.GetElementValue("ACARS.SourceATIS").ToUpper
                        Else
                            H.ResponseString = result("errorMessage")
                        End If
                    Case "update"
                        Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, {"element", "value"}, False, True)
                        If CBool(result("result")) Then
                            ' The only command that reports a result id. The change is not saved
                            ' to the file.
                            Dim rr As setConfigItemResult = SetElementValue(result("element"), result("value"))
                            If rr.success Then
                                H.ResponseString = XmlResponder.success(request.ToString, rr.message)
                            Else
                                H.ResponseString = XmlResponder.fromError(rr.id, request.ToString, "", rr.message)
                            End If
                        Else
                            H.ResponseString = XmlResponder.fromError(9004, request.ToString, "", result("errorMessage"))
                        End If
                        H.ContentType = "text/xml"
                    Case "edit"
                        ' Returned as HTML with ContentType left empty.
                        H.ResponseString = buildConfigEditor()
                    Case Else
                        H.ResponseString = XmlResponder.fromError(9002, request.ToString, "", "")
                        H.ContentType = "text/xml"
                        mySYS.log.addlog("Invalid Config Commmand: " & command, clsLog.Level.WARN, myName)
                End Select
            End If
            Return H

        Catch ex As Exception
            Dim errormessage = "Unable to send command to CONFIG."
            handleException(ex, myName, "processHTTRequest: " & errormessage)
            H.ResponseString = ""
            Return H
        End Try

    End Function

    ''' <summary>
    ''' Renders an HTML page with one row per visible item. Free-text items get a text input and
    ''' items with a choice list get a select. Items whose isEnabled is False are marked disabled.
    ''' Keys and values are HTML-encoded.
    ''' </summary>
    Function buildConfigEditor() As String
        Dim str As New StringBuilder
        With str
            .AppendLine("<html>")
            .AppendLine("<head>")
            .AppendLine(String.Format("<title>{0} - Config Editor</title>", Global.Acars.ApplicationLoader._appName))
            .AppendLine(clsHTMLHelper.linkCSS("/css/prosimutils.css"))
            .AppendLine(clsHTMLHelper.linkCSS("/css/config.css"))
            .AppendLine(clsHTMLHelper.linkCSS("/css/jquery-ui.css"))
            .AppendLine(clsHTMLHelper.linkJS("/js/jquery-1.10.2.js"))
            .AppendLine(clsHTMLHelper.linkJS("/js/jquery-ui.js"))
            .AppendLine(clsHTMLHelper.linkJS("/js/config.js"))

            .AppendLine("</head>")
            .AppendLine("<body>")
            .AppendLine("<form>")
            .AppendLine("<div class=""frmSearch""><input type=""text"" id=""search-box"" placeholder=""Country Name"" /><div id=""suggesstion-box""></div></div>")
            .AppendLine("<table>")
            Dim cfgItem As cItem = Nothing
            For Each confEl As KeyValuePair(Of String, Object) In configurationElements
                cfgItem = CType(confEl.Value, cItem)
                ' Items replaced by setValueLists are always visible and enabled, whatever
                ' createConfig set for them.
                If Not cfgItem.isVisible Then Continue For
                If IsNothing(cfgItem.valueList) Then

                    .AppendLine(String.Format("<tr><td class=""configkey""><label for=""{0}"">{0}</label></td><td class=""configvalue""><input type=""text"" name={0} value=""{1}"" {2}/></td></tr>", HttpUtility.HtmlEncode(confEl.Key), HttpUtility.HtmlEncode(Convert.ToString(cfgItem.CurrentValue())), If(cfgItem.isEnabled, "", "disabled")))
                Else
                    .AppendLine(String.Format("<tr><td class=""configkey""><label for=""{0}"">{0}</label></td><td class=""configvalue""><select name=""{0}"" {1}>", HttpUtility.HtmlEncode(confEl.Key), If(cfgItem.isEnabled, "", "disabled")))
                    For Each vl As String In cfgItem.valueList
                        ' Late-bound comparison of the typed value with the option text, so a
                        ' Double 15 matches "15" and a Boolean True matches "True".
                        If cfgItem.CurrentValue() = vl Then
                            .AppendLine(String.Format("<option value=""{0}"" selected=""selected"">{0}</option>", HttpUtility.HtmlEncode(vl)))
                        Else
                            .AppendLine(String.Format("<option value=""{0}"">{0}</option>", HttpUtility.HtmlEncode(vl)))
                        End If
                    Next
                    .AppendLine("</select></td></tr>")
                End If
            Next
            .AppendLine("</table>")
            .AppendLine("</form>")
            .AppendLine("</body>")
            .AppendLine("</html>")
        End With


        Return str.ToString
    End Function

    ''' <summary>
    ''' Although declared last, it is initialised with the other fields before the constructor body
    ''' calls dateVersion and longVersion.
    ''' </summary>
    Public version As _AppVersion = New _AppVersion
    ''' <summary>
    ''' Shared and set once, when the class is first used. It holds the executable's last-write
    ''' time, which every date string and configVersion come from.
    ''' </summary>
    Public Shared fileCreatedDate As DateTime = IO.File.GetLastWriteTime(System.Windows.Forms.Application.ExecutablePath)


End Class
End Namespace
