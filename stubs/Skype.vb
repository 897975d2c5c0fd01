' Stand-in for the Skype4COM library (SKYPE4COMLib): a local call simulator that walks placed calls through their states.
Imports System.Threading

Namespace SKYPE4COMLib

    Public Enum TCallStatus
        clsRouting
        clsRinging
        clsInProgress
        clsFinished
        clsCancelled
        clsFailed
        clsRefused
    End Enum

    Public Enum TCallType
        cltOutgoingP2P
        cltIncomingP2P
    End Enum

    Public Class Client
        Private _running As Boolean = True

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return _running
            End Get
        End Property

        Public Sub Start(Optional ByVal Minimized As Boolean = False, Optional ByVal Nosplash As Boolean = False)
            _running = True
        End Sub

        Public Sub Minimize()
        End Sub
    End Class

    Public Class [Call]
        Friend Owner As Skype
        Public Property Id As Integer
        Public Property Type As TCallType = TCallType.cltOutgoingP2P
        Public Property Status As TCallStatus
        Public Property PartnerHandle As String = ""
        Public Property PartnerDisplayName As String = ""

        Public Sub Finish()
            Owner?.SetStatus(Me, TCallStatus.clsFinished)
        End Sub

        Public Sub Answer()
            Owner?.SetStatus(Me, TCallStatus.clsInProgress)
        End Sub
    End Class

    Public Class Skype
        Private Shared lastId As Integer = 0
        Private ReadOnly calls As New Dictionary(Of Integer, [Call])

        Public Event CallStatus(ByVal pCall As [Call], ByVal Status As TCallStatus)

        Public ReadOnly Property Client As New Client
        Public ReadOnly Property ApiWrapperVersion As String = "1.0.36.50"
        Public Property Protocol As Integer = 8

        Public Sub Attach(Optional ByVal Protocol As Integer = 5, Optional ByVal Wait As Boolean = True)
            Me.Protocol = Protocol
        End Sub

        Public ReadOnly Property [Call](ByVal Id As Integer) As [Call]
            Get
                SyncLock calls
                    Return calls(Id)
                End SyncLock
            End Get
        End Property

        Public Function PlaceCall(ByVal Target As String, Optional ByVal Target2 As String = "", Optional ByVal Target3 As String = "", Optional ByVal Target4 As String = "") As [Call]
            Dim c As New [Call] With {.Id = Interlocked.Increment(lastId), .Owner = Me, .Type = TCallType.cltOutgoingP2P, .PartnerHandle = Target, .PartnerDisplayName = Target}
            SyncLock calls
                calls(c.Id) = c
            End SyncLock
            Dim t As New Thread(Sub()
                                    For Each s In {TCallStatus.clsRouting, TCallStatus.clsRinging, TCallStatus.clsInProgress}
                                        Thread.Sleep(1000)
                                        If c.Status = TCallStatus.clsFinished Then Return
                                        SetStatus(c, s)
                                    Next
                                End Sub)
            t.IsBackground = True
            t.Start()
            Return c
        End Function

        Friend Sub SetStatus(ByVal c As [Call], ByVal s As TCallStatus)
            c.Status = s
            RaiseEvent CallStatus(c, s)
        End Sub
    End Class

End Namespace
