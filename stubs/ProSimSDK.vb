' Stand-in for the ProSim737 SDK client library: one always-present simulator whose datarefs live in memory in the connection.
Imports System.Collections.Generic
Imports System.Threading

Namespace ProSimSDK
    Public Enum DataRefStateEnum
        Ok
        NotConnected
        NotFound
    End Enum

    Public Class DataRefDescription
        Public Property Name As String
        Public Property DataType As String
        Public Property CanWrite As Boolean
        Public Property Description As String
    End Class

    Public Class Failure
        Public Property id As Integer
        Public Property name As String
        Public Property description As String
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal description As String)
            Me.id = id
            Me.name = name
            Me.description = description
        End Sub
    End Class

    Public Class ArmedFailure
        Public Shared Event onNew(ByVal failure As ArmedFailure)
        Public Event onRemove(ByVal failure As ArmedFailure)
        Public ReadOnly Property failures As List(Of Failure)
        Public Sub New(ByVal ParamArray failures() As Failure)
            Me.failures = New List(Of Failure)(failures)
            RaiseEvent onNew(Me)
        End Sub
        Public Sub Remove()
            RaiseEvent onRemove(Me)
        End Sub
    End Class

    Public Class ProSimConnect
        ' name | type | R(ead only) or W(ritable) | default (empty: False, 0 or "") | description
        Private Shared ReadOnly Table As String() = {
            "system.version                 | String  | R | 1.46b16 | ProSim737 version",
            "system.gates.B_NO_SMOKING_SIGN | Boolean | W |         | No smoking sign on",
            "system.gates.B_SEATBELT_SIGN   | Boolean | W |         | Seatbelt sign on",
            "doors.fwd_entry                | Boolean | W |         | Forward entry door open",
            "doors.aft_entry                | Boolean | W |         | Aft entry door open",
            "doors.fwd_service              | Boolean | W |         | Forward service door open",
            "doors.aft_service              | Boolean | W |         | Aft service door open",
            "doors.fwd_cargo                | Boolean | W |         | Forward cargo door open",
            "doors.aft_cargo                | Boolean | W |         | Aft cargo door open",
            "aircraft.gearDown              | Boolean | W |         | Landing gear down",
            "aircraft.ground                | Boolean | W |         | Aircraft on ground",
            "aircraft.engine1.running       | Boolean | W |         | Engine 1 running",
            "aircraft.engine2.running       | Boolean | W |         | Engine 2 running",
            "simulator.connected            | Boolean | W | True    | Flight simulator connected",
            "groundservice.groundpower      | Boolean | W |         | Ground power connected",
            "groundservice.pneumatic        | Boolean | W |         | Ground air connected",
            "aircraft.fms.origin            | String  | W |         | FMS origin airport",
            "aircraft.fms.destination       | String  | W |         | FMS destination airport",
            "aircraft.fms.flightNumber      | String  | W |         | FMS flight number",
            "aircraft.fms.cruiseAlt         | Int32   | W |         | FMS cruise altitude (ft)",
            "aircraft.fms.route             | String  | W |         | FMS route",
            "aircraft.balance.MAC           | Double  | W |         | Centre of gravity (% MAC)",
            "aircraft.altitude              | Double  | W |         | Altitude (ft)",
            "aircraft.speed.ground          | Double  | W |         | Ground speed (kt)",
            "aircraft.heading.true          | Double  | W |         | True heading (deg)",
            "aircraft.latitude              | Double  | W |         | Latitude (deg)",
            "aircraft.longitude             | Double  | W |         | Longitude (deg)",
            "aircraft.temperature.oat       | Double  | W |         | Outside air temperature (C)"}
        ' id | name | description; each failure is armed (true) and cleared (false) through the boolean dataref failure.<name>
        Private Shared ReadOnly FailureTable As String() = {
            "1 | engine.1.fire | Engine 1 fire",
            "2 | engine.2.fire | Engine 2 fire",
            "3 | hydraulics.A  | Hydraulic system A pressure loss",
            "4 | dual_bleed    | Bleed 1 + 2 press caution"}

        Public Event onConnect()
        Public Event onDisconnect()
        Private ReadOnly descriptions As New Dictionary(Of String, DataRefDescription)
        Private ReadOnly memory As New Dictionary(Of String, Object)
        Private ReadOnly listeners As New Dictionary(Of String, List(Of WeakReference))
        Private ReadOnly failureList As New List(Of Failure)
        Private ReadOnly armed As New Dictionary(Of String, ArmedFailure)
        Private _connected As Boolean

        Public Sub New()
            For Each row As String In Table
                Dim f = row.Split("|"c)
                Dim d As New DataRefDescription With {.Name = f(0).Trim, .DataType = f(1).Trim, .CanWrite = f(2).Trim = "W", .Description = f(4).Trim}
                descriptions.Add(d.Name, d)
                memory.Add(d.Name, ToType(If(f(3).Trim = "", Nothing, f(3).Trim), d.DataType))
            Next
            For Each row As String In FailureTable
                Dim f = row.Split("|"c)
                Dim failure As New Failure(CInt(f(0)), f(1).Trim, f(2).Trim)
                failureList.Add(failure)
                descriptions.Add("failure." & failure.name, New DataRefDescription With {.Name = "failure." & failure.name, .DataType = "Boolean", .CanWrite = True, .Description = "Failure armed: " & failure.description})
                memory.Add("failure." & failure.name, False)
            Next
        End Sub

        Public ReadOnly Property isConnected As Boolean
            Get
                Return _connected
            End Get
        End Property

        ' The simulator is always there: the host is not looked up. With asynchronous, onConnect comes on a thread of its own.
        Public Sub Connect(ByVal host As String, ByVal asynchronous As Boolean)
            _connected = True
            If asynchronous Then
                Dim t As New Thread(AddressOf RaiseConnect)
                t.IsBackground = True
                t.Start()
            Else
                RaiseConnect()
            End If
        End Sub
        Private Sub RaiseConnect()
            RaiseEvent onConnect()
        End Sub

        Public Function getDataRefDescriptions() As List(Of DataRefDescription)
            Return New List(Of DataRefDescription)(descriptions.Values)
        End Function

        Public Function getFailures() As List(Of Failure)
            Return New List(Of Failure)(failureList)
        End Function

        Friend Function State(ByVal name As String) As DataRefStateEnum
            If Not _connected Then Return DataRefStateEnum.NotConnected
            Return If(descriptions.ContainsKey(name), DataRefStateEnum.Ok, DataRefStateEnum.NotFound)
        End Function

        Public Function ReadDataRef(ByVal name As String) As Object
            CheckState(name)
            SyncLock memory
                Return memory(name)
            End SyncLock
        End Function

        Public Sub WriteDataRef(ByVal name As String, ByVal value As Object)
            CheckState(name)
            If Not descriptions(name).CanWrite Then Throw New InvalidOperationException("DataRef " & name & " is read only")
            Dim typed = ToType(value, descriptions(name).DataType)
            SyncLock memory
                If Object.Equals(memory(name), typed) Then Return
                memory(name) = typed
            End SyncLock
            If name.StartsWith("failure.") Then ArmOrClear(name.Substring("failure.".Length), CBool(typed))
            For Each ref As DataRef In Listening(name)
                ref.RaiseChange()
            Next
        End Sub

        ' arming makes the ArmedFailure (onNew); clearing removes it (onRemove)
        Private Sub ArmOrClear(ByVal failureName As String, ByVal arm As Boolean)
            SyncLock armed
                If arm Then
                    armed(failureName) = New ArmedFailure(failureList.Find(Function(f) f.name = failureName))
                ElseIf armed.ContainsKey(failureName) Then
                    armed(failureName).Remove()
                    armed.Remove(failureName)
                End If
            End SyncLock
        End Sub

        Friend Sub Register(ByVal ref As DataRef)
            SyncLock listeners
                If Not listeners.ContainsKey(ref.Name) Then listeners.Add(ref.Name, New List(Of WeakReference))
                listeners(ref.Name).Add(New WeakReference(ref))
            End SyncLock
        End Sub

        Private Function Listening(ByVal name As String) As List(Of DataRef)
            Dim live As New List(Of DataRef)
            SyncLock listeners
                If Not listeners.ContainsKey(name) Then Return live
                listeners(name).RemoveAll(Function(w) Not w.IsAlive)
                For Each w As WeakReference In listeners(name)
                    Dim ref = TryCast(w.Target, DataRef)
                    If ref IsNot Nothing Then live.Add(ref)
                Next
            End SyncLock
            Return live
        End Function

        Private Sub CheckState(ByVal name As String)
            Select Case State(name)
                Case DataRefStateEnum.NotConnected : Throw New InvalidOperationException("Not connected to ProSim")
                Case DataRefStateEnum.NotFound : Throw New ArgumentException("Unknown DataRef " & name)
            End Select
        End Sub

        Private Shared Function ToType(ByVal value As Object, ByVal dataType As String) As Object
            Select Case dataType
                Case "Boolean" : Return If(value Is Nothing, False, CBool(value))
                Case "Int32" : Return If(value Is Nothing, 0, CInt(value))
                Case "Double" : Return If(value Is Nothing, 0.0, CDbl(value))
                Case Else : Return If(value Is Nothing, "", CStr(value))
            End Select
        End Function
    End Class

    Public Class DataRef
        Public Event onDataChange()
        Public ReadOnly Property Name As String
        Private ReadOnly link As ProSimConnect

        Public Sub New(ByVal name As String, ByVal link As ProSimConnect)
            Me.Name = name
            Me.link = link
            link.Register(Me)
        End Sub

        Public ReadOnly Property DataRefState As DataRefStateEnum
            Get
                Return link.State(Name)
            End Get
        End Property

        ' Nothing until connected (and for unknown names).
        Public Property value As Object
            Get
                Return If(DataRefState = DataRefStateEnum.Ok, link.ReadDataRef(Name), Nothing)
            End Get
            Set(ByVal v As Object)
                link.WriteDataRef(Name, v)
            End Set
        End Property

        Friend Sub RaiseChange()
            RaiseEvent onDataChange()
        End Sub
    End Class
End Namespace
