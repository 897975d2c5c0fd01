Imports ProSimUtils

Namespace Acars
Module TimeFormatter
    ''' <summary>
    ''' Get the current LT date with the format DD-MMM-YYYY
    ''' </summary>
    ''' <returns>LT current date as String</returns>
    Public Function FormatLocalDateStamp() As String
        Dim rt As String = ""
        Dim localNow As DateTime = Now

        rt &= localNow.Day.ToString("#00")
        rt &= "-"
        rt &= MonthName(localNow.Month, True).ToString.ToUpper
        rt &= "-"
        rt &= localNow.Year

        Return rt
    End Function

    ''' <summary>
    ''' Converts the Time to UTC and returns string with hhmm
    ''' </summary>
    ''' <returns></returns>
    Public Function FormatUtcTime(ByVal struct_time As DateTime, Optional ByVal withoutDoubleDot As Boolean = False) As String
        Dim rt As String = ""

        rt &= struct_time.ToUniversalTime.Hour.ToString("#00")
        rt &= If(withoutDoubleDot, "", ":")
        rt &= struct_time.ToUniversalTime.Minute.ToString("#00")

        Return rt
    End Function

    Public Function FormatCompactUtc() As Object
        Dim rt As String = ""
        Dim utcNow As DateTime = Now.ToUniversalTime

        rt &= utcNow.Year.ToString("#0000")
        rt &= utcNow.Month.ToString("#00")
        rt &= utcNow.Day.ToString("#00")
        rt &= utcNow.Hour.ToString("#00")
        rt &= utcNow.Minute.ToString("#00")

        Return rt
    End Function

    ''' <summary>
    ''' Get the current UTC date with the format DDMMMYYYY
    ''' </summary>
    ''' <returns>UTC current date as String</returns>
    Public Function FormatUtcDateStamp() As String
        Dim rt As String = ""
        Dim utcNow As DateTime = Now.ToUniversalTime

        rt &= utcNow.Day.ToString("#00")
        rt &= MonthName(utcNow.Month, True).ToString.ToUpper
        rt &= utcNow.Year.ToString("#0000")

        Return rt
    End Function

    Public Function FormatLocalTime(Optional ByVal withoutDoubleDot As Boolean = False) As String
        Dim rt As String = ""
        Dim localNow As DateTime = Now

        rt &= localNow.Hour.ToString("#00")
        rt &= If(withoutDoubleDot, "", ":")
        rt &= localNow.Minute.ToString("#00")

        Return rt
    End Function


    Public Function FormatTimeDifference(ByVal time1 As DateTime, ByVal time2 As DateTime) As String
        Dim diffTime As Long
        Dim raw_time1 As DateTime
        Dim raw_time2 As DateTime
        Dim span As TimeSpan
        Dim rt As String
        Try
            'build timestamps
            rt = ""
            mySYS.log.addlog("Raw Time 1: " & time1 & " , Raw Time 2: " & time2, clsLog.Level.DEBUG, UnitConverter._unitsTag)
            raw_time1 = New Date(time1.Year, time1.Month, time1.Day, time1.Hour, time1.Minute, 0)
            raw_time2 = New Date(time2.Year, time2.Month, time2.Day, time2.Hour, time2.Minute, 0)
            'claculate the diff. and keep going on a 24 clock
            diffTime = DateDiff(DateInterval.Minute, raw_time2, raw_time1)

            'set span and translqte in hours and minuts
            span = New TimeSpan(0, diffTime, 0)
            rt = span.Hours.ToString("#00") & span.Minutes.ToString("#00")
            mySYS.log.addlog(String.Format("Time1: {0} Time2: {1} Diff: {2} Return: {3}", raw_time1, raw_time2, diffTime, rt), clsLog.Level.DEBUG, UnitConverter._unitsTag)
            'return string 
            Return rt
        Catch ex As Exception
            mySYS.log.addlog(String.Format("DIFFTIME ERROR. Time1: {0} Time2: {1}", time1, time2) & vbNewLine & ex.ToString, clsLog.Level.FATAL, UnitConverter._unitsTag)
            Return " ERR"
        End Try
    End Function


    Public Function FormatTimestamp()
        Try
            Dim str_date As String = ""
            Dim str_time As String = ""
            Dim result As String = ""
            Dim localNow As DateTime = Now
            str_date = localNow.Year.ToString & "/" & localNow.Month.ToString("#00") & "/" & localNow.Day.ToString("#00")
            str_time = localNow.Hour.ToString("#00") & ":" & localNow.Minute.ToString("#00") & ":" & localNow.Second.ToString("#00")
            result = str_date & " (" & str_time & ")"
            Return result
        Catch ex As Exception
            handleException(ex, UnitConverter._unitsTag, "Timestamp")
            Return False
        End Try

    End Function

    Public Function FormatLocalTimeOfDay(ByVal struct_time As DateTime, Optional ByVal withoutDoubleDot As Boolean = False) As Object
        Dim rt As String = ""

        rt &= struct_time.ToLocalTime.Hour.ToString("#00")
        rt &= If(withoutDoubleDot, "", ":")
        rt &= struct_time.ToLocalTime.Minute.ToString("#00")

        Return rt
    End Function


    ''' <summary>
    ''' Convert the delta time from minutes to hhmm
    ''' </summary>
    ''' <param name="delta"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function MinutesToHhmm(ByVal delta As Integer) As Integer
        Try
            Dim h As Integer = delta \ 60
            Dim m As Integer = delta Mod 60
            Return h * 100 + m
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, UnitConverter._unitsTag)
            Return Nothing
        End Try
    End Function

End Module
End Namespace
