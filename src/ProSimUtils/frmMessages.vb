' Shows the AOC data-link queue in a grid bound once at load, and rereads the uplink buffer size
' into a text box on each timer tick.
Option Strict Off
Namespace ProSimUtils
Public Class frmMessages


    Private Sub btn_ACARSmsg_close_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub frmAcarsLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MessageGrid.DataSource = mySYS.messages.PSUqueue(clsMessages.DataLinkQueues.AOC).queue
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles RefreshTimer.Tick
        ' Polled on each tick, so the shown size can lag by up to one timer interval.
        ProcessorUplinkBox.Text = mySYS.messages.bufferSize(clsMessages.bufferQueues.uplink)
    End Sub
End Class
End Namespace
