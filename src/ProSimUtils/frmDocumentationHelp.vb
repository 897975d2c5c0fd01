Namespace ProSimUtils
'Help > Support: the program's name, version and where to find help
Public Class frmDocumentationHelp
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSupport As New Label
    Friend WithEvents btnOK As New Button

    Public Sub New()
        Me.Text = "Support"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 150)
        lblSupport.SetBounds(12, 12, 336, 90)
        lblSupport.Text = Acars.ApplicationLoader._appName & " " & Acars.ApplicationLoader._appVersion & vbCrLf & vbCrLf &
            "Documentation: Help > Documentation" & vbCrLf &
            "Log files: " & Acars.ApplicationLoader._logPath
        btnOK.SetBounds(273, 114, 75, 24)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        Me.AcceptButton = btnOK
        Me.Controls.AddRange(New Control() {lblSupport, btnOK})
    End Sub

End Class
End Namespace
