' Sets up the SmartLanding module: construction logs a line, creates a nested SmartRunway object
' and starts a background thread. That thread sleeps ten seconds, then raises a private event
' whose only handler does nothing. Both Info structures build their label by appending the message
' directly to a fixed prefix.
Imports System.Threading

Namespace ProSimUtils
Public Class clsSmartLanding

    Private MODULE_NAME As String = "SMARTLANDING"

	Private Delegate Sub UpdateHandler()

    Private Event DONOTHINGEvent As UpdateHandler
    Private Sub SLThread()
        Dim _SLThread As New Thread(AddressOf DONOTHINGEventBuff)
        ' Background, so the thread cannot keep the process running at shutdown.
        _SLThread.IsBackground = True
        _SLThread.Start()
    End Sub

    Private Sub DONOTHINGEventBuff()
        Thread.Sleep(10000)
        RaiseEvent DONOTHINGEvent()
    End Sub
    Private Sub DONOTHING1() Handles Me.DONOTHINGEvent
    End Sub

    Public Structure _INFO
		Dim status As Int32
        Dim message As String
        Dim metarPath As String
        Dim whazzupPath As String
        Dim url0 As ArrayList

        ''' <summary>
        ''' No separator is added: a message of " READY" gives "smartlanding READY".
        ''' </summary>
        Public Function lblStatus() As String
            Dim statusText As String = "smartlanding"
            statusText &= message
            Return statusText
        End Function
	End Structure
	Public Info As _INFO

    Public SmartRunway As clsSmartRunway

    Public Sub New()

        mySYS.log.addlog("Initializing SmartLanding module", clsLog.Level.INFO, MODULE_NAME)

        Me.SmartRunway = New clsSmartRunway

        SLThread()

    End Sub

	Public Class clsSmartRunway
		Private MODULE_NAME As String = "SMARTLANDING.SMARTRUNWAY"

		Public Structure _INFO
			Dim status As Int32
			Dim message As String

			Public Function lblStatus() As String
				Dim statusText As String = "smartrunway"
				statusText &= message
				Return statusText
			End Function
		End Structure

		Public Info As _INFO

		Public Sub New()
			mySYS.log.addlog("Initializing SmartRunway module", clsLog.Level.INFO, MODULE_NAME)
		End Sub
	End Class

End Class
End Namespace
