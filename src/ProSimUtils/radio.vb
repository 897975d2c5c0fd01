' Holds a radio's name, set once in the constructor and exposed read-only as an Object, and a
' frequency string that callers can read and replace freely with no checks.
Option Compare Text

Namespace ProSimUtils
Public Class radio

    Private Shared _module As String = "AIRCRAFT.RADIO"

    Private _radio As Object
    Public ReadOnly Property radioName() As Object
        Get
            Return _radio
        End Get

    End Property
    Private _frequency As String
    Public Property frequency() As String
        Get
            Return _frequency
        End Get
        Set(value As String)
            _frequency = value
        End Set
    End Property

    Public Sub New(ByVal radioName As String)
        Me._radio = radioName
    End Sub

End Class
End Namespace
