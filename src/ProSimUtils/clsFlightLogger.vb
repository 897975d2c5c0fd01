' Writes a plain-text log for each flight into a flights folder under the startup path. The
' constructor ensures the folder exists. createFlight names the file from the UTC time and the
' current leg and writes a header, after which logEvent and closeFlight append timestamped lines
' to that same file through appendLog. createFlight must run first, because the file name is set
' only there.
Imports System.IO
Namespace ProSimUtils
Public Class clsFlightLogger

    '   private attributes
    '=============================================================
    Private _MODULE As String = "FLIGHTLOGGER"
    Private _filename As String = ""
    Private _dir As String = Application.StartupPath & "\flights"

    '   private methods
    '=============================================================
    Private Sub checkDir()
        Try
            '   check if flights directory exists
            '==================================================================
            log.addlog("Checking for Flight Logger directory...", clsLog.Level.DEBUG, _MODULE)

            If Not Directory.Exists(_dir) Then
                log.addlog("Flight Logger directory not found. Creating it...", clsLog.Level.WARN, _MODULE)
                Directory.CreateDirectory(_dir)
            Else
                log.addlog("Flight Logger directory found.", clsLog.Level.INFO, _MODULE)
            End If
            '==================================================================

        Catch ex As Exception
            handleException(ex, _MODULE, "checkDir (" & _dir & ")")
            Exit Sub
        End Try
    End Sub

    '   public methods
    '=============================================================
    Public Sub createFlight()
        ' The leg fields are joined without separators, so flight X100 from AAAA to BBBB gives
        ' <time>-X100AAAABBBB.txt. This runs before the Try, so a failure reading the leg reaches
        ' the caller.
        _filename = Acars.TimeFormatter.FormatCompactUtc() & "-" & mySYS.FMS.leg.FlightNumber & mySYS.FMS.leg.origin & mySYS.FMS.leg.Destination & ".txt"
        Dim registration As String

        Try
            log.addlog("Creating Flight Log file: " & _filename, clsLog.Level.INFO, _MODULE)

            registration = ""
            registration = registration & "Flight ID: " & mySYS.FMS.leg.FlightNumber & vbNewLine
            registration = registration & "Origin: " & mySYS.FMS.leg.origin & vbNewLine
            registration = registration & "Destination: " & mySYS.FMS.leg.Destination & vbNewLine
            registration = registration & "Registration: " & mySYS.Aircraft.Registration & vbNewLine

            ' WriteLine adds a newline after the header's own trailing one, leaving a blank line
            ' before the first event.
            appendLog(registration)

        Catch ex As Exception
            handleException(ex, _MODULE, "createFlight: " & ex.Message)
        End Try
    End Sub

    Private Sub appendLog(ByVal data As String)
        Try

            ' Each call opens the file in append mode and closes it, so entries are flushed at
            ' once and no handle is held between calls.
            Dim dataFile As New StreamWriter(_dir & "\" & _filename, True)

            dataFile.WriteLine(data)

            dataFile.Close()

        Catch ex As Exception
            handleException(ex, _MODULE, "appendLog: " & ex.Message)
        End Try
    End Sub

    Public Sub logEvent(ByVal _type As Integer, ByVal msg As String)
        Try

            ' Type 0 is tagged OOOI, 1 SENSOR and 2 ROUTE; any other value writes nothing.
            Select Case _type
                Case 0
                    appendLog(Acars.TimeFormatter.FormatTimestamp() & " -> OOOI: " & msg)
                Case 1
                    appendLog(Acars.TimeFormatter.FormatTimestamp() & " -> SENSOR: " & msg)
                Case 2
                    appendLog(Acars.TimeFormatter.FormatTimestamp() & " -> ROUTE: " & msg)
            End Select

        Catch ex As Exception
            handleException(ex, _MODULE, "logEvent: " & ex.Message)
        End Try
    End Sub

    Public Sub closeFlight()
        Try
            ' _filename is kept after closing, so further events go to the same file until
            ' createFlight runs again.
            appendLog(Acars.TimeFormatter.FormatTimestamp() & " -> END OF FLIGHT")

        Catch ex As Exception
            handleException(ex, _MODULE, "closeFlight: " & ex.Message)
        End Try
    End Sub

    '   class constructor
    '=============================================================
    Public Sub New()
        log.addlog("Loading Flight Logger module", clsLog.Level.INFO, _MODULE)
        checkDir()

    End Sub


End Class
End Namespace
