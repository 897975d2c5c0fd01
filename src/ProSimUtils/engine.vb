' Declares a log module tag; its constructor takes an engine number but keeps nothing.
Option Compare Text

Namespace ProSimUtils
Public Class engine

    Private Shared _module As String = "AIRCRAFT.ENGINE"

    Public Sub New(ByVal engNo As Integer)

    End Sub

End Class
End Namespace
