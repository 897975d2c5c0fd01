Namespace My
'the program's start: frmMain is the main form; thread exceptions go to ThreadExceptionHandler
Partial Friend Class MyApplication

    Protected Overrides Sub OnCreateMainForm()
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf New Global.ProSimUtils.ThreadExceptionHandler().Application_ThreadException
        Me.MainForm = Global.ProSimUtils.frmMain
    End Sub

End Class
End Namespace
