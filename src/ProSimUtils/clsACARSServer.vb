' Holds the ProSim ACARS server's status number and message; lblStatus appends the message
' directly after a fixed label.
Option Compare Text

Imports System.Net.Sockets

Namespace ProSimUtils
Public Class clsACARSServer

    Structure _INFO
        Dim status As Integer
        Dim message As String

        Function lblStatus() As String
            Dim s As String = "prosim acars server"
            s &= Me.message
            Return s
        End Function
    End Structure

    Dim fp As String = "ACARSSERVER"

    Public Info As _INFO

End Class
End Namespace
