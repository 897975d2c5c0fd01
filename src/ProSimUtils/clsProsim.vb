' Connects this application to a ProSim737 instance through the ProSimSDK link and through
' ProSim's HTTP xml endpoint. The constructor records the install-folder and ACARS-profile checks
' in Info, builds the air-data and door helpers, and subscribes to new armed failures. connect
' starts the link. The onConnect handler then loads dataRef descriptions and failures, checks the
' version, sets isRunning and sends an ACARS initialization. Handlers on watched DataRefs forward
' cabin signs, ground services and FMS origin/destination, and log door, gear and ground changes.
' ACARS uplinks and company-route validation and loading go over HTTP; ProcessHTTPRequest serves
' dataRef reads and writes only while isRunning is True. Option Compare Text makes the = string
' comparisons here case-insensitive, but dictionary key lookups stay case-sensitive.
Option Compare Text
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Web
Imports ProSimSDK
Imports System.Timers

Namespace ProSimUtils
Public Class clsProsim
    ''' <summary>
    ''' Connection state shown to the user: status uses the codes listed above lblStatus, and the
    ''' two Boolean flags record the results of the constructor's install checks.
    ''' </summary>
    Public Structure _INFO
        Public status As Integer
        Public version As String
        Public message As String
        Public correctFolder As Boolean
        Public correctACARSProfile As Boolean
        Private IPAddress As String
        '0 connected
        '1 connected but warning
        '2 not connected
        Public Function lblStatus() As String
            Try
                ' Either failed install check downgrades the status to 1 even while connected. For
                ' example, correctFolder True and correctACARSProfile False turn status 0 into 1.
                ' The change persists in whichever _INFO instance the call is made on.
                Me.status = If(Me.correctACARSProfile And Me.correctFolder, Me.status, 1)

                ' The address is reread from config on every call, so the label reflects the
                ' current setting rather than the value cached at construction.
                IPAddress = mySYS.config.hx("ProSim737.IPAddress")

                ' The text is built line by line: version, address, one line for each failed
                ' check, then the free-form message set by the connection and simulator handlers.
                Dim _ret As String = ""
                _ret &= "Version: " & Me.version & vbNewLine
                _ret &= "Address: " & IPAddress & vbNewLine
                _ret &= If(Me.correctFolder, "", "PROSIM.EXE NOT FOUND" & vbNewLine)
                _ret &= If(Me.correctACARSProfile, "", "ACARS PROFILE" & vbNewLine)
                _ret &= Me.message

                Return _ret
            Catch ex As Exception
                handleException(ex, "PROSIM", "info.lblStatus")
                Return "ERROR"
            End Try
        End Function
    End Structure
#Region "Properties"
    Public ReadOnly Property isRunning As Boolean
        Get
            Return _isRunning
        End Get
    End Property
    Private _isRunning As Boolean
    ''' <summary>
    ''' Minimum ProSim version accepted by versionCorrect. VersionInfo parses this value to Major 1,
    ''' Minor 46, Build 16.
    ''' </summary>
    Private _prosim_version_required As String = "1.46b16"
    ''' <summary>
    ''' Shared across instances and overwritten by each constructor from config. It is used by
    ''' connect and in the connect/disconnect log lines.
    ''' </summary>
    Private Shared _prosim_address As String
    ''' <summary>
    ''' Descriptions of every dataRef the connected ProSim reports, keyed by name. It is filled in
    ''' link_onConnect, and hasVar, writeDataRef and the listdatarefs command depend on it.
    ''' </summary>
    Private data As Dictionary(Of String, DataRefDescription) = New Dictionary(Of String, DataRefDescription)
    ''' <summary>
    ''' Failures reported by ProSim, keyed by name. When two failures share a name, only the first
    ''' one is kept.
    ''' </summary>
    Private failures As Dictionary(Of String, Failure) = New Dictionary(Of String, Failure)
    ''' <summary>
    ''' ArmedFailure objects received through the shared onNew event. Each one removes itself
    ''' through its onRemove event, and showFailures reads this list.
    ''' </summary>
    Private armedFailures As ArrayList = New ArrayList
    ''' <summary>
    ''' Air-data DataRefs keyed by their ProSim name. initAirdataDataRefs fills it, and callers can
    ''' extend it with addVar.
    ''' </summary>
    Public airDataRefs As Dictionary(Of String, DataRef) = New Dictionary(Of String, DataRef)
    ''' <summary>
    ''' ProSimSDK connection that every DataRef below is bound to. Its onConnect and onDisconnect
    ''' events drive the running state.
    ''' </summary>
    Friend WithEvents link As New ProSimConnect
    Friend WithEvents serviceTimer As New System.Timers.Timer
    Private serviceCounter As Integer = 0
    Private _INTERFACE As String = "PROSIM"
    ''' <summary>
    ''' Value-type field: changes made through mySYS.prosim.Info reach this field only when that
    ''' object is this instance.
    ''' </summary>
    Public Info As _INFO
    Public Event paxSignsChanged(ByVal seatBelt As Boolean, ByVal noSmoke As Boolean)
    ''' <summary>
    ''' DataRefs declared WithEvents so that the handlers below can subscribe to their onDataChange
    ''' events through Handles clauses.
    ''' </summary>
    Friend WithEvents noSmoke As DataRef = New DataRef("system.gates.B_NO_SMOKING_SIGN", link)
    Friend WithEvents seatBelt As DataRef = New DataRef("system.gates.B_SEATBELT_SIGN", link)
    Friend WithEvents doors_fwd_entry As DataRef = New DataRef("doors.fwd_entry", link)
    Friend WithEvents doors_aft_entry As DataRef = New DataRef("doors.aft_entry", link)
    Friend WithEvents doors_fwd_service As DataRef = New DataRef("doors.fwd_service", link)
    Friend WithEvents doors_aft_service As DataRef = New DataRef("doors.aft_service", link)
    Friend WithEvents doors_fwd_cargo As DataRef = New DataRef("doors.fwd_cargo", link)
    Friend WithEvents doors_aft_cargo As DataRef = New DataRef("doors.aft_cargo", link)
    Friend WithEvents gearDown As DataRef = New DataRef("aircraft.gearDown", link)
    Friend WithEvents onGround As DataRef = New DataRef("aircraft.ground", link)
    Friend WithEvents eng1Running As DataRef = New DataRef("aircraft.engine1.running", link)
    Friend WithEvents eng2Running As DataRef = New DataRef("aircraft.engine2.running", link)
    Friend WithEvents simConnected As DataRef = New DataRef("simulator.connected", link)
    Friend WithEvents groundPower As DataRef = New DataRef("groundservice.groundpower", link)
    Friend WithEvents groundAir As DataRef = New DataRef("groundservice.pneumatic", link)
#Region "FMSThings"
    Public WithEvents FMSOrigin As DataRef = New DataRef("aircraft.fms.origin", link)
    Public WithEvents FMSDestination As DataRef = New DataRef("aircraft.fms.destination", link)
    Public WithEvents FMSFlightNumber As DataRef = New DataRef("aircraft.fms.flightNumber", link)
    Public WithEvents FMSCruiseAlt As DataRef = New DataRef("aircraft.fms.cruiseAlt", link)
    Public WithEvents FMSRoute As DataRef = New DataRef("aircraft.fms.route", link)
#End Region
    Public MeanAeroChord As DataRef = New DataRef("aircraft.balance.MAC", link) 'returns CG % MAC
    Public doors As clsDoors
#End Region

    ''' <summary>
    ''' Forwards the seat-belt and no-smoking signs to the cabin. Nothing is sent until both
    ''' DataRefs hold a value, so a change on one sign before the other has loaded is ignored.
    ''' </summary>
    Private Sub PaxSigns_changed() Handles noSmoke.onDataChange, seatBelt.onDataChange
        If Not IsNothing(noSmoke.value) And Not IsNothing(seatBelt.value) Then
            mySYS.log.addlog("PAXSIGNS_CHANGED", clsLog.Level.DEBUG, Me._INTERFACE)
            CabinInterface.setSigns(seatBelt.value, noSmoke.value)
        End If
    End Sub

    Private Sub groundServices_changed() Handles groundPower.onDataChange, groundAir.onDataChange
        ' Both DataRefs must report the Ok state and hold a value before anything is sent, so a
        ' half-initialized pair never produces a packet.
        If groundPower.DataRefState = DataRefStateEnum.Ok And groundAir.DataRefState = DataRefStateEnum.Ok Then
            If Not IsNothing(groundAir.value) And Not IsNothing(groundPower.value) Then
                Dim dataRef2CDU As clsMessages.dataPacket = New clsMessages.dataPacket
                ' Each Boolean becomes a digit and the two digits are concatenated as a string,
                ' power first. For example, ground power on with pneumatic off gives "10".
                Dim _data = If(groundPower.value, 1, 0) & If(groundAir.value, 1, 0)
                dataRef2CDU.data = _data
                dataRef2CDU.ProSimMessageID = "service.data.groundservice"
                mySYS.prosim.sendDataPacket2CDU(dataRef2CDU)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both entry doors must have values. Either door open counts as opened; the closed branch runs
    ''' only when both read closed.
    ''' </summary>
    Private Sub EntryDoors_changed() Handles doors_fwd_entry.onDataChange, doors_aft_entry.onDataChange
        If Not IsNothing(doors_fwd_entry.value) And Not IsNothing(doors_aft_entry.value) Then
            If doors_fwd_entry.value Or doors_aft_entry.value Then
                mySYS.log.addlog("ENTRY_DOORS_OPENED", clsLog.Level.DEBUG, Me._INTERFACE)
            Else
                mySYS.log.addlog("ENTRY_DOORS_CLOSED", clsLog.Level.DEBUG, Me._INTERFACE)
                ' The gate monitor is notified only on the closed transition; opening is only
                ' logged.
                clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.DOORSCLOSED)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same both-values rule as the entry doors, but this handler only logs.
    ''' </summary>
    Private Sub ServiceDoors_changed() Handles doors_fwd_service.onDataChange, doors_aft_service.onDataChange
        If Not IsNothing(doors_fwd_service.value) And Not IsNothing(doors_aft_service.value) Then
            If doors_fwd_service.value Or doors_aft_service.value Then
                mySYS.log.addlog("SERVICE_DOORS_OPENED", clsLog.Level.DEBUG, Me._INTERFACE)
            Else
                mySYS.log.addlog("SERVICE_DOORS_CLOSED", clsLog.Level.DEBUG, Me._INTERFACE)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cargo doors follow the same pattern as the service doors and only log.
    ''' </summary>
    Private Sub CargoDoors_changed() Handles doors_fwd_cargo.onDataChange, doors_aft_cargo.onDataChange
        If Not IsNothing(doors_fwd_cargo.value) And Not IsNothing(doors_aft_cargo.value) Then
            If doors_fwd_cargo.value Or doors_aft_cargo.value Then
                mySYS.log.addlog("CARGO_DOORS_OPENED", clsLog.Level.DEBUG, Me._INTERFACE)
            Else
                mySYS.log.addlog("CARGO_DOORS_CLOSED", clsLog.Level.DEBUG, Me._INTERFACE)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Logs transitions only. The handler runs on each onDataChange once the value is set.
    ''' </summary>
    Private Sub onGroundChanged() Handles onGround.onDataChange
        If Not IsNothing(onGround.value) Then
            If onGround.value Then
                mySYS.log.addlog("ON_GROUND", clsLog.Level.DEBUG, Me._INTERFACE)
            Else
                mySYS.log.addlog("OFF_GROUND", clsLog.Level.DEBUG, Me._INTERFACE)
            End If
        End If
    End Sub
    Private Sub onGearPositionChanged() Handles gearDown.onDataChange
        If Not IsNothing(gearDown.value) Then
            If gearDown.value Then
                mySYS.log.addlog("GEAR_DOWN", clsLog.Level.DEBUG, Me._INTERFACE)
            Else
                mySYS.log.addlog("GEAR_UP", clsLog.Level.DEBUG, Me._INTERFACE)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Simulator state overrides the status set by link_onConnect. A later change here replaces an
    ''' "INCORRECT VERSION" message with "" or "SIM NOT RUNNING".
    ''' </summary>
    Private Sub ONSIMCONNECTED() Handles simConnected.onDataChange
        If Not IsNothing(simConnected.value) Then
            If simConnected.value Then
                mySYS.log.addlog("SIM_CONNECTED", clsLog.Level.DEBUG, Me._INTERFACE)
                ' Writes through mySYS.prosim rather than Me, so the Info that changes is the one
                ' held by that instance.
                mySYS.prosim.Info.status = 0
                mySYS.prosim.Info.message = ""
            Else
                mySYS.log.addlog("SIM_DISCONNECTED", clsLog.Level.DEBUG, Me._INTERFACE)
                mySYS.prosim.Info.status = 1
                mySYS.prosim.Info.message = "SIM NOT RUNNING"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends origin and destination to the AOC data buffer whenever either one changes, once both
    ''' have values.
    ''' </summary>
    Private Sub FMSDataChange() Handles FMSDestination.onDataChange, FMSOrigin.onDataChange
        If Not IsNothing(FMSDestination.value) And Not IsNothing(FMSOrigin.value) Then
            Dim data2AOC As clsMessages.dataPacket = New clsMessages.dataPacket
            ' The two values are joined with no separator. For example, "AAAA" and "BBBB" produce
            ' "AAAABBBB".
            data2AOC.data = FMSOrigin.value & FMSDestination.value
            data2AOC.ProSimMessageID = "aoc.data.fms"
            mySYS.messages.send2DataBuffer(data2AOC)
        End If

    End Sub
#Region "initialize"
    ''' <summary>
    ''' Runs the install checks and sets up state without connecting. connect must be called
    ''' separately to start the link.
    ''' </summary>
    Public Sub New()
        ' Status 2 (not connected) makes send2CDU and sendDataPacket2CDU return False until a
        ' connection changes it.
        Me.Info.status = 2
        Me.Info.version = "-"
        Me.Info.correctFolder = False
        Me.Info.correctACARSProfile = False

        mySYS.log.addlog("Loading Prosim module", clsLog.Level.INFO, _INTERFACE)

        _prosim_address = mySYS.config.hx("ProSim737.IPAddress")

        ' Air-data DataRefs are created against link before any connection exists.
        Me.initAirdataDataRefs()

        ' Subscribes to a Shared event, so this instance collects every ArmedFailure raised
        ' through ArmedFailure.onNew.
        AddHandler ArmedFailure.onNew, AddressOf Me.processArmedFailure

        doors = New clsDoors

        ' The check looks for prosim737.exe directly inside the configured folder. The result only
        ' sets flags and messages; construction always continues.
        If Not (fileExists(mySYS.config.hx("ProSim737.Folder") & "\prosim737.exe")) Then
            mySYS.log.addlog("Prosim737.exe NOT found!", clsLog.Level.WARN, Me._INTERFACE)
            Me.Info.message &= vbNewLine & "PROSIM.EXE not found!"
            ' The message box runs on a background thread so the constructor does not wait for the
            ' user. SystemModal keeps the box above other windows.
            Dim _t As New Threading.Thread(AddressOf showfoldererror)
            _t.IsBackground = True
            _t.Start()

            Me.Info.correctFolder = False
        Else
            Me.Info.correctFolder = True
            mySYS.log.addlog("Prosim737.exe found!", clsLog.Level.INFO, Me._INTERFACE)
        End If

        ' Runs even when the executable check failed. Its message boxes are shown on the calling
        ' thread and block construction until dismissed.
        Me.CheckACARSProfile()

    End Sub
    Private Sub showfoldererror()
        MsgBox("Prosim.exe not found in folder " & vbNewLine & mySYS.config.hx("ProSim737.Folder") & vbNewLine & "Check config!", MsgBoxStyle.SystemModal)
    End Sub
    ''' <summary>
    ''' Rebuilds the air-data dictionary from a fixed list of six names. Clearing it first lets the
    ''' method run again without duplicate-key errors.
    ''' </summary>
    Private Sub initAirdataDataRefs()
        Try
            mySYS.log.addlog("Populating AirData dataRefs", clsLog.Level.DEBUG, Me._INTERFACE)
            Me.airDataRefs.Clear()
            Me.addVar("aircraft.altitude")
            Me.addVar("aircraft.speed.ground")
            Me.addVar("aircraft.heading.true")
            Me.addVar("aircraft.latitude")
            Me.addVar("aircraft.longitude")
            Me.addVar("aircraft.temperature.oat")
        Catch ex As Exception
            mySYS.log.addlog("Error Initializing AirData Vars: " & ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
        End Try
    End Sub
    ''' <summary>
    ''' A name that is already present makes Dictionary.Add throw. The exception is logged and the
    ''' existing DataRef is kept.
    ''' </summary>
    Public Sub addVar(ByVal name As String)
        Try
            Me.airDataRefs.Add(name, New DataRef(name, Me.link))
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to add {0}: ", name) & ex.ToString, clsLog.Level.ERROR, Me._INTERFACE)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the dataRef descriptions with the ones the link currently reports. If an exception
    ''' occurs mid-loop, the dictionary holds only the entries added before it.
    ''' </summary>
    Private Sub getDatarefs()
        Try
            mySYS.log.addlog("Populating dataRefs", clsLog.Level.DEBUG, Me._INTERFACE)
            Me.data.Clear()
            For Each str As DataRefDescription In Me.link.getDataRefDescriptions
                Me.data.Add(str.Name, str)
            Next
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the failure dictionary from the link. Entries with a repeated name are logged with
    ''' both ids and descriptions and are not stored.
    ''' </summary>
    Private Sub getFailures()
        Try
            mySYS.log.addlog("Populating failures", clsLog.Level.DEBUG, Me._INTERFACE)
            Me.failures.Clear()
            For Each x As Failure In Me.link.getFailures
                ' The first failure seen with a given name wins; a later entry with the same name
                ' is only logged.
                If Me.failures.ContainsKey(x.name) Then
                    ' <Failure id="8" name="dual_bleed" description="Bleed 1 + 2 press caution" class="system"/>
                    ' <Failure id="1" name="engine.1.APU.Dual_Bleed_Air" description="Bleed 1+2 Press" class="apu"/>
                    mySYS.log.addlog(vbNewLine & "Duplicated entry: " & x.id & " | " & x.name & " | " & x.description & vbNewLine & "Duplicated with: " & Me.failures.Item(x.name).id & " | " & Me.failures.Item(x.name).name & " | " & Me.failures.Item(x.name).description, clsLog.Level.WARN, Me._INTERFACE)
                Else
                    Me.failures.Add(x.name, x)
                End If
            Next
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
        End Try
    End Sub

    ''' <summary>
    ''' Looks only in data, so it returns False for every name before the first successful
    ''' connection fills that dictionary.
    ''' </summary>
    Private Function hasVar(ByVal var As String) As Boolean
        Try
            If Me.data.ContainsKey(var) Then Return True Else Return False
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes a ProSim dataRef and returns an XML response string. Error 192 means the name is
    ''' unknown and 191 means the description marks it read-only.
    ''' </summary>
    Private Function writeDataRef(ByVal DataRef As String, ByVal value As String, ByVal request As String) As String
        Try
            If Me.hasVar(DataRef) Then
                If Me.data(DataRef).CanWrite Then
                    Dim ACARSRefToWriteTo As DataRef = New DataRef(DataRef, Me.link)
                    ' Boolean dataRefs take True only from a string equal to "true" in any letter
                    ' case, so "TRUE" gives True and "1" or "yes" give False. Other types receive
                    ' the raw string.
                    ACARSRefToWriteTo.value = If(Me.data(DataRef).DataType = "Boolean", value.ToLower = "true", value)
                    ' The response carries the DataRef's value property read after the assignment.
                    Return XmlResponder.success(request, ACARSRefToWriteTo.value)
                Else
                    Return XmlResponder.fromError(191, request, "", "DataRef (" & DataRef & ") is read only!")
                End If
            Else
                Return XmlResponder.fromError(192, request, "", "DataRef (" & DataRef & ") doesn not exist!")
            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return XmlResponder.fromException(ex, request, True)
        End Try
    End Function
    ''' <summary>
    ''' Accepts one or more names. With several names the reply is one comma-separated list, in
    ''' request order.
    ''' </summary>
    Private Function readDataRef(ByVal DataRef() As String, ByVal request As String) As String
        Try
            If DataRef.Count > 1 Then
                Dim _refValues As ArrayList = New ArrayList
                For Each str As String In DataRef
                    ' Unknown names do not fail the request; each one yields "-" in its position.
                    ' For example, "a,b" with only a known gives "<value of a>,-".
                    _refValues.Add(If(Me.hasVar(str), Me.link.ReadDataRef(str), "-"))
                Next
                Return XmlResponder.success(request, String.Join(",", _refValues.ToArray))
            Else
                ' With a single name, an unknown name returns error 192 instead of a "-"
                ' placeholder.
                If Me.hasVar(DataRef(0)) Then
                    Return XmlResponder.success(request, Me.link.ReadDataRef(DataRef(0)))
                Else
                    Return XmlResponder.fromError(192, request, "", "DataRef (" & DataRef(0) & ") doesn not exist!")
                End If
            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return XmlResponder.fromException(ex, request, True)
        End Try
    End Function
#End Region
#Region "connection"
    ''' <summary>
    ''' Compares Info.version with the required version as Major, then Minor, then Build. "1.47"
    ''' passes, "1.46b16" passes, "1.46b15" fails, and "1.46" fails because its Build is 0.
    ''' </summary>
    Private Function versionCorrect() As Boolean
        Try
            ' A version with no "." (such as the "-" placeholder) or with non-numeric parts makes
            ' parse throw. The Catch turns that into False.
            Dim _f As VersionInfo = New VersionInfo(Info.version)
            Dim _r As VersionInfo = New VersionInfo(Me._prosim_version_required)
            If _f.Major > _r.Major Then
                Return True
            ElseIf _f.Major = _r.Major Then
                If _f.Minor > _r.Minor Then
                    Return True
                ElseIf _f.Minor = _r.Minor Then
                    If _f.Build >= _r.Build Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fields are untyped (Object), so the comparisons in versionCorrect are done with late binding
    ''' on the boxed integers.
    ''' </summary>
    Private Structure VersionInfo
        Dim Major
        Dim Minor
        Dim Build
        Public Sub New(ByVal _in As String)
            parse(_in)
        End Sub
        Private Sub parse(ByVal _in As String)
            ' Format is Major.Minor with an optional "b" followed by the build number. For
            ' example, "1.46b16" splits into "1" and "46b16", and then into 46 and 16.
            Me.Major = CInt(_in.Split(".")(0))
            Dim _minor = _in.Split(".")(1)
            ' A minor part without "b" gets Build 0, so a release without a build suffix compares
            ' lower than any b-build of the same Major.Minor.
            If _minor.Contains("b") Then
                Me.Build = CInt(_minor.Split("b")(1))
                Me.Minor = CInt(_minor.Split("b")(0))
            Else
                Me.Minor = CInt(_minor)
                Me.Build = 0
            End If
        End Sub
    End Structure
    ''' <summary>
    ''' A failed connection attempt is only logged. All further setup happens in link_onConnect when
    ''' the SDK raises onConnect.
    ''' </summary>
    Public Sub connect()
        Try
            Me.link.Connect(_prosim_address, True)
        Catch ex As Exception
            mySYS.log.addlog("ProSim not running!", clsLog.Level.WARN, Me._INTERFACE)
        End Try
    End Sub
    Private Sub link_onConnect() Handles link.onConnect
        Try
            ' The version is read first so that versionCorrect and the log line below can use it.
            Info.version = Me.link.ReadDataRef("system.version")

            mySYS.log.addlog(String.Format("Connected to ProSim (Version: {0}) on {1}!", Info.version, _prosim_address), clsLog.Level.INFO, Me._INTERFACE)

            ' The descriptions and failures are loaded before _isRunning is set, so
            ' ProcessHTTPRequest never sees an empty data dictionary while reporting the link as
            ' running.
            Me.getDatarefs()
            Me.getFailures()

            ' A version mismatch still lets the connection proceed; it only sets status 1 and a
            ' message.
            If versionCorrect() Then
                Me.Info.status = 0
            Else
                Dim _msg = "Incorrect ProSim version." & vbNewLine & "Current: " & Info.version & vbNewLine & "Required: " & Me._prosim_version_required
                Me.Info.status = 1
                Me.Info.message = "INCORRECT VERSION"
                mySYS.log.addlog(_msg, clsLog.Level.WARN, Me._INTERFACE)
            End If

            ' If any earlier step throws, this line is skipped. isRunning then stays False and
            ' HTTP requests keep receiving error 150.
            Me._isRunning = True

            ' The FMS connection and the ACARS initialization only happen after ProSim's dataRefs
            ' are known.
            mySYS.FMS.connectFMS()

            Me.sendInitialization()
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
        End Try
    End Sub
    ''' <summary>
    ''' Resets version and status so the label and the send methods treat ProSim as gone. The data
    ''' and failures dictionaries are kept until the next connect reloads them.
    ''' </summary>
    Private Sub link_onDisconnect() Handles link.onDisconnect

        mySYS.log.addlog("Connection lost to ProSim on " & _prosim_address & "!", clsLog.Level.WARN, Me._INTERFACE)

        Me.Info.version = "-"
        Me.Info.status = 2
        Me._isRunning = False

        mySYS.FMS.disconnectFMS()
    End Sub
#End Region
#Region "armedFailures"
    ''' <summary>
    ''' Called for each ArmedFailure raised through the shared onNew event. The handler is hooked
    ''' before the failure is listed, so a later onRemove takes it out of armedFailures.
    ''' </summary>
    Private Sub processArmedFailure(ByVal failure As ArmedFailure)
        AddHandler failure.onRemove, AddressOf removeArmedFailure
        Me.armedFailures.Add(failure)
    End Sub
    ''' <summary>
    ''' ArrayList.Remove drops the first matching reference and does nothing when the failure is not
    ''' listed.
    ''' </summary>
    Private Sub removeArmedFailure(ByVal failure As ArmedFailure)
        Me.armedFailures.Remove(failure)
    End Sub
#End Region
#Region "checks and controls"

    ''' <summary>
    ''' Returns True only when ProSim's config.xml selects the ProSimUtils ACARS profile. A missing
    ''' ACARS file, an unreadable config or a missing attribute returns False after a log entry, and
    ''' in some cases a message box.
    ''' </summary>
    Public Function CheckACARSProfile() As Boolean
        Dim _ACARSProfile As String
        Dim _prosimFolder As String = mySYS.config.hx("ProSim737.Folder")
        Dim _configFile As String = _prosimFolder & "\config.xml"
        Dim _proSimUtilsMenuExists As Boolean

        _ACARSProfile = ""
        _proSimUtilsMenuExists = False
        Try
            Dim _prosimUtilsXMLFile As String = _prosimFolder & "\ACARS\ProSimUtils.xml"
            Dim _menuXMLFile As String = _prosimFolder & "\ACARS\menu.xml"
            ' Both ACARS XML files must exist. When either is missing, the method warns and
            ' returns before config.xml is read, leaving correctACARSProfile unchanged.
            If IO.File.Exists(_prosimUtilsXMLFile) And IO.File.Exists(_menuXMLFile) Then
                mySYS.log.addlog("XML ACARS files found inside ProSim737 systems ACARS directory!", clsLog.Level.DEBUG, Me._INTERFACE)
                _proSimUtilsMenuExists = True
            Else
                mySYS.log.addlog("One or more XML ACARS files were NOT found inside ProSim737 systems ACARS directory!", clsLog.Level.WARN, Me._INTERFACE)
                MsgBox("You need to install XML ACARS files first!", , "WARNING")
                Return False
            End If
            Dim _xml_doc As New XmlDocument
            ' config.xml is read from the ProSim folder. A missing file or malformed XML falls to
            ' the Catch and returns False.
            _xml_doc.Load(_configFile)

            Dim _prosimConfigRoot As XmlNode = _xml_doc.DocumentElement
            ' If config.xml has no /config/acars node, _acarsNode is Nothing, and the attribute
            ' access below throws into the Catch.
            Dim _acarsNode As XmlNode = _prosimConfigRoot.SelectSingleNode("/config/acars")

            If IsNothing(_acarsNode.Attributes("profile")) = True Then
                mySYS.log.addlog("Could not read XML: " & _configFile, clsLog.Level.ERROR, Me._INTERFACE)
                Return False
            End If
            ' Because of Option Compare Text, the comparison that follows accepts the profile name
            ' in any letter case, for example "prosimutils".
            _ACARSProfile = _acarsNode.Attributes("profile").InnerText
            'check system is selected
            If _ACARSProfile = "ProSimUtils" Then
                mySYS.log.addlog("ProSimUtils is selected in config", clsLog.Level.DEBUG, Me._INTERFACE)
                Info.correctACARSProfile = True
                Return True
            Else
                ' To reach this point both ACARS files were found, so the user is prompted to
                ' select the profile and restart ProSim.
                If _proSimUtilsMenuExists Then
                    MsgBox("Please select ProSimUtils profile from Prosim->Configuration->ACARS" & vbCrLf & "Restart ProSim737", , "WARNING")
                    mySYS.log.addlog("ProSimUtils is not selected in Prosim Config", clsLog.Level.WARN, Me._INTERFACE)
                    Info.correctACARSProfile = False
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            handleException(ex, Me._INTERFACE, "CheckACARSProfile: Unable to read config.xml to get ACARS Profile selected (" & _configFile & ")")
            Return False
        End Try
    End Function
#End Region
#Region "route"
    ''' <summary>
    ''' Writes the route into ProSim's companyroutes.xml under the name PROSIMUTILS, which is the
    ''' name that validateRoute and acceptRoute query. This method therefore has to run before them.
    ''' </summary>
    Public Function saveRouteToCompanyRoutes(ByVal route As String) As Boolean
        Try
            Dim _companyRoutesXMLFileName As String = mySYS.config.hx("ProSim737.Folder") & "\" & "companyroutes.xml"
            ' A missing file is created with an empty companyroutes root so that the load below
            ' always has a document.
            If File.Exists(_companyRoutesXMLFileName) Then
                mySYS.log.addlog("Company Routes file found!", clsLog.Level.VERB, Me._INTERFACE)
            Else
                mySYS.log.addlog(String.Format("Company Routes file NOT found ({0}) creating it!", _companyRoutesXMLFileName), clsLog.Level.WARN, Me._INTERFACE)
                File.WriteAllText(_companyRoutesXMLFileName, "<companyroutes/>")
            End If

            Dim _xml_doc As New Xml.XmlDocument
            _xml_doc.Load(_companyRoutesXMLFileName)

            ' Set the node
            Dim _selectionsNode As Xml.XmlNode
            ' Every route this code adds is a direct child of this root node.
            _selectionsNode = _xml_doc.DocumentElement.SelectSingleNode("/companyroutes")

            'delete all nodes with name ProSimUtils:
            Dim _node As XmlNode
            ' Removes earlier PROSIMUTILS entries so only one exists after the save. A child with
            ' no name attribute throws, and the Catch returns False.
            For Each _node In _selectionsNode
                If _node.Attributes("name").Value = "PROSIMUTILS" Then
                    _selectionsNode.RemoveChild(_node)
                End If
            Next

            ' The new route element carries the raw route text as its inner text.
            Dim _routeElement As Xml.XmlElement
            _routeElement = _xml_doc.CreateElement("route")
            _routeElement.SetAttribute("name", "PROSIMUTILS")
            _routeElement.InnerText = route
            _selectionsNode.AppendChild(_routeElement)
            _xml_doc.Save(_companyRoutesXMLFileName)
            mySYS.log.addlog("SAVED ROUTE: " & route, clsLog.Level.DEBUG, Me._INTERFACE)
            ' Blocks the calling thread for 3000 ms after saving and before reporting success.
            System.Threading.Thread.Sleep(3000)
            Return True

        Catch ex As Exception
            mySYS.log.addlog("Unable to save route to companyRoutes file: " & vbCrLf & ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' result = 0 --> Valid route 
    ''' result = 1 --> Valid route, but invalid waypoints???
    ''' result = 2 --> Invalid route
    ''' result = 99 --> Unknown error
    ''' </summary>
    Public Function validateRoute() As Integer   'returns "0" for valid route, "1" for valid route but invalid waypoints, "2" for invalid route, "99" for unknown error
        Try
            mySYS.log.addlog("Validating company file route...", clsLog.Level.DEBUG, Me._INTERFACE)
            ' Asks ProSim's HTTP endpoint to check the route named PROSIMUTILS. Host and port come
            ' from config.
            Dim _companyRouteValidateCMD As String = String.Format("http://{0}:{1}/{2}", mySYS.config.hx("ProSim737.IPAddress"), mySYS.config.hx("ProSim737.Port"), "xml?query=companyRoute&route=PROSIMUTILS")
            Dim _result As String = getHTML(_companyRouteValidateCMD, True)
            Dim _XMLDOC As XmlDocument = New XmlDocument
            _XMLDOC.LoadXml(_result)
            Dim _prosimResponse As XmlNode = _XMLDOC.DocumentElement.SelectSingleNode("/root")
            ' The <success> text must convert with CBool ("true"/"false"). A missing node or
            ' unparsable text throws, and the method returns 99.
            If CBool(_prosimResponse.SelectSingleNode("success").InnerText) Then
                ' A successful query with no answer/route/legs nodes is treated as a route whose
                ' waypoints did not resolve, and returns 1.
                If _prosimResponse.SelectNodes("answer/route/legs").Count > 0 Then
                    mySYS.log.addlog("ROUTE VALID", clsLog.Level.DEBUG, Me._INTERFACE)
                    Return 0
                Else
                    mySYS.log.addlog("ROUTE WITH INVALID WAYPOINTS", clsLog.Level.WARN, Me._INTERFACE)
                    Return 1
                End If
            Else
                mySYS.log.addlog("ROUTE NOT FOUND", clsLog.Level.ERROR, Me._INTERFACE)
                Return 2
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to validate route " & ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return 99
        End Try
    End Function
    ''' <summary>
    ''' Has no Try block, so network errors and malformed XML propagate to the caller instead of
    ''' returning False.
    ''' </summary>
    Public Function acceptRoute() As Boolean
        mySYS.log.addlog("Route valid, loading route into FMS...", clsLog.Level.DEBUG, Me._INTERFACE)
        ' The query uses load= instead of route=, which tells ProSim to load the saved PROSIMUTILS
        ' route rather than only check it.
        Dim _companyRouteValidateCMD As String = String.Format("http://{0}:{1}/{2}", mySYS.config.hx("ProSim737.IPAddress"), mySYS.config.hx("ProSim737.Port"), "xml?query=companyRoute&load=PROSIMUTILS")
        Dim _result As String = getHTML(_companyRouteValidateCMD, True)
        Dim _XMLDOC As XmlDocument = New XmlDocument
        _XMLDOC.LoadXml(_result)
        ' The success flag is read the same way as in validateRoute.
        Dim _prosimResponse As XmlNode = _XMLDOC.DocumentElement.SelectSingleNode("/root")
        If CBool(_prosimResponse.SelectSingleNode("success").InnerText) Then
            mySYS.log.addlog("LOAD OK", clsLog.Level.DEBUG, Me._INTERFACE)
            Return True
        Else
            mySYS.log.addlog("LOAD FAIL", clsLog.Level.ERROR, Me._INTERFACE)
            Return False
        End If
    End Function
#End Region
#Region "aircraft"
    ''' <summary>
    ''' Sends an ACARS uplink to the ProSim CDU. It returns False when the link status is 2, when an
    ''' exception occurs, or when the reply contains a false success element.
    ''' </summary>
    Public Function send2CDU(ByVal msg As clsMessages.DataLinkMessage) As Boolean
        Try
            mySYS.log.addlog("Sending message to CDU: " & msg.rawContent, clsLog.Level.INFO, Me._INTERFACE)

            ' Runs before the status check, so this call happens even when the message is then
            ' dropped.
            Acars.AcarsUtils.ApplyComDelay("")

            ' Status 2 is set in the constructor and on disconnect. No HTTP request is made before
            ' the first connect or after the link is lost.
            If mySYS.prosim.Info.status = 2 Then Return False

            ' The raw content is URL-encoded so that spaces, ampersands and line breaks survive in
            ' the query string.
            Dim _t As String = HttpUtility.UrlEncode(msg.rawContent)
            Dim _cmd As String = String.Format("http://{0}:{1}/xml?query=acars&type=uplink&message={2}&content={3}", mySYS.config.hx("ProSim737.IPAddress"), mySYS.config.hx("ProSim737.Port"), msg.ProSimMessageID, _t)
            Dim responseFromServer As String = ""
            ' A synchronous GET that blocks the caller until ProSim answers. Transport errors go
            ' to the Catch and return False.
            Dim request As WebRequest = WebRequest.Create(_cmd)
            Dim response As WebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            reader.Close()

            mySYS.log.addlog(responseFromServer, clsLog.Level.DEBUG, Me._INTERFACE)

            ' Only an explicit false success element counts as failure. Any other reply, including
            ' one without a success element, is reported as sent.
            If responseFromServer.ToUpper.Contains("<SUCCESS>FALSE</SUCCESS>") Then
                mySYS.log.addlog("MESSAGE NOT SENT!", clsLog.Level.ERROR, Me._INTERFACE)
                Return False
            Else
                mySYS.log.addlog("Message sent!", clsLog.Level.DEBUG, Me._INTERFACE)
                Return True
            End If

        Catch ex As Exception
            mySYS.log.addlog("Unable to send message to ProSimCDU: " & ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same request and reply handling as send2CDU, but without the com delay. msg.data is inserted
    ''' into the query without URL encoding.
    ''' </summary>
    Public Function sendDataPacket2CDU(ByVal msg As clsMessages.dataPacket) As Boolean
        Try
            mySYS.log.addlog("Sending data packet: " & msg.data, clsLog.Level.INFO, Me._INTERFACE)

            ' Returns False without contacting ProSim while the status is 2.
            If mySYS.prosim.Info.status = 2 Then Return False

            Dim _cmd As String = String.Format("http://{0}:{1}/xml?query=acars&type=uplink&message={2}&content={3}", mySYS.config.hx("ProSim737.IPAddress"), mySYS.config.hx("ProSim737.Port"), msg.ProSimMessageID, msg.data)
            Dim responseFromServer As String = ""
            Dim request As WebRequest = WebRequest.Create(_cmd)
            Dim response As WebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            reader.Close()

            mySYS.log.addlog(responseFromServer, clsLog.Level.DEBUG, Me._INTERFACE)

            If responseFromServer.ToUpper.Contains("<SUCCESS>FALSE</SUCCESS>") Then
                mySYS.log.addlog("DATA PACKET NOT SENT!", clsLog.Level.ERROR, Me._INTERFACE)
                Return False
            Else
                mySYS.log.addlog("Data packet sent!", clsLog.Level.DEBUG, Me._INTERFACE)
                Return True
            End If

        Catch ex As Exception
            mySYS.log.addlog("Unable to send data packet to ProSimCDU: " & ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            Return False
        End Try
    End Function
#End Region
#Region "proSimWebServer"    ' Handles HTTP requests to get DataRefs
    ''' <summary>
    ''' Answers the local web server's dataRef requests. Every reply is an XML string except
    ''' listdatarefs and activefailures, which switch the content type to HTML.
    ''' </summary>
    Public Function ProcessHTTPRequest(ByVal request As System.Uri) As clsWebServer.httpResponse
        Dim result As New clsWebServer.httpResponse
        result.ContentType = "text/xml"

        Try
            ' Requests are refused with error 150 until link_onConnect has finished and set
            ' isRunning.
            If Me.isRunning Then
                ' A request without a command parameter is rejected with error 9001. An
                ' unrecognised command falls to Case Else and returns 9002.
                If Not validKey("command", request) Then
                    result.ResponseString = XmlResponder.fromError(9001, request.ToString, "", "")
                    Return result
                End If

                ' The command is lowercased before matching, so "ReadDataRef" and "readdataref"
                ' select the same case.
                Select Case HttpUtility.ParseQueryString(request.Query).Get("command").ToLower
                    Case "readdataref"
                        Dim params As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"dataref"}, False, True)
                        If params("result") = "True" Then
                            ' A comma in the dataref parameter switches to the multi-value reply,
                            ' where each name is looked up on its own.
                            If params("dataref").Contains(",") Then
                                result.ResponseString = readDataRef(params("dataref").Split(","), request.ToString)
                            Else
                                result.ResponseString = readDataRef(New String() {params("dataref")}, request.ToString)
                            End If
                        Else
                            result.ResponseString = XmlResponder.fromError(199, request.ToString, "", params("errorMessage"))
                        End If

                    Case "writedataref"
                        Dim params As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"dataref", "value"}, False, True)

                        ' Parameter validation reports its outcome as the string "True" in
                        ' params("result"); any other value returns error 199 with the validator's
                        ' message.
                        If params("result") = "True" Then
                            result.ResponseString = writeDataRef(params("dataref"), params("value"), request.ToString)
                        Else
                            result.ResponseString = XmlResponder.fromError(199, request.ToString, "", params("errorMessage"))
                        End If
                    ' Lists every known dataRef as "name | description | type" lines inside a pre
                    ' block, in dictionary order.
                    Case "listdatarefs"
                        Dim _msg As String = "<pre>"
                        For Each str As KeyValuePair(Of String, DataRefDescription) In Me.data
                            Dim _d As DataRefDescription = str.Value
                            _msg &= String.Format("{0} | {1} | {2}", _d.Name, _d.Description, _d.DataType) & vbNewLine
                            _d = Nothing
                        Next
                        result.ResponseString = _msg
                        result.ContentType = "text/html"
                    ' Shows the description of each failure held by the currently armed failures.
                    Case "activefailures"
                        result.ResponseString = showFailures()
                        result.ContentType = "text/html"
                    Case Else
                        result.ResponseString = XmlResponder.fromError(9002, request.ToString, "", "")
                End Select
            Else
                result.ResponseString = XmlResponder.fromError(150, request.ToString, "", "")
            End If

            Return result
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
            result.ResponseString = XmlResponder.fromException(ex, request.ToString, True)
            Return result
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Builds the current INIT data and sends it as the technical.response.initialize uplink. The
    ''' content is appended to the URL as-is, and the reply is ignored.
    ''' </summary>
    Private Sub sendInitialization()
        Try
            Dim _newINIT As New clsACARS.clsINIT
            Dim _msg As String
            ' UpdateInit runs before getInitString so that the string reflects current data.
            _newINIT.UpdateInit()
            _msg = _newINIT.getInitString()
            mySYS.log.addlog("Sending Initialization: " & _msg, clsLog.Level.INFO, Me._INTERFACE)
            Dim _cmd As String = "http://" & mySYS.config.hx("ProSim737.IPAddress") & ":" & mySYS.config.hx("ProSim737.Port") & "/xml?query=acars&type=uplink&message=technical.response.initialize&content=" & _msg
            Call getHTML(_cmd, True)
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, Me._INTERFACE)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a pre block with one failure description per line, grouped by armed failure in
    ''' arming order. On an exception the exception text becomes the response body.
    ''' </summary>
    Private Function showFailures() As String
        Try
            Dim _msg As New StringBuilder
            For Each armFailure As ArmedFailure In armedFailures
                For Each failure As Failure In armFailure.failures
                    _msg.AppendLine(failure.description)
                Next
            Next

            Return "<pre>" & _msg.ToString
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function
#Region "doors"
    ''' <summary>
    ''' Maps external door numbers to ProSim door DataRefs and drives them when door syncing is
    ''' enabled.
    ''' </summary>
    Public Class clsDoors
        Private _interface = "PROSIM.DOORS"
        ''' <summary>
        ''' Maps a door id from doorMappings.xml to the names of the ProSim doors it controls. One
        ''' id may map to several names.
        ''' </summary>
        Dim doorMapDictionary As Dictionary(Of Integer, ArrayList) = New Dictionary(Of Integer, ArrayList)
        ''' <summary>
        ''' Maps door names to the DataRefs owned by the outer clsProsim instance. It stays empty
        ''' until setDoorsDictionary runs.
        ''' </summary>
        Public doors As Dictionary(Of String, DataRef) = New Dictionary(Of String, DataRef)
        ''' <summary>
        ''' Only the mappings file is loaded here. The DataRef dictionary is filled separately
        ''' because it reads through mySYS.prosim.
        ''' </summary>
        Public Sub New()
            Me.loadDoorMappings()
        End Sub
        ''' <summary>
        ''' Must run before commandDoor can resolve any door name. The keys set here are the names
        ''' that doorMappings.xml has to use, with exact letter case.
        ''' </summary>
        Public Sub setDoorsDictionary()
            Me.doors.Clear()
            Me.doors.Add("FWD_ENTRY", mySYS.prosim.doors_fwd_entry)
            Me.doors.Add("AFT_ENTRY", mySYS.prosim.doors_aft_entry)
            Me.doors.Add("FWD_SERVICE", mySYS.prosim.doors_fwd_service)
            Me.doors.Add("AFT_SERVICE", mySYS.prosim.doors_aft_service)
            Me.doors.Add("FWD_CARGO", mySYS.prosim.doors_fwd_cargo)
            Me.doors.Add("AFT_CARGO", mySYS.prosim.doors_aft_cargo)
        End Sub

        ''' <summary>
        ''' Expects a root mappings element whose children carry an integer id and contain child
        ''' elements with a name attribute. A missing file is only logged, leaving any earlier
        ''' mappings in place.
        ''' </summary>
        Public Sub loadDoorMappings()
            Try
                Dim _configFile = Application.StartupPath & "\config\doorMappings.xml"
                If fileExists(_configFile) Then
                    Me.doorMapDictionary.Clear()
                    Dim _fileContent = IO.File.ReadAllText(_configFile)
                    ' Parsing the whole text at once means malformed XML throws before the old
                    ' mappings are touched by the loop.
                    Dim doorMappings = System.Xml.Linq.XDocument.Parse(_fileContent).Element("mappings").Elements.ToList()
                    For Each _mapping As System.Xml.Linq.XElement In doorMappings
                        For Each _prosimVar As System.Xml.Linq.XElement In _mapping.Elements.ToList
                            mySYS.log.addlog(String.Format("Door mapping FS: {0} => PROSIM: {1}", _mapping.Attribute("id").Value, _prosimVar.Attribute("name").Value), clsLog.Level.DEBUG, _interface)
                            ' The string id is converted to the Integer key under Option Strict
                            ' Off. An id that is not a number throws, and the error is logged as a
                            ' mapping failure.
                            If Not Me.doorMapDictionary.ContainsKey(_mapping.Attribute("id").Value) Then
                                Me.doorMapDictionary.Add(_mapping.Attribute("id").Value, New ArrayList)
                            End If
                            Me.doorMapDictionary(_mapping.Attribute("id").Value).Add(_prosimVar.Attribute("name").Value)
                        Next
                    Next
                Else
                    mySYS.log.addlog("Door mappings file not found", clsLog.Level.ERROR, _interface)
                End If
            Catch ex As Exception
                mySYS.log.addlog("Error mapping doors: " & ex.ToString, clsLog.Level.FATAL, _interface)
            End Try
        End Sub
        ''' <summary>
        ''' door is zero-based while the mapping ids start at 1. For example, with id 1 mapped to
        ''' FWD_ENTRY and AFT_ENTRY, commandDoor(0, True) sets both doors open.
        ''' </summary>
        Public Sub commandDoor(ByVal door As Integer, ByVal command As Boolean)
            Try
                ' The config value is converted to Boolean, so door commands are ignored unless
                ' the SyncDoors setting converts to True.
                If mySYS.config.hx("ProSim737.SyncDoors") Then
                    ' An id with no mapping, or a name missing from doors, throws
                    ' KeyNotFoundException. This is logged with the door number and command, and
                    ' doors set earlier in the loop keep their new value.
                    For Each _prosimDoor As String In Me.doorMapDictionary(door + 1)
                        Me.doors(_prosimDoor).value = command
                        mySYS.log.addlog(String.Format("Setting door {0}: {1}", _prosimDoor, command), clsLog.Level.DEBUG, _interface)
                    Next
                End If
            Catch ex As Exception
                mySYS.log.addlog(String.Format("Error commanding door {0} to {1}: {2}", door, command, ex.ToString), clsLog.Level.FATAL, _interface)
            End Try
        End Sub
    End Class
#End Region
End Class
End Namespace
