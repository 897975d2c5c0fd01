' Creates a thread-pool timer that calls RefuelAircraft right away and then once every second,
' alongside a fuel-rate constant given in pounds per second.
Option Compare Text
Namespace ProSimUtils
Public Class clsRefuel

    Private Shared NAME_CLASS As String = "REFUEL"

    Private FuelConstant As Integer = 400 ' lb per seconds

    Private myTCB As New System.Threading.TimerCallback(AddressOf RefuelAircraft)

    Private myTimer As System.Threading.Timer

    Public Sub New()
        myTimer = New System.Threading.Timer(myTCB, Nothing, 0, 1000)
    End Sub

    Private Sub RefuelAircraft()

    End Sub

End Class
End Namespace
