' Appends a diagnostic entry with module title, message, stack trace and time to a per-day text
' file in an error folder beside the executable. The folder is created on demand. The file name is
' the year followed by the month and day padded to two digits, plus .debug.txt, so all entries
' from one day share a file.
Imports System.Windows.Forms
Imports System.IO

Namespace ProSimUtils
<CLSCompliant(True)> _
Public Class clsDebugger

    Public Sub WriteToErrorLog(ByVal msg As String, ByVal stkTrace As String, ByVal title As String)
        If Not Directory.Exists(Application.StartupPath & "\error\") Then
            Directory.CreateDirectory(Application.StartupPath & "\error\")
        End If

        Dim filename As String
        Dim objFileStream As FileStream
        Dim objStreamWriter As StreamWriter
        Dim objFileStream2 As FileStream
        Dim objStreamWriter2 As StreamWriter


        filename = ""
        filename = filename & Now.Year.ToString("#00") & Now.Month.ToString("#00") & Now.Day.ToString("#00")

        ' Open or create the log file.
        objFileStream = New FileStream(Application.StartupPath & "\error\" & filename & ".debug.txt", FileMode.OpenOrCreate, _
                    FileAccess.ReadWrite)

        ' This first open only makes sure the file exists; nothing is written before both streams
        ' close.
        objStreamWriter = New StreamWriter(objFileStream)

        objStreamWriter.Close()
        objFileStream.Close()


        ' Now open the file for appending.
        objFileStream2 = New FileStream(Application.StartupPath & "\error\" & filename & ".debug.txt", FileMode.Append, _
                    FileAccess.Write)

        ' Append mode places the writes after existing content. File errors are not caught here
        ' and reach the caller.
        objStreamWriter2 = New StreamWriter(objFileStream2)

        ' Write some text to the log file.
        objStreamWriter2.Write("Module: " & title & vbNewLine)
        objStreamWriter2.Write("Message: " & msg & vbNewLine)
        objStreamWriter2.Write("StackTrace: " & stkTrace & vbNewLine)
        objStreamWriter2.Write("Date/Time: " & DateTime.Now.ToString() & vbNewLine)
        objStreamWriter2.Write("===========================================================================================" & vbNewLine)
        ' Close out the streams.

        objStreamWriter2.Close()
        objFileStream2.Close()
    End Sub

End Class
End Namespace
