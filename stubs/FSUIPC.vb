' Stand-in for the FSUIPC client library: offsets are bytes in one shared in-memory block (the simulated flight sim memory).
Imports System.Collections
Imports System.Collections.Generic
Imports System.Text

Namespace FSUIPC

    ' Values of the sim type word at offset 0x3308
    Public Enum FlightSim
        FS2K4 = 7
        FSX = 8
        Prepar3d = 10
    End Enum

    ' The connection state as FlightSimBridge.Info.status holds it
    Public Enum FS_STATUS
        READY = 0
    End Enum

    Public Class FSUIPCException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Friend Interface IOffset
        Function Flush() As Boolean
        Sub Load()
    End Interface

    Public NotInheritable Class FSUIPCConnection

        Friend Shared ReadOnly Memory As New Dictionary(Of Integer, Byte)
        Private Shared ReadOnly Groups As New Dictionary(Of String, List(Of WeakReference))
        Private Shared _open As Boolean

        Private Sub New()
        End Sub

        Public Shared Sub Open()
            SyncLock Memory
                If _open Then Throw New FSUIPCException("FSUIPC Error #1: FSUIPC_ERR_OPEN. The connection to FSUIPC is already open.")
                ' a connected sim reports its FSUIPC version (0x3304) and sim type (0x3308)
                If BitConverter.ToInt32(Peek(&H3304, 4), 0) = 0 Then Poke(&H3304, BitConverter.GetBytes(&H49740000))
                If BitConverter.ToInt16(Peek(&H3308, 2), 0) = 0 Then Poke(&H3308, BitConverter.GetBytes(CShort(FlightSim.FSX)))
                _open = True
            End SyncLock
        End Sub

        Public Shared Sub Close()
            SyncLock Memory
                _open = False
            End SyncLock
        End Sub

        Public Shared ReadOnly Property FlightSimVersionConnected As FlightSim
            Get
                SyncLock Memory
                    Return CType(BitConverter.ToInt16(Peek(&H3308, 2), 0), FlightSim)
                End SyncLock
            End Get
        End Property

        ' Writes the offsets of the group that changed since the last Process, then reads all the others
        Public Shared Sub Process(ByVal group As String)
            SyncLock Memory
                If Not _open Then Throw New FSUIPCException("FSUIPC Error #9: FSUIPC_ERR_NOTOPEN. The connection to FSUIPC is not open.")
                Dim refs As List(Of WeakReference) = Nothing
                If Not Groups.TryGetValue(group, refs) Then Return
                refs.RemoveAll(Function(w) Not w.IsAlive)
                Dim reads As New List(Of IOffset)
                For Each w As WeakReference In refs
                    Dim o As IOffset = TryCast(w.Target, IOffset)
                    If o IsNot Nothing AndAlso Not o.Flush() Then reads.Add(o)
                Next
                If ControlWritten Then RunControl()
                For Each o As IOffset In reads
                    o.Load()
                Next
            End SyncLock
        End Sub

        Friend Shared Sub Register(ByVal group As String, ByVal o As IOffset)
            SyncLock Memory
                If Not Groups.ContainsKey(group) Then Groups.Add(group, New List(Of WeakReference))
                Groups(group).Add(New WeakReference(o))
            End SyncLock
        End Sub

        Friend Shared Sub Unregister(ByVal group As String, ByVal o As IOffset)
            SyncLock Memory
                Groups(group).RemoveAll(Function(w) w.Target Is o)
            End SyncLock
        End Sub

        ' A control number written to 0x3110 (its parameter at 0x3114) is carried out by the sim once its group is written;
        ' the one the sim's state here answers to is the aircraft exit (66390), which moves the airstairs (0x2A48, 0 retracted - 100 extended)
        Friend Shared ControlWritten As Boolean

        Private Shared Sub RunControl()
            ControlWritten = False
            If BitConverter.ToInt32(Peek(&H3110, 4), 0) = 66390 Then
                Poke(&H2A48, BitConverter.GetBytes(If(BitConverter.ToDouble(Peek(&H2A48, 8), 0) = 0, 100.0, 0.0)))
            End If
        End Sub

        Friend Shared Function Peek(ByVal address As Integer, ByVal length As Integer) As Byte()
            Dim b(length - 1) As Byte
            For i As Integer = 0 To length - 1
                Memory.TryGetValue(address + i, b(i))
            Next
            Return b
        End Function

        Friend Shared Sub Poke(ByVal address As Integer, ByVal b() As Byte)
            For i As Integer = 0 To b.Length - 1
                Memory(address + i) = b(i)
            Next
        End Sub
    End Class

    Public Class Offset(Of T)
        Implements IOffset

        Private ReadOnly _group As String
        Private ReadOnly _address As Integer
        Private ReadOnly _length As Integer
        Private ReadOnly _writeOnly As Boolean
        Private _value As T
        Private _set As Boolean
        Private _synced() As Byte

        Public Sub New(ByVal dataGroupName As String, ByVal address As Integer, Optional ByVal length As Integer = 0, Optional ByVal isWriteOnly As Boolean = False)
            _group = dataGroupName
            _address = address
            _writeOnly = isWriteOnly
            Select Case GetType(T)
                Case GetType(Byte) : _length = 1
                Case GetType(Short) : _length = 2
                Case GetType(Integer), GetType(Single) : _length = 4
                Case GetType(Long), GetType(Double) : _length = 8
                Case GetType(String) : _length = If(length > 0, length, 255)
                Case GetType(BitArray) : _length = If(length > 0, length, 1)
                Case Else : Throw New FSUIPCException("Offset type not supported: " & GetType(T).Name)
            End Select
            _synced = New Byte(_length - 1) {}
            _value = FromBytes(_synced)
            FSUIPCConnection.Register(dataGroupName, Me)
        End Sub

        ' address given as hex text, e.g. "&H3367"
        Public Sub New(ByVal dataGroupName As String, ByVal address As String)
            Me.New(dataGroupName, ParseHex(address))
        End Sub

        Private Shared Function ParseHex(ByVal text As String) As Integer
            text = text.Trim()
            If text.StartsWith("&H", StringComparison.OrdinalIgnoreCase) OrElse text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then text = text.Substring(2)
            Return Convert.ToInt32(text, 16)
        End Function

        Public ReadOnly Property Address As Integer
            Get
                Return _address
            End Get
        End Property

        Public Property Value As T
            Get
                Return _value
            End Get
            Set(ByVal v As T)
                _value = v
                _set = True
            End Set
        End Property

        ' Leaves its group: Process no longer writes or reads it
        Public Sub Disconnect()
            FSUIPCConnection.Unregister(_group, Me)
        End Sub

        ' Written when Value was set, or a BitArray was changed in place
        Private Function Flush() As Boolean Implements IOffset.Flush
            Dim b() As Byte = ToBytes(_value)
            If Not (_set OrElse (TypeOf _value Is BitArray AndAlso Not b.SequenceEqual(_synced))) Then Return _writeOnly
            FSUIPCConnection.Poke(_address, b)
            If _address = &H3110 Then FSUIPCConnection.ControlWritten = True
            _synced = b
            _set = False
            Return True
        End Function

        Private Sub Load() Implements IOffset.Load
            _synced = FSUIPCConnection.Peek(_address, _length)
            _value = FromBytes(_synced)
        End Sub

        Private Function ToBytes(ByVal v As T) As Byte()
            Dim o As Object = v
            Select Case GetType(T)
                Case GetType(Byte) : Return New Byte() {CByte(o)}
                Case GetType(Short) : Return BitConverter.GetBytes(CShort(o))
                Case GetType(Integer) : Return BitConverter.GetBytes(CInt(o))
                Case GetType(Single) : Return BitConverter.GetBytes(CSng(o))
                Case GetType(Long) : Return BitConverter.GetBytes(CLng(o))
                Case GetType(Double) : Return BitConverter.GetBytes(CDbl(o))
                Case GetType(String)
                    Dim b(_length - 1) As Byte
                    Dim s() As Byte = Encoding.ASCII.GetBytes(If(CStr(o), ""))
                    Array.Copy(s, b, Math.Min(s.Length, _length - 1))
                    Return b
                Case Else
                    Dim bits As BitArray = If(DirectCast(o, BitArray), New BitArray(_length * 8))
                    Dim b(Math.Max(_length, (bits.Length + 7) \ 8) - 1) As Byte
                    bits.CopyTo(b, 0)
                    ReDim Preserve b(_length - 1)
                    Return b
            End Select
        End Function

        Private Function FromBytes(ByVal b() As Byte) As T
            Dim o As Object
            Select Case GetType(T)
                Case GetType(Byte) : o = b(0)
                Case GetType(Short) : o = BitConverter.ToInt16(b, 0)
                Case GetType(Integer) : o = BitConverter.ToInt32(b, 0)
                Case GetType(Single) : o = BitConverter.ToSingle(b, 0)
                Case GetType(Long) : o = BitConverter.ToInt64(b, 0)
                Case GetType(Double) : o = BitConverter.ToDouble(b, 0)
                Case GetType(String)
                    Dim n As Integer = Array.IndexOf(b, CByte(0))
                    o = Encoding.ASCII.GetString(b, 0, If(n < 0, b.Length, n))
                Case Else : o = New BitArray(CType(b.Clone(), Byte()))
            End Select
            Return DirectCast(o, T)
        End Function
    End Class

End Namespace
