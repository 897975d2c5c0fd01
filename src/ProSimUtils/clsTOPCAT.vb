' Wraps an external performance-calculation executable. Setup finds the program through the
' Windows registry, checks its file version, loads the shared database and the configured
' aircraft, and then answers HTTP query commands by running the executable with command-line
' arguments and reading its standard output. Each exchange goes through connect, and its output
' must begin with OK; callers then drop a fixed number of leading and trailing lines before
' parsing tab- or semicolon-separated records. The constructor's steps must run in order because
' each step reads what the one before stored in Info or myAircraft, and runway queries share the
' runwaylist field. Option Compare Text makes every = comparison and every Select Case on strings
' in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Threading
Imports Microsoft
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web
Imports ProSimSDK
Imports System.Text.RegularExpressions
Imports System.ComponentModel.Design
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Web.HttpUtility
Imports Acars

Namespace ProSimUtils
''' <summary>
''' Holds the state of one connection to the tool. Info records the outcome of setup for display,
''' myAircraft holds the loaded aircraft, and runwaylist holds the runways from the most recent
''' airport query.
''' </summary>
Public Class clsTOPCAT

    ''' <summary>
    ''' Source name attached to every log entry and handled exception raised by this class.
    ''' </summary>
    Private Shared _classname As String = "TOPCAT"
    Public database As clsTOPCATDatabase
    Public Info As New _INFO
    ''' <summary>
    ''' Read from configuration when the instance is created, before the constructor body runs. A
    ''' value below zero makes the constructor skip aircraft loading and report a warning instead.
    ''' </summary>
    Private _aircraftSelected As Integer = mySYS.config.item("TOPCAT.AircraftID")
    Public myAircraft As aircraft
    ''' <summary>
    ''' Filled by GetRunwayList and read by GetRunways, getIntersections and GetRunwayID. It stays
    ''' Nothing until the first runway query and is replaced at the start of each query.
    ''' </summary>
    Public runwaylist As List(Of clsRunway)

    ''' <summary>
    ''' When set, calls to connect that ask for a delay also sleep for the radio delay after the
    ''' process finishes.
    ''' </summary>
    Private _applyDelay As Boolean = mySYS.config.item("ACARS.ApplyCOMDelay")

    Public TOPCATApplication As New clsTOPCATAPP

    ''' <summary>
    ''' Runs setup as a chain of checks. Each failure writes a message and a status into Info and
    ''' skips the later steps, and only a fully loaded aircraft sets status OK. Status starts as
    ''' FAIL, so any path that does not overwrite it reports failure.
    ''' </summary>
    Public Sub New()

        Info.status = mdlUtils.STATUS.FAIL
        ' Minimum accepted version. checkVersion compares only its first three components, so the
        ' fourth part never affects the result.
        Info.reqVersion = "2.7.3.0"
        Info.message = ""
        Info.curVersion = ""
        Info.aircraft = ""
        Info.DBCreated = ""
        Info.DBVersion = ""


        '--> TEST CONFIGURATION
        If CBool(mySYS.config.item("General.TOPCATEnabled")) Then
            mySYS.log.addlog("Loading TOPCAT module...", clsLog.Level.INFO, _classname)
            ' 1) GET PATH
            If GetPath() Then
                ' 2) GET TOPCAT EXECUTABLE
                If System.IO.File.Exists(Info.path) Then
                    mySYS.log.addlog("TOPCAT.EXE found at " & Info.path, clsLog.Level.INFO, _classname)
                    ' 3) GET VERSION
                    Dim version As String = GetTOPCATFileVersion(Info.path)
                    Info.curVersion = version
                    ' 4) CHECK VERSION
                    Info.checkVersion()
                    If Info.validVersion Then
                        mySYS.log.addlog("TOPCAT version: " & version, clsLog.Level.INFO, _classname)
                        '5) LOAD DATABASE FILE
                        Dim dbfile As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "/TOPCAT/Database.tdb"
                        If System.IO.File.Exists(dbfile) Then
                            mySYS.log.addlog("TOPCAT Database found!", clsLog.Level.INFO, _classname)
                            database = New clsTOPCATDatabase(dbfile)
                            ' These two values are shown by lblStatus when they are not empty.
                            Info.DBVersion = database.general.Version
                            Info.DBCreated = database.general.Created
                        Else
                            mySYS.log.addlog("TOPCAT Database NOT found!", clsLog.Level.WARN, _classname)
                        End If

                        '6) LOAD AIRCRAFT DATA
                        If _aircraftSelected > -1 Then
                            mySYS.log.addlog("Loading aircraft...", clsLog.Level.VERB, _classname)
                            ' Returns the matching aircraft line or one of several error texts. An
                            ' error text has no numeric first field, so myAircraft.load fails on
                            ' it and control takes the CANNOT LOAD AIRCRAFT branch.
                            Dim acftstr As String = GetAircraft(_aircraftSelected)
                            mySYS.log.addlog("TOPCAT Aircraft selected: " & acftstr, clsLog.Level.VERB, _classname)
                            ' myAircraft is a structure field, so load fills this field in place.
                            ' It must run before LoadAircraftData and loadAircraftDefinition,
                            ' because it sets ID and registration and creates the station
                            ' dictionaries they use.
                            If myAircraft.load(acftstr) Then
                                LoadAircraftData(myAircraft.ID)
                                ' Field 1 of the tab-separated aircraft line is the same value
                                ' that load stores as registration.
                                Info.aircraft = acftstr.Split(vbTab)(1)
                                Info.status = mdlUtils.STATUS.OK
                                '7) LOAD AIRCRAFT DEFINITION FILE
                                loadAircraftDefinition(myAircraft.registration)
                            Else
                                ' ERROR LOADING AIRCRAFT DATA
                                mySYS.log.addlog("Error loading aircraft data!", clsLog.Level.ERROR, _classname)
                                Info.message = "CANNOT LOAD AIRCRAFT"
                                Info.status = mdlUtils.STATUS.FAIL
                            End If
                        Else
                            mySYS.log.addlog("Incorrect AircraftType selected: " & _aircraftSelected, clsLog.Level.ERROR, _classname)
                            ' Stores the rejected numeric ID as text, so lblStatus shows which
                            ' value was refused.
                            Info.aircraft = _aircraftSelected
                            Info.message = "INCORRECT AIRCRAFT"
                            Info.status = mdlUtils.STATUS.WARN
                        End If
                    Else
                        ' 5b) ERROR VERSION
                        mySYS.log.addlog("Incorrect TOPCAT version " & version & " detected.", clsLog.Level.ERROR, _classname)
                        Info.message = "INCORRECT VERSION" & vbNewLine & "Detected: " & version & vbNewLine & "Correct: " & Info.reqVersion
                        Info.status = mdlUtils.STATUS.WARN
                    End If
                Else
                    ' 3a) ERROR EXECUTABLE
                    Info.status = mdlUtils.STATUS.FAIL
                    Info.message = "TOPCAT.EXE NOT FOUND"
                End If
            Else
                ' 2a) ERROR PATH
                Info.status = mdlUtils.STATUS.FAIL
                Info.message = "TOPCAT NOT INSTALLED"
            End If
        Else
            Finalize()
        End If

    End Sub

    ''' <summary>
    ''' Status snapshot filled by the constructor and GetPath. Because it is a structure, calls made
    ''' through the Info field change that field, while a copy taken elsewhere would not see later
    ''' updates.
    ''' </summary>
    Public Structure _INFO

        Public reqVersion As String
        Public curVersion As String
        Public validVersion As Boolean
        Public status As Integer
        Public path As String
        Public aircraft As String
        Public DBVersion As String
        Public DBCreated As String
        Public message As String
        ''' <summary>
        ''' Builds the multi-line status text. The version line is always included, the aircraft and
        ''' database lines only when they are filled, and the message comes last with no new line
        ''' after it. Example: a version plus an aircraft, with both database fields empty, gives
        ''' two lines followed by the message.
        ''' </summary>
        Public Function lblStatus() As String
            Dim outstr As String = ""


            outstr &= "Version: " & curVersion & vbNewLine

            If Not Me.aircraft = "" Then outstr &= "Aircraft: " & Me.aircraft & vbNewLine
            If DBVersion <> "" Then outstr &= "Database: " & DBVersion & vbNewLine
            If DBCreated <> "" Then outstr &= "Created: " & DBCreated & vbNewLine
            outstr &= message
            Return outstr
        End Function
        Public Sub checkVersion()

            Try
                'PS. TOPCAT has been released from version 2.7.3

                If CInt(curVersion.Split(".")(0)) > CInt(reqVersion.Split(".")(0)) Then
                    validVersion = True
                ElseIf CInt(curVersion.Split(".")(0)) = CInt(reqVersion.Split(".")(0)) Then
                    If CInt(curVersion.Split(".")(1)) > CInt(reqVersion.Split(".")(1)) Then
                        validVersion = True
                    ElseIf CInt(curVersion.Split(".")(1)) = CInt(reqVersion.Split(".")(1)) Then
                        If CInt(curVersion.Split(".")(2)) >= CInt(reqVersion.Split(".")(2)) Then
                            validVersion = True
                        Else
                            validVersion = False
                        End If
                        Exit Sub
                    End If
                Else
                    validVersion = False
                End If
            Catch ex As Exception
                handleException(ex, _classname, "checkVersion")
                validVersion = False
            End Try


        End Sub

    End Structure

    ''' <summary>
    ''' Linear search of runwaylist. Returns the RunwayId of the first runway whose intersection
    ''' text equals the argument. -1 means no match, and it is also the result while runwaylist is
    ''' still Nothing, because the loop throws and the catch returns -1.
    ''' </summary>
    Public Function GetRunwayID(ByVal intersection As String) As Integer
        Try
            For Each ru As clsRunway In runwaylist
                If ru.intersection = intersection Then
                    Return ru.RunwayId
                End If
            Next
            Return -1
        Catch ex As Exception
            handleException(ex, _classname, "getRunwayID")
            Return -1
        End Try
    End Function

    ' 2) LOAD AIRCRAFT DEFINITION FILE
    Public Function loadAircraftDefinition(ByVal tail As String) As Boolean

        Try
            Dim dataArray() As String = Nothing
            Dim strSubKey As String = "Software\\TOPCAT - Jane Sample\\TOPCAT\\AIRCRAFT_DATABASE"
            Dim regMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSubKey)
            Dim data As String = ""

            If Not regMachine Is Nothing Then
                mySYS.log.addlog("TOPCAT Registry Key Found, reading database " & strSubKey, clsLog.Level.DEBUG, _classname)
                For Each dataName As String In regMachine.GetValueNames()
                    data = regMachine.GetValue(dataName)
                    If data.Split(";")(0) = tail Then
                        dataArray = data.Split(";")
                    End If
                Next
                ' READ fuel capacity
                myAircraft.fuelCapacity.Kilograms = convert2local(dataArray(7))
                ' CLOSE REGISTRY
                regMachine.Close()
                loadAircraftFile(dataArray(13))
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to get TOPCAT registry data: " & ex.ToString, clsLog.Level.FATAL, _classname)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Parses the aircraft configuration text file with a section state machine: a bracketed header
    ''' line sets the current section, and each later key=value line is read according to that
    ''' section. Lines starting with ';' and blank lines are skipped, and data lines before any
    ''' known header match no section and are ignored. Stations go into the dictionaries that
    ''' aircraft.load created, so load must run first. Any exception, for example a duplicate
    ''' station name in Dictionary.Add, stops the rest of the file and is only logged.
    ''' </summary>
    Public Sub loadAircraftFile(ByVal acft As String)

        Try
            Dim path As String
            Dim myFile() As String = Nothing
            Dim header As String = "" ' HEADER PARAMETERS IN FILE [........]
            Dim unit As String = "KG"
            Dim trim As String = ""
            Dim wingspan As String = ""
            Dim wingarea As String = ""
            Dim wingsweep As String = ""
            Dim leverarm As String = ""
            Dim arm As String = ""

            ' The configuration folder is expected next to the executable: the executable file
            ' name at the end of Info.path is replaced, ignoring case, by
            ' configurations/<acft>.txt. Example: C:\Apps\topcat.exe with acft abc becomes
            ' C:\Apps\configurations/abc.txt.
            path = Regex.Replace(Info.path, "topcat\.exe", "configurations/" & acft & ".txt", RegexOptions.IgnoreCase)

            ' Cleared first, so if parsing stops early wingParams stays Nothing instead of keeping
            ' values from an earlier aircraft.
            myAircraft.wingParams = Nothing

            ' READ AIRCRAFT FILE
            If fileExists(path) Then
                myFile = File.ReadAllLines(path)
            End If
            For Each li As String In myFile

                ' CHECK COMMENTS
                If li.StartsWith(";") Then Continue For

                ' CHECK HEADER
                Select Case li
                    Case "[GENERAL]"
                        header = "General"
                    Case "[TRIM]"
                        header = "trim"
                    Case "[PASSENGER_STATIONS]"
                        header = "pax"
                    Case "[CARGO_STATIONS]"
                        header = "cargo"
                    Case "[FIXED_STATIONS]"
                        header = "fixed"
                    Case "[FUEL]"
                        header = "fuel"
                    Case ""
                        Continue For
                    Case Else
                        Select Case header
                            Case "General"
                                ' The key is lower-cased but compared with Units. Option Compare
                                ' Text makes that comparison ignore case, so it still matches.
                                If li.Split("=")(0).ToLower.Trim = "Units" Then unit = li.Split("=")(1).ToUpper.Trim
                            Case "trim"
                                ' ******* TRIM
                                Select Case li.Split("=")(0).ToLower.Trim

                                    Case "wing_root_chord"
                                        trim = convert2local(li.Split("=")(1))

                                    Case "wing_area"
                                        wingarea = convert2local(li.Split("=")(1))

                                    Case "wing_span"
                                        wingspan = convert2local(li.Split("=")(1))

                                    Case "wing_sweep"
                                        wingsweep = convert2local(li.Split("=")(1))

                                    Case "wing_pos_apex_lon"
                                        leverarm = convert2local(li.Split("=")(1))

                                    Case "empty_weight_CG_position"
                                        arm = convert2local(li.Split("=")(1))

                                End Select
                            Case "pax"
                                ' ******** PAX
                                Dim xlist() As String = li.ToLower.Split("=")(1).Split(";")
                                myAircraft.paxStations.Add(xlist(2), New clsWeightAndBalance.Station() With {.Arm = convert2local(xlist(1)), .Weight = 0})
                                mySYS.log.addlog("Creating pax station: " & myAircraft.paxStations.Last.Key, clsLog.Level.DEBUG, _classname)
                            Case "cargo"
                                ' ******** CARGO
                                Dim xlist() As String = li.ToLower.Split("=")(1).Split(";")
                                myAircraft.cargoStations.Add(xlist(2), New clsWeightAndBalance.Station() With {.Arm = convert2local(xlist(1)), .Weight = 0})
                                mySYS.log.addlog("Creating cargo station: " & myAircraft.cargoStations.Last.Key, clsLog.Level.DEBUG, _classname)
                            Case "fuel"
                                ' ******** FUEL TANKS
                                Dim xlist() As String = li.ToLower.Split("=")(1).Split(";")
                                ' Fuel lines put the arm in field 0 and a tank number in field 1.
                                ' The number is looked up in the fuelTanks map built by load, so
                                ' tank 4 creates the station keyed Left Main Tank. A number
                                ' outside 1 to 11 throws KeyNotFoundException and ends parsing.
                                myAircraft.fuelStations.Add(myAircraft.fuelTanks(xlist(1)), New clsWeightAndBalance.Station() With {.Arm = convert2local(xlist(0)), .Weight = 0})
                                mySYS.log.addlog("Creating fuel station: " & myAircraft.fuelStations.Last.Key, clsLog.Level.DEBUG, _classname)
                        End Select
                End Select
            Next

            ' Stores half span, half area, root chord, sweep and apex position, in that order,
            ' with the strings converted to Double implicitly. Example: wing_span 34 and wing_area
            ' 125 give 17 and 62.5. A missing key leaves its string empty; that fails conversion
            ' and jumps to the catch before wingParams or the balance arm is set.
            myAircraft.wingParams = {wingspan / 2, wingarea / 2, trim, wingsweep, leverarm}
            ' The empty-weight CG position read from the trim section becomes the balance arm.
            myAircraft.balance.arm = arm


        Catch ex As Exception
            mySYS.log.addlog("Unable to load aircraft file: " & acft & " " & ex.ToString, clsLog.Level.FATAL, _classname)
        End Try

    End Sub

    ' 1) GET PATH
    Public Function GetPath() As Boolean

        Try
            Dim path As String = ""
            Dim strSubKey As String = "Software\\Microsoft\\Windows\\CurrentVersion\\App Paths\\TOPCAT.exe"
            ' LOCAL_MACHINE
            Dim regMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strSubKey, False)
            ' PATH
            If Not regMachine Is Nothing Then
                mySYS.log.addlog("TOPCAT Registry Key Found, reading path", clsLog.Level.DEBUG, _classname)
                path = regMachine.GetValue("", "C:\")
                ' CLOSE REGISTRY
                regMachine.Close()
                Info.path = path
                Return True
            Else
                mySYS.log.addlog("TOPCAT Registry Key NOT Found.", clsLog.Level.ERROR, _classname)
                Info.path = "C:\"
                Info.message = "TOPCAT.exe not found!"
                Info.status = mdlUtils.STATUS.FAIL
                Return False
            End If

        Catch ex As Exception
            ' UNABLE TO READ THE REGISTRY
            handleException(ex, _classname, "getPath: Error reading the Registry")
            Info.path = "C:\"
            Info.message = "ERROR READING REGISTRY"
            Info.status = mdlUtils.STATUS.FAIL
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Aircraft data gathered from several sources: the tab-separated aircraft line (load), the
    ''' take-off and landing option lists (loadTakeoffData, loadLandingData), and the registry
    ''' record and configuration file (loadAircraftDefinition, loadAircraftFile). Being a structure,
    ''' it is copied on assignment.
    ''' </summary>
    Public Structure aircraft
        Public result As Boolean
        Public ID As Integer
        Public registration As String
        Public longName As String
        Public engines As String
        Public shortName As String
        Public SELCAL As String
        Public cabinLayout As String
        Public PAX As String
        ''' <summary>
        ''' Set by loadAircraftFile as half span, half area, root chord, sweep and apex position. It
        ''' is Nothing when the file was not parsed to the end.
        ''' </summary>
        Public wingParams() As Double
        Public cargoCapacity As Weight
        Public fuelCapacity As Weight
        ''' <summary>
        ''' Maps tank numbers 1 to 11 from the configuration file to the names used as fuelStations
        ''' keys.
        ''' </summary>
        Public fuelTanks As Dictionary(Of Integer, String)
        Public weights As _weights
        Public balance As _balance
        Public cargoStations As Dictionary(Of String, clsWeightAndBalance.Station)
        Public paxStations As Dictionary(Of String, clsWeightAndBalance.Station)
        Public fuelStations As Dictionary(Of String, clsWeightAndBalance.Station)

        ' TAKE OFF DATA INPUTS
        Public TakeOffData As TOData
        Public LandingData As LData

        ''' <summary>
        ''' Upper-cases each line and splits it on tabs. When the first field contains a known
        ''' label, the remaining fields become that option list. Example:
        ''' FLAPS:&lt;tab&gt;1&lt;tab&gt;5&lt;tab&gt;15 puts 1, 5 and 15 into Flaps(0) to Flaps(2).
        ''' Lines without a known label are ignored, and a repeated label replaces the earlier list.
        ''' OK becomes True only if the loop finishes without an exception.
        ''' </summary>
        Public Sub loadTakeoffData(data() As String)

            Try
                Dim item() As String
                For Each i As String In data

                    i = i.ToUpper

                    item = i.Split(vbTab)
                    ' RUNWAY CONDITION
                    If item(0).Contains("RUNWAYCOND:") Then
                        ReDim TakeOffData.RunwayCond(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            TakeOffData.RunwayCond(x - 1) = item(x)
                        Next
                    End If
                    ' FLAPS
                    If item(0).Contains("FLAPS:") Then
                        ReDim TakeOffData.Flaps(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            TakeOffData.Flaps(x - 1) = item(x)
                        Next
                    End If
                    ' THRUST
                    If item(0).Contains("THRUST:") Then
                        ReDim TakeOffData.Thrust(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            TakeOffData.Thrust(x - 1) = item(x)
                        Next
                    End If
                    ' AIRCOND
                    If item(0).Contains("AIRCOND:") Then
                        ReDim TakeOffData.Aircond(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            TakeOffData.Aircond(x - 1) = item(x)
                        Next
                    End If
                    ' ANTI-ICE
                    If item(0).Contains("ANTIICE:") Then
                        ReDim TakeOffData.AntiIce(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            TakeOffData.AntiIce(x - 1) = item(x)
                        Next
                    End If

                Next
                TakeOffData.OK = True
            Catch ex As Exception
                handleException(ex, _classname, "loadTakeoffData")
                TakeOffData.OK = False
            End Try

        End Sub
        ''' <summary>
        ''' Uses the same line format as loadTakeoffData, with landing mode and braking mode lists
        ''' in place of thrust. LoadAircraftData clears OK before the call, so OK reflects only this
        ''' call.
        ''' </summary>
        Public Sub loadLandingData(data() As String)

            Try
                Dim item() As String
                For Each i As String In data

                    i = i.ToUpper

                    item = i.Split(vbTab)
                    ' RUNWAY CONDITION
                    If item(0).Contains("RUNWAYCOND:") Then
                        ReDim LandingData.RunwayCond(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            LandingData.RunwayCond(x - 1) = item(x)
                        Next
                    End If
                    ' FLAPS
                    If item(0).Contains("FLAPS:") Then
                        ReDim LandingData.Flaps(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            LandingData.Flaps(x - 1) = item(x)
                        Next
                    End If
                    ' AIRCOND
                    If item(0).Contains("AIRCOND:") Then
                        ReDim LandingData.Aircond(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            LandingData.Aircond(x - 1) = item(x)
                        Next
                    End If
                    ' ANTI-ICE
                    If item(0).Contains("ANTIICE:") Then
                        ReDim LandingData.AntiIce(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            LandingData.AntiIce(x - 1) = item(x)
                        Next
                    End If
                    ' LANDINGMODE
                    If item(0).Contains("LANDINGMODE:") Then
                        ReDim LandingData.LandingMode(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            LandingData.LandingMode(x - 1) = item(x)
                        Next
                    End If

                    ' BRAKINGMODE
                    If item(0).Contains("BRAKINGMODE:") Then
                        ReDim LandingData.BrakingMode(item.Count - 1)
                        For x As Integer = 1 To item.Count - 1
                            LandingData.BrakingMode(x - 1) = item(x)
                        Next
                    End If

                Next
                LandingData.OK = True
            Catch ex As Exception
                handleException(ex, _classname, "loadLandingData")
                LandingData.OK = False
            End Try

        End Sub

        ''' <summary>
        ''' Landing option lists filled from the tool's output. OK tells whether parsing finished.
        ''' </summary>
        Structure LData
            Public OK As Boolean
            Public RunwayCond() As String
            Public Flaps() As String
            Public Aircond() As String
            Public AntiIce() As String
            Public LandingMode() As String
            Public BrakingMode() As String
        End Structure

        ''' <summary>
        ''' Take-off option lists filled from the tool's output. OK tells whether parsing finished.
        ''' </summary>
        Structure TOData
            Public OK As Boolean
            Public RunwayCond() As String
            Public Flaps() As String
            Public Thrust() As String
            Public Aircond() As String
            Public AntiIce() As String
        End Structure

        ''' <summary>
        ''' Parses one tab-separated aircraft line, fields 0 to 12: ID, registration, long name,
        ''' engines, short name, SELCAL, cabin layout, passengers, cargo capacity, then DOW, MZFW,
        ''' MTOW and MLW. Weight fields keep only the text before the decimal point, so 41413.50 is
        ''' stored as 41413 kilograms. A missing field or a non-numeric ID throws, and the function
        ''' returns False with result matching.
        ''' </summary>
        Public Function load(ByVal aircraft As String) As Boolean

            Dim sourceName As String = "TOPCAT"
            Try

                Me.ID = CInt(aircraft.Split(vbTab)(0))
                Me.registration = aircraft.Split(vbTab)(1)
                Me.longName = aircraft.Split(vbTab)(2)
                engines = aircraft.Split(vbTab)(3)
                Me.shortName = aircraft.Split(vbTab)(4)
                Me.SELCAL = aircraft.Split(vbTab)(5)
                Me.cabinLayout = aircraft.Split(vbTab)(6)
                PAX = aircraft.Split(vbTab)(7)
                cargoCapacity.Kilograms = aircraft.Split(vbTab)(8).Split(".")(0)
                weights.DOW.Kilograms = aircraft.Split(vbTab)(9).Split(".")(0)
                weights.MZFW.Kilograms = aircraft.Split(vbTab)(10).Split(".")(0)
                weights.MTOW.Kilograms = aircraft.Split(vbTab)(11).Split(".")(0)
                weights.MLW.Kilograms = aircraft.Split(vbTab)(12).Split(".")(0)

                ' Recreated on every load, together with the station dictionaries below, so tanks
                ' and stations from an earlier aircraft do not carry over.
                fuelTanks = New Dictionary(Of Integer, String)
                fuelTanks.Add(1, "Centre Tank")
                fuelTanks.Add(2, "Centre Tank 2")
                fuelTanks.Add(3, "Centre Tank 3")
                fuelTanks.Add(4, "Left Main Tank")
                fuelTanks.Add(5, "Left Aux Tank")
                fuelTanks.Add(6, "Left Tip Tank")
                fuelTanks.Add(7, "Right Main Tank")
                fuelTanks.Add(8, "Right Aux Tank")
                fuelTanks.Add(9, "Right Tip Tank")
                fuelTanks.Add(10, "External Tank 1")
                fuelTanks.Add(11, "External Tank 2")

                paxStations = New Dictionary(Of String, clsWeightAndBalance.Station)
                fuelStations = New Dictionary(Of String, clsWeightAndBalance.Station)
                cargoStations = New Dictionary(Of String, clsWeightAndBalance.Station)

                mySYS.log.addlog("Aircraft loaded!", clsLog.Level.VERB, sourceName)

                result = True ' LOADED
                Return True
            Catch ex As Exception
                handleException(ex, sourceName, "LoadMyAircraft")
                result = False ' NOT LOADED
                Return False
            End Try


        End Function
        Public Structure _balance

            Public EW As mdlUtils.Weight
            ''' <summary>
            ''' Leading edge of the wing position
            ''' </summary>
            ''' <remarks></remarks>
            Public arm As Double

        End Structure
        Public Structure _weights

            Public DOW As mdlUtils.Weight
            Public MZFW As mdlUtils.Weight
            Public MTOW As mdlUtils.Weight
            Public MLW As mdlUtils.Weight

        End Structure

    End Structure

    ''' <summary>
    ''' Asks the tool for the take-off option lists, then the landing option lists, for
    ''' myAircraft.ID, and passes each to the matching aircraft method. Each OK flag is cleared
    ''' first, so a failed request leaves it False. A failure in the take-off request is only
    ''' logged, and the landing request still runs.
    ''' </summary>
    Private Sub loadAircraftData(ByVal aircraftID As Object)

        Dim outstr As String = ""
        Dim returnstr As String = ""
        Dim filedata() As String

        Try
            ' RETRIEVE TAKEOFF DATA
            mySYS.log.addlog("Loading Aircraft Take Off data", clsLog.Level.DEBUG, _classname)
            myAircraft.TakeOffData.OK = False ' RESET TO OK = FALSE
            outstr = "/TAKEOFFDATA AIRCRAFT=" & myAircraft.ID
            returnstr = connect(outstr)
            If returnstr.StartsWith("OK") Then
                ' After the output is split into lines, the loop shifts each element three places
                ' left, and ReDim Preserve then cuts the array four slots shorter. Example: 10
                ' elements (0 to 9) become 6 holding original elements 3 to 8, so the first three
                ' lines and the last line are dropped.
                filedata = returnstr.Split(vbNewLine)
                ' REMOVE 3 FIRST ITEMS FROM TOPCAT TO DEBUGGING TAKEOFFDATA FILE (XML)

                For x As Integer = 0 To UBound(filedata) - 3
                    filedata(x) = filedata(x + 3)
                Next
                ReDim Preserve filedata(UBound(filedata) - 4)  ' 4 --> 3 FOR DBG DATA, + 1 FOR STRING "OK"
                myAircraft.loadTakeoffData(filedata)
                If myAircraft.TakeOffData.OK = True Then
                    mySYS.log.addlog("Aircraft Take Off data loaded", clsLog.Level.INFO, _classname)
                Else
                    mySYS.log.addlog("Error Loading Take Off data", clsLog.Level.ERROR, _classname)
                End If
            Else
                ' ERROR RETRIEVING TAKE OFF DATA
                mySYS.log.addlog("ERROR RETRIEVING TAKE OFF DATA", clsLog.Level.ERROR, _classname)
            End If

            ' RETRIEVE LANDING DATA
            mySYS.log.addlog("Loading Aircraft landing data", clsLog.Level.DEBUG, _classname)
            myAircraft.LandingData.OK = False ' RESET TO OK = FALSE
            outstr = "/LANDINGDATA AIRCRAFT=" & myAircraft.ID
            returnstr = connect(outstr)
            If returnstr.StartsWith("OK") Then
                ' Trimmed the same way as the take-off output: the first three lines and the last
                ' line are dropped.
                filedata = returnstr.Split(vbNewLine)
                ' REMOVE 3 FIRST ITEMS FROM TOPCAT TO DEBUGGING TAKEOFFDATA FILE (XML)
                For x As Integer = 0 To UBound(filedata) - 3
                    filedata(x) = filedata(x + 3)
                Next
                ReDim Preserve filedata(UBound(filedata) - 4)  ' 4 --> 3 FOR DBG DATA, + 1 FOR STRING "OK"
                myAircraft.loadLandingData(filedata)
                If myAircraft.LandingData.OK = True Then
                    mySYS.log.addlog("Aircraft Landing data loaded", clsLog.Level.INFO, _classname)
                Else
                    mySYS.log.addlog("Error loading landing data", clsLog.Level.ERROR, _classname)
                End If
            Else
                ' ERROR RETRIEVING LANDING DATA
                mySYS.log.addlog("ERROR RETRIEVING LANDING DATA", clsLog.Level.ERROR, _classname)
            End If


        Catch ex As Exception
            handleException(ex, _classname, "LoadAircraftData")
        End Try

    End Sub

    ''' <summary>
    ''' Process the HTTP request received
    ''' </summary>
    Public Function ProcessHTTPRequest(ByVal request As Uri) As String


        ' Dispatches on the COMMAND query parameter, and only when setup found a valid version;
        ' otherwise it returns the version error text. Replies are plain strings: padded runway or
        ' intersection lists, a weather line, or an empty string for take-off and landing, whose
        ' results go out as uplink messages instead. Unknown commands return INVALID COMMAND, and
        ' any exception returns ERROR.
        mySYS.log.addlog("Processing request: " & request.Query.ToString, clsLog.Level.VERB, _classname)

        Try


            If Info.validVersion Then

                ' SELECT COMMAND PROCESS TYPE
                Dim command As String = HttpUtility.ParseQueryString(request.Query).Get("COMMAND")
                Select Case command
                    '--> RUNWAY LIST
                    Case "RUNWAYLIST"
                        Dim airport As String = HttpUtility.ParseQueryString(request.Query).Get("AIRPORT")
                        ' GetRunwayList refills runwaylist, and only then can GetRunways format
                        ' it. Later INTERSECTIONLIST requests read the same list, so they depend
                        ' on an earlier RUNWAYLIST call for that airport.
                        If GetRunwayList(airport) <> "ERROR" Then Return GetRunways()
                        Return "ERR"

                    Case "INTERSECTIONLIST"
                        Dim runway As String = HttpUtility.ParseQueryString(request.Query).Get("RUNWAY")
                        ' Searches the runwaylist stored by the last RUNWAYLIST request. A runway
                        ' missing from that list yields six spaces, the padded empty entry.
                        Dim intersections As String = getIntersections(runway)
                        If intersections <> "ERROR" Then Return intersections
                        Return "ERROR"


                    Case "TAKEOFF"
                        Dim takeoffInfo As New TOInfo
                        takeoffInfo.airport = HttpUtility.ParseQueryString(request.Query).Get("AIRPORT")
                        takeoffInfo.runway = HttpUtility.ParseQueryString(request.Query).Get("RUNWAY")
                        takeoffInfo.flaps = HttpUtility.ParseQueryString(request.Query).Get("FLAPS")
                        takeoffInfo.TOW = UnitConverter.ParseThousandths(HttpUtility.ParseQueryString(request.Query).Get("TOW"))
                        takeoffInfo.thrust = HttpUtility.ParseQueryString(request.Query).Get("THRUST")
                        takeoffInfo.antiice = HttpUtility.ParseQueryString(request.Query).Get("ANTIICE")
                        takeoffInfo.aircond = HttpUtility.ParseQueryString(request.Query).Get("AIRCOND")
                        takeoffInfo.runwaycond = HttpUtility.ParseQueryString(request.Query).Get("RUNWAYCOND")
                        takeoffInfo.winddir = HttpUtility.ParseQueryString(request.Query).Get("WINDDIR")
                        takeoffInfo.windspeed = HttpUtility.ParseQueryString(request.Query).Get("WINDSPEED")
                        takeoffInfo.temperature = HttpUtility.ParseQueryString(request.Query).Get("TEMPERATURE")
                        takeoffInfo.pressure = HttpUtility.ParseQueryString(request.Query).Get("PRESSURE")
                        takeoffInfo.shortbegin = HttpUtility.ParseQueryString(request.Query).Get("SHORTBEGIN")
                        takeoffInfo.shortend = HttpUtility.ParseQueryString(request.Query).Get("SHORTEND")
                        ' SHORTBEGIN and SHORTEND arrive in meters. Each is parsed with
                        ' convert2local, rounded to whole meters and converted to feet; for
                        ' example 120.4 is rounded to 120 before conversion.
                        takeoffInfo.shortbegin = UnitConverter.MetersToFeet(Math.Round(convert2local(takeoffInfo.shortbegin)))
                        takeoffInfo.shortend = UnitConverter.MetersToFeet(Math.Round(convert2local(takeoffInfo.shortend)))

                        ' calculate must run before process, and TplResult is read after both.
                        ' uplinkPerformance sends nothing if the text is empty.
                        Dim takeoff As New clsTakeOffPerformance(takeoffInfo)
                        takeoff.calculate()
                        takeoff.process()
                        Dim pad As String = takeoff.TplResult

                        ' UPLINK PERFORMANCE DATA
                        uplinkPerformance(pad)
                        Return ""

                    Case "LANDING"

                        Dim landingInfo As New LInfo
                        landingInfo.airport = HttpUtility.ParseQueryString(request.Query).Get("AIRPORT")
                        landingInfo.runway = HttpUtility.ParseQueryString(request.Query).Get("RUNWAY")
                        landingInfo.flaps = HttpUtility.ParseQueryString(request.Query).Get("FLAPS")
                        landingInfo.LW = UnitConverter.ParseThousandths(HttpUtility.ParseQueryString(request.Query).Get("LW"))
                        landingInfo.landingmode = HttpUtility.ParseQueryString(request.Query).Get("LANDINGMODE")
                        landingInfo.brakingmode = HttpUtility.ParseQueryString(request.Query).Get("BRAKINGMODE")
                        landingInfo.antiice = HttpUtility.ParseQueryString(request.Query).Get("ANTIICE")
                        landingInfo.aircond = HttpUtility.ParseQueryString(request.Query).Get("AIRCOND")
                        landingInfo.runwaycond = HttpUtility.ParseQueryString(request.Query).Get("RUNWAYCOND")
                        landingInfo.winddir = HttpUtility.ParseQueryString(request.Query).Get("WINDDIR")
                        landingInfo.windspeed = HttpUtility.ParseQueryString(request.Query).Get("WINDSPEED")
                        landingInfo.temperature = HttpUtility.ParseQueryString(request.Query).Get("TEMPERATURE")
                        landingInfo.pressure = HttpUtility.ParseQueryString(request.Query).Get("PRESSURE")
                        landingInfo.shortbegin = HttpUtility.ParseQueryString(request.Query).Get("SHORTBEGIN")
                        ' Landing takes only the shortening at the start of the runway, converted
                        ' the same way as for take-off.
                        landingInfo.shortbegin = UnitConverter.MetersToFeet(Math.Round(convert2local(landingInfo.shortbegin)))

                        Dim landing As New clsLandPerformance(landingInfo)
                        landing.calculate()
                        landing.process()
                        Dim plx As String = landing.TplResult

                        ' UPLINK PERFORMANCE DATA
                        uplinkPerformance(plx)
                        Return ""

                    Case "WEATHER"

                        ' The query key is station1; its value is the single entry of the station
                        ' list sent in the METAR request.
                        Dim vatsimID As String = HttpUtility.ParseQueryString(request.Query).Get("station1")
                        Dim list As New ArrayList
                        Dim metarstr As String = ""
                        Dim pressure As String

                        list.Add(vatsimID)
                        Dim returnstring As String = mySYS.WeatherService.getMETAR(list)
                        Dim wxHelper As New clsWeatherHelper(returnstring)
                        Dim report As Dictionary(Of String, ProSimUtilsCore.METAR) = wxHelper.process()
                        ' The helper's result must contain a PRESENT entry; otherwise this lookup
                        ' throws and the request returns ERROR.
                        Dim _metar As ProSimUtilsCore.METAR = report("PRESENT")

                        ' pressure, temperature, humidity
                        If _metar.pressure.ishPa Then
                            pressure = _metar.pressure.value
                        Else
                            pressure = UnitConverter.MmHgToHpa(_metar.pressure.value)
                        End If
                        ' Fields are joined with no separators: wind direction, wind intensity,
                        ' temperature right-aligned in three characters, then pressure. Example: a
                        ' temperature of 5 becomes two spaces followed by 5.
                        metarstr &= _metar.wind.direction & _metar.wind.intensity & _metar.temperature.PadLeft(3) & pressure

                        Return metarstr

                    Case Else
                        Return "INVALID COMMAND"
                End Select
            Else
                mySYS.log.addlog("Incorrect TOPCAT.EXE version", clsLog.Level.DEBUG, _classname)
                Return "TOPCAT VERSION ERROR"
            End If

        Catch ex As Exception
            handleException(ex, _classname, "ProcessHTTPRequest")
            Return "ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Wraps performance text as a new datalink uplink message for the AOC queue and places it in
    ''' the system's uplink buffer. Empty text sends nothing. rawContent is filled last, from
    ''' toPERFORMANCEmessage on the already populated message. Errors are logged and not passed on.
    ''' </summary>
    Public Sub uplinkPerformance(ByVal message As String)
        Try
            Dim loadsheet As New clsMessages.DataLinkMessage

            If message <> "" Then
                loadsheet.ProSimMessageID = "message.uplink.performance"

                loadsheet.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                loadsheet.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                loadsheet.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                loadsheet.type = clsMessages.DataLinkMessage.messageType.PERFORMANCE
                loadsheet.queue = clsMessages.DataLinkQueues.AOC
                loadsheet.textContent = message
                loadsheet.rawContent = loadsheet.toPERFORMANCEmessage()

                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, loadsheet)


            End If

        Catch ex As Exception
            mySYS.log.addlog("Unable to send loadsheet to buffer: " & ex.ToString, clsLog.Level.FATAL, _classname)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the intersection names of every runway in runwaylist whose name equals rly and
    ''' removes duplicates. Entries then alternate between left-aligned and right-aligned
    ''' six-character fields, so consecutive pairs line up as two columns. Example: A, B, C give A
    ''' padded right, B padded left, then C padded right. The trailing '|' adds one empty entry,
    ''' which Distinct keeps once and which prints as spaces.
    ''' </summary>
    Private Function getIntersections(ByVal rly As String) As String
        Try
            Dim str As String = ""
            Dim runways() As String
            Dim color As Boolean
            Dim data As String = ""

            For Each r As clsRunway In runwaylist
                If r.RunwayName = rly Then
                    data &= r.intersection & "|"
                End If
            Next

            runways = data.Split("|").Distinct.ToArray
            color = True
            For Each rwy As String In runways
                If color Then
                    str &= rwy.PadRight(6)
                    color = Not color
                Else
                    str &= rwy.PadLeft(6)
                    color = Not color
                End If
            Next
            Return str

        Catch ex As Exception
            handleException(ex, _classname, "GetIntersections")
            Return "ERROR"
        End Try


    End Function

    ''' <summary>
    ''' Lists each distinct runway name in runwaylist in the same alternating layout as
    ''' getIntersections, but with three-character fields. An empty runwaylist yields only the
    ''' padded empty entry, three spaces.
    ''' </summary>
    Private Function GetRunways() As String
        Try
            Dim str As String = ""
            Dim data As String = ""
            Dim runways() As String
            Dim color As Boolean

            For Each rw As clsRunway In runwaylist
                data &= rw.RunwayName & "|"
            Next

            runways = data.Split("|").Distinct.ToArray

            color = True

            For Each runway As String In runways
                If color Then
                    str &= runway.PadRight(3)
                    color = Not color
                Else
                    str &= runway.PadLeft(3)
                    color = Not color
                End If
            Next
            Return str

        Catch ex As Exception
            handleException(ex, _classname, "GetRunways")
            Return "ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds runwaylist from the tool's output for one airport, creating one clsRunway per
    ''' remaining line. Returns OK or ERROR, or the exception text if parsing throws.
    ''' </summary>
    Public Function GetRunwayList(ByVal _airport As String) As String
        Dim outstr As String = ""
        Dim data As String = ""
        Dim returnstr As String
        Dim runway As clsRunway
        Dim lines() As String

        ' Reset before validation, so a rejected or failed request never leaves an earlier
        ' airport's runways in the list.
        runwaylist = New List(Of clsRunway)

        Try
            ' The airport code must be non-empty letters and digits only, checked before it is
            ' placed on the command line.
            If _airport Is Nothing OrElse Not Regex.IsMatch(_airport, "^[A-Za-z0-9]+$") Then Return "ERROR"
            outstr = "/RUNWAYLIST AIRPORT=" & _airport
            returnstr = connect(outstr)
            If returnstr.StartsWith("OK") Then
                ' Trimmed like the aircraft data output: the first three lines and the last line
                ' are dropped.
                lines = returnstr.Split(vbNewLine)
                For x As Integer = 0 To UBound(lines) - 3
                    lines(x) = lines(x + 3)
                Next
                ReDim Preserve lines(UBound(lines) - 4)


                Dim color As Boolean = True

                For Each line As String In lines

                    runway = New clsRunway(line)
                    runwaylist.Add(runway)
                Next

                Return "OK"
            Else
                Return "ERROR"
            End If


        Catch ex As Exception
            handleException(ex, _classname, "GetRunwayList")
            Return ex.ToString
        End Try

    End Function

    ''' <summary>
    ''' Returns the aircraft-list line whose first tab field equals item. The match requires a line
    ''' feed, then the number, then a tab, so item 3 matches the line for 3 but not the line for 31.
    ''' The error texts returned instead of a line make aircraft.load fail in the constructor.
    ''' </summary>
    Private Function GetAircraft(ByVal item As Integer) As String

        Dim actft As String
        Dim outstr As String = ""
        Dim returnstr As String
        Dim lines() As String

        Try
            outstr = "/AIRCRAFTLIST"
            returnstr = connect(outstr)
            If returnstr.StartsWith("OK") Then
                lines = returnstr.Split(vbNewLine)
                For x As Integer = 0 To UBound(lines) - 3
                    lines(x) = lines(x + 3)
                Next
                ReDim Preserve lines(UBound(lines) - 4)
                For Each line As String In lines
                    If line.StartsWith(vbLf & item & vbTab) Then
                        actft = line
                        Return actft
                    End If
                Next
                Return "AIRCRAFT TYPE INVALID"

            Else
                Return "ERROR: GetAIRCRAFT (" & item & ")"
            End If

        Catch ex As Exception
            handleException(ex, _classname, "GetAircraft (" & item & ")")
            Return "EXCEPTION: GetAIRCRAFT (" & item & ")"
        End Try

    End Function

    ''' <summary>
    ''' Runs the same aircraft-list query but keeps every trimmed line containing a fixed type
    ''' substring. Every path returns the list, empty when the query or parsing fails, never
    ''' Nothing.
    ''' </summary>
    Public Function GetAircraftList() As ArrayList
        ' TOPCAT - AIRCRAFTLIST
        Dim returnstr As String = "/AIRCRAFTLIST"
        Dim acftlist As New ArrayList
        Dim outstr As String
        Dim lines() As String

        Try
            outstr = connect(returnstr)
            If outstr.StartsWith("OK") Then
                lines = outstr.Split(vbNewLine)
                For x As Integer = 0 To UBound(lines) - 3
                    lines(x) = lines(x + 3)
                Next
                ReDim Preserve lines(UBound(lines) - 4)
                For Each line As String In lines
                    If line.Contains("B737") Then
                        acftlist.Add(line)
                    End If
                Next
                Return acftlist
            Else
                Return acftlist
            End If
        Catch ex As Exception
            handleException(ex, _classname, "getAircraftList")
            Return acftlist
        End Try

    End Function

    Public Function GetTOPCATFileVersion(ByVal path As String) As String
        Try
            Dim newVersion = FileVersionInfo.GetVersionInfo(path).FileVersion
            Dim vs As Version = Version.Parse(newVersion)
            Return vs.ToString
        Catch ex As Exception
            handleException(ex, _classname, "GetTOPCATFileVersion")
            Return "CANNOT GET TOPCAT VERSION"
        End Try
    End Function

    ''' <summary>
    ''' Runs the executable once with the given arguments, hidden and without the shell so its
    ''' standard output can be redirected, and returns everything it wrote; callers treat output
    ''' starting with OK as success. The read is started before waiting, so a full output pipe
    ''' cannot stall the child while this thread waits. The wait is capped at 30 seconds, and a
    ''' process still running after that returns the timeout text. When delay is True and the delay
    ''' setting is on, the thread also sleeps for the VHF delay, in seconds.
    ''' </summary>
    Public Function connect(ByVal arguments As String, Optional ByVal delay As Boolean = False) As String

        Try
            mySYS.log.addlog("Connecting to TOPCAT...", clsLog.Level.DEBUG, _classname)
            Dim topcat As New ProcessStartInfo(Info.path, arguments)
            mySYS.log.addlog("Arguments: " & arguments, clsLog.Level.DEBUG, _classname)
            topcat.RedirectStandardOutput = True
            topcat.WindowStyle = ProcessWindowStyle.Hidden
            topcat.UseShellExecute = False
            Dim process As Process = System.Diagnostics.Process.Start(topcat)
            Dim output As Task(Of String) = process.StandardOutput.ReadToEndAsync
            process.WaitForExit(30000)
            If delay And _applyDelay Then
                'if VHF sel is off then no communication can be established...
                Threading.Thread.Sleep(mdlUtils.VHFDelay() * 1000)
            End If
            If process.HasExited Then
                Dim outstr As String = output.Result
                If outstr.StartsWith("OK") Then
                    mySYS.log.addlog("OK - OUTPUT VALID", clsLog.Level.DEBUG, _classname)
                    mySYS.log.addlog("OUTPUT: " & outstr, clsLog.Level.DEBUG, _classname)
                Else
                    mySYS.log.addlog("ERROR - OUTPUT NOT VALID: " & outstr, clsLog.Level.ERROR, _classname)
                End If
                Return outstr
            Else
                Dim errorstr = "ERROR: TIMEOUT EXCEEDED"
                mySYS.log.addlog(errorstr, clsLog.Level.ERROR, _classname)
                Return errorstr
            End If
        Catch ex As Exception
            handleException(ex, _classname, "connect")
            Return "ERROR: UNABLE TO CONNECT TO TOPCAT"
        End Try

    End Function

    ''' <summary>
    ''' Landing inputs taken from the HTTP query and passed to clsLandPerformance. All values stay
    ''' strings, and ProcessHTTPRequest does not fill aircraft or MTOW.
    ''' </summary>
    Public Structure LInfo
        Dim airport As String
        Dim runway As String
        Dim aircraft As String
        Dim aircond As String
        Dim flaps As String
        Dim LW As String
        Dim MTOW As String
        Dim landingmode As String
        Dim brakingmode As String
        Dim antiice As String
        Dim runwaycond As String
        Dim windspeed As String
        Dim winddir As String
        Dim temperature As String
        Dim pressure As String
        Dim shortbegin As String
    End Structure
    ''' <summary>
    ''' Take-off inputs taken from the HTTP query and passed to clsTakeOffPerformance. All values
    ''' stay strings, and ProcessHTTPRequest does not fill aircraft or MTOW.
    ''' </summary>
    Public Structure TOInfo
        Dim airport As String
        Dim runway As String
        Dim aircraft As String
        Dim aircond As String
        Dim flaps As String
        Dim TOW As String
        Dim MTOW As String
        Dim thrust As String
        Dim antiice As String
        Dim runwaycond As String
        Dim windspeed As String
        Dim winddir As String
        Dim temperature As String
        Dim pressure As String
        Dim shortbegin As String
        Dim shortend As String
    End Structure
End Class


End Namespace
