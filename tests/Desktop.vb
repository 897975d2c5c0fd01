'xdotool on the test run's X display, for the tests that drive the program's windows
Public Module Desktop
    Public Function Xdo(ParamArray args As String()) As String
        Using p = Process.Start(New ProcessStartInfo("xdotool", String.Join(" ", args)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim out = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return out.Trim()
        End Using
    End Function
End Module
