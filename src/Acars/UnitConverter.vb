' Provides numeric conversions for the ACARS code: feet and meters, kilograms to pounds, a decimal
' string to thousandths, and a pressure string to hPa. Each function catches its own exceptions,
' logs them and returns a fixed fallback value (0, or "1013" for pressure) instead of throwing.
Imports ProSimUtils

Namespace Acars
Module UnitConverter

    'GLOBAL MODULEs
    Public _unitsTag = "UNITSCONVERTER"

    ''' <summary>
    ''' converts feet2meters
    ''' </summary>
    ''' <param name="value">value</param>
    ''' <returns>converted value</returns>
    Public Function FeetToMeters(ByVal value As Double) As Double
        Try
            ' For example, 1000 ft gives 304.8 m.
            Return (value * 0.3048)
        Catch ex As Exception
            handleException(ex, _unitsTag, "feet2meters")
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' Convert meter to feet
    ''' </summary>
    ''' <param name="value">number</param>
    ''' <returns>feet</returns>
    Public Function MetersToFeet(ByVal value As Double) As Double
        Try
            ' For example, 100 m gives 328.08399 ft.
            Return (value * 3.2808399)
        Catch ex As Exception
            handleException(ex, _unitsTag, "meters2feet")
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' Converts kgs to lbs
    ''' </summary>
    Public Function KgToLb(kg As Double) As Integer
        Try
            ' 1 Kg is about 2.2046 Lbs
            Dim dblValue As Double = 2.2046
            Dim dblConverted As Integer
            ' CInt rounds to the nearest integer, taking the even value at .5; 100 kg gives
            ' 220.46, which becomes 220.
            dblConverted = CInt(kg * dblValue)
            mySYS.log.addlog(String.Format("Converting {0} Kg into Lb. Result: {1}", kg, dblConverted), clsLog.Level.DEBUG, _unitsTag)
            Return (dblConverted)
        Catch ex As Exception
            handleException(ex, _unitsTag, "kg2lb")
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' value info * 1000
    ''' </summary>
    Public Function ParseThousandths(value As String) As Integer
        Try
            If value.Contains(".") Then
                ' The fraction is cut or padded to exactly three digits: "12.5" gives 12000 + 500
                ' = 12500, and "3.14159" gives 3000 + 141 = 3141.
                Return CInt(CDbl(value.Split(".")(0)) * 1000 + CDbl(value.Split(".")(1).PadRight(3, "0"c).Substring(0, 3)))
            End If
            ' Without a decimal point, "7" gives 7000.
            Return CInt(CDbl(value) * 1000)
        Catch ex As Exception
            mySYS.log.addlog("X1000(" & value & ") : " & vbCrLf & ex.ToString, clsLog.Level.FATAL, _unitsTag)
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' Converts mmHg to hPa
    ''' </summary>
    Public Function MmHgToHpa(hg As String) As String
        Try
            ' 1 mmHg is about 33.8639 hPa
            Dim dblValue As Double = CDbl(hg) / 100
            Dim dblConverted As Integer
            dblConverted = CInt(dblValue * 33.8639)
            mySYS.log.addlog(String.Format("Converting {0} mmHg into {1} hPa.", dblValue, dblConverted), clsLog.Level.DEBUG, _unitsTag)
            Return (dblConverted)
        Catch ex As Exception
            mySYS.log.addlog("Unable to convert to hPa: " & ex.ToString, clsLog.Level.FATAL, _unitsTag)
            Return ("1013")
        End Try
    End Function

End Module
End Namespace
