' A window that shows the text of mySYS.log.getLog("ALL"), reloaded on opening, on the update-once
' button, or on every timer tick while auto-update is checked; the purge button calls
' mySYS.log.Purge without reloading.
Option Compare Text

Namespace ProSimUtils
Public Class frmLog
    Private _loggertype = "LOG"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        updateLogWindow()
    End Sub

    Private Sub updateLogWindow()
        txtLogWindow.Text = mySYS.log.getLog("ALL")
        ' The whole text is replaced on each refresh, so the caret is moved to the end and
        ' scrolled to, keeping the newest entries in view.
        txtLogWindow.SelectionStart = txtLogWindow.Text.Length
        txtLogWindow.ScrollToCaret()
    End Sub

    Private Sub btn_log_close_Click(sender As Object, e As EventArgs) Handles btn_log_close.Click
        Me.Close()
    End Sub

    Private Sub timerAutoUpdate_Tick(sender As Object, e As EventArgs) Handles timerAutoUpdate.Tick
        updateLogWindow()
    End Sub

    Private Sub chkLogAutoUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles chkLogAutoUpdate.CheckedChanged
        ' The timer runs only while the box is checked.
        timerAutoUpdate.Enabled = chkLogAutoUpdate.Checked
    End Sub

    Private Sub btnLogUpdateOnce_Click(sender As Object, e As EventArgs) Handles btnLogUpdateOnce.Click
        updateLogWindow()
    End Sub

    Private Sub btnLogPurge_Click(sender As Object, e As EventArgs) Handles btnLogPurge.Click
        ' The window keeps showing the old text until the next refresh.
        mySYS.log.Purge()
    End Sub

End Class
End Namespace
