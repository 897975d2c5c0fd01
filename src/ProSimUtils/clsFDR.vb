' Records flight data to a pipe-separated text file on a timer. setTimer(interval) configures a
' Windows Forms timer and attaches the two-argument setTimer overload as its Tick handler. On each
' tick, when the simulator connection reports READY, the single FdrRecord captures current air
' data and saveData appends one line to fdr\test.txt under the startup folder. That folder must
' exist for writes to succeed, and checkDir creates it when missing.
Imports System.Windows.Forms
Imports System.IO
Namespace ProSimUtils
Public Class clsFDR

    '   attributes
    '=============================================================
    Private _MODULE As String = "FDR"
    Private _FDRPath As String = Application.StartupPath & "\fdr"
    Private _fileName As String = "test.txt"
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so the capture and file write below run
    ''' there.
    ''' </summary>
    Private _timer As New Timer
    Private readings As New FdrRecord

    '   methods
    '=============================================================
    Private Sub setTimer(ByVal interval As Integer)
        Try
            '   set the timer handler
            _timer.Interval = interval
            _timer.Enabled = True
            ' AddressOf resolves to the overload with the event-handler signature, not to this
            ' method.
            AddHandler _timer.Tick, AddressOf setTimer
        Catch ex As Exception
            handleException(ex, _MODULE, "setTimer")
        End Try
    End Sub

    Private Sub setTimer(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If mySYS.fs.Info.status = FSUIPC.FS_STATUS.READY Then
                ' Ticks while the simulator is not READY record nothing.
                Me.saveData(readings.CaptureAirdata)
            End If
        Catch ex As Exception
            handleException(ex, _MODULE, "tmrTick")
        End Try
    End Sub

    Private Sub saveData(ByRef record As FdrRecord)
        Dim outputFile As StreamWriter


        Try
            ' The file is opened in append mode and closed on each tick, so every line is flushed
            ' and earlier lines are kept. Example line: 250|10000|38.5|-9.25 for IAS, altitude,
            ' latitude and longitude.
            outputFile = New StreamWriter(_FDRPath & "\" & _fileName, True)
            With outputFile
                .WriteLine(record._airdata._ias & "|" & record._airdata._altitude & "|" & record._airdata._latitude & "|" & record._airdata._longitude)
            End With
            outputFile.Close()
        Catch ex As Exception
            handleException(ex, _MODULE, "saveData")
        End Try

    End Sub

    Private Sub checkDir()
        Try
            '   check if FDR directory exists
            '==================================================================
            log.addlog("Checking for FDR directory...", clsLog.Level.DEBUG, _MODULE)

            If Not Directory.Exists(_FDRPath) Then
                log.addlog("FDR directory not found. Creating it...", clsLog.Level.WARN, _MODULE)
                Directory.CreateDirectory(_FDRPath)
            Else
                log.addlog("FDR directory found.", clsLog.Level.INFO, _MODULE)
            End If
            '==================================================================


        Catch ex As Exception
            handleException(ex, _MODULE, "checkDir (" & _FDRPath & ")")
            Exit Sub
        End Try
    End Sub

    '   data structure
    '=============================================================
    Private Class FdrRecord

        Public _timing As Timing
        Public _airdata As AirdataSnapshot
        Public _extent As RouteBox

        Public Function CaptureAirdata() As Object
            ' CInt rounds to the nearest integer, with halves going to the even value, so an IAS
            ' of 120.5 is stored as 120 and 121.5 as 122.
            _airdata._ias = CInt(mySYS.fs.Airdata.ias)
            _airdata._altitude = CInt(mySYS.fs.Airdata.altitude)
            _airdata._latitude = CDbl(mySYS.fs.Airdata.lat)
            _airdata._longitude = CDbl(mySYS.fs.Airdata.lon)

            ' Returns the same record, which is reused on every tick, typed as Object.
            Return Me
        End Function

        Public Sub Refresh()
            CaptureAirdata()
        End Sub

        Public Structure Timing
            Public _elapsedSeconds As Integer
            Public _frameCount As Integer
        End Structure

        Public Structure AirdataSnapshot
            Public _ias As Integer
            Public _altitude As Integer
            Public _latitude As Double
            Public _longitude As Double
        End Structure

        Public Structure RouteBox
            Public _topLeft As GeoRect
            Public _bottomRight As GeoRect

            Public Structure GeoRect
                Public _north As Double
                Public _south As Double
                Public _east As Double
                Public _west As Double
            End Structure
        End Structure

    End Class

    '   class constructor
    '=============================================================
    Public Sub New()
    End Sub

End Class
End Namespace
