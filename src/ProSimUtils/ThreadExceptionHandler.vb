' Handles unhandled UI-thread exceptions by showing the exception's message, type and stack trace
' in an Abort/Retry/Ignore dialog, and exits the application when Abort is chosen.
Imports System.Threading
Imports System.Windows.Forms
Namespace ProSimUtils
Public Class ThreadExceptionHandler

    Public Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
        Try
            ' Exit the program if the user clicks Abort.
            Dim result As DialogResult = ShowThreadExceptionDialog(e.Exception)

            ' Retry and Ignore both just return, so the application keeps running after the failed
            ' event.
            If result = DialogResult.Abort Then
                Application.Exit()
            End If
        Catch
            ' Fatal error, terminate program
            ' using a simple dialog
            Try
                ' If building or showing the detailed dialog throws, a bare message box is tried,
                ' and the Finally exits the application even if that also fails.
                MessageBox.Show("Fatal Error", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Finally
                Application.Exit()
            End Try
        End Try
    End Sub

    Private Function ShowThreadExceptionDialog(e As Exception) As DialogResult
        Dim errorMsg As String = "Unhandled Exception:" & vbCrLf & vbCrLf & e.Message & vbCrLf & vbCrLf & e.[GetType]().ToString() & vbCrLf & vbCrLf & "Stack Trace:" & vbCrLf & e.StackTrace
        Return MessageBox.Show(errorMsg, "Application Error", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Stop)
    End Function

End Class
End Namespace
