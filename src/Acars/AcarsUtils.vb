Option Compare Text

Imports ProSimUtils

Namespace Acars
Module AcarsUtils
    ''' <summary>
    ''' Converts kilogram to punds
    ''' </summary>
    ''' <param name="input">kilogram as string</param>
    ''' <returns>punds as double</returns>
    Function KilogramsToPounds(ByVal input As String) As Double
        Try
            Return CDbl(input) * 2.20462
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Converts pounds to Kilogram
    ''' </summary>
    ''' <param name="input">input pounds as string</param>
    ''' <returns>kilogram as double</returns>
    Function PoundsToKilograms(ByVal input As String) As Double
        Try
            Return CDbl(input) / 2.20462
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Adds the COM delay if configured
    ''' </summary>
    ''' <param name="msg">Message</param>
    ''' <returns>msg</returns>
    ''' <remarks></remarks>
    Public Function ApplyComDelay(ByVal msg As String) As String
        If mySYS.config.hx("ACARS.ApplyCOMDelay") Then
            System.Threading.Thread.Sleep(VHFDelay * 1000) 'we need to delay it
        End If
        'return string
        Return msg
    End Function

    ''' <summary>
    ''' Prints the message
    ''' </summary>
    ''' <param name="msg">Message to print</param>
    ''' <returns>msg</returns>
    ''' <remarks></remarks>
    Public Function PrintMessage(ByVal msg As String) As String
        If Not msg = "" Then
            mySYS.ACARS.printer.printMessage(msg, True)
        End If

        'dummy return msg
        Return msg
    End Function

    ''' <summary>
    ''' simple conversion from int to float
    ''' </summary>
    ''' <param name="raw"></param>
    ''' <returns>String</returns>
    Public Function FormatFrequency(ByVal raw As Integer) As String
        Dim rt As String = ""
        Dim iv As Integer = 0
        Dim fr As Integer = 0

        iv = Int(raw / 1000)
        fr = (raw - iv * 1000L) \ 100

        rt = iv & "." & fr

        Return rt
    End Function

    Public Function PlayChime(ByVal str As String) As String
        Try
            PlayFile(ChimeFilePath)
            Return str

        Catch ex As Exception
            handleException(ex, UnitConverter._unitsTag, "playChime: unable to play sound file(" & ChimeFilePath & ") ->")
            Return str
        End Try
    End Function

    Public Function FormatDuration(ByVal sec As Integer) As String
        Try
            Dim hour As Integer = System.Math.Truncate(sec / 60)
            Dim m As Integer = sec - (hour * 60)
            Dim strTime As String = String.Format("{0}:{1}", hour.ToString("#00"), m.ToString("#00"))
            Return strTime
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.DEBUG, UnitConverter._unitsTag)
            Return "00:00" 'Fallbackvalue
        End Try
    End Function

End Module
End Namespace
