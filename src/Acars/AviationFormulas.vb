Imports ProSimUtils
Imports ProSimUtils.mdlUtils
Imports Microsoft.Win32

Namespace Acars
Module AviationFormulas
    Private CNST As String = "AVIATIONFORMULA"

    ''' <summary>
    ''' Calculates the crosswind component
    ''' </summary>
    ''' <param name="heading">current heading</param>
    ''' <param name="windDirection">wind direction</param>
    ''' <param name="windSpeed">wind speed</param>
    ''' <returns>wind crosswind component</returns>
    Public Function CrosswindComponent(ByVal heading As Integer, ByVal windDirection As Integer, ByVal windSpeed As Integer) As Integer
        Try
            Dim windRad As Double = windDirection * Math.PI / 180
            Dim headingRad As Double = heading * Math.PI / 180
            Dim xwind As Integer = (Math.Round((windSpeed * Math.Sin(windRad - headingRad))))
            Return xwind
        Catch ex As Exception
            handleException(ex, CNST, "xWindComponent (HDG: " & heading & " WD: " & windDirection)
            Return -9999
        End Try
    End Function

    ''' <summary>
    ''' Calculates the headwind component
    ''' </summary>
    ''' <param name="heading">current heading</param>
    ''' <param name="windDirection">wind direction</param>
    ''' <param name="windSpeed">wind speed</param>
    ''' <returns>windcomponent</returns>
    Public Function HeadwindComponent(ByVal heading As Integer, ByVal windDirection As Integer, ByVal windSpeed As Integer) As Integer
        Try
            Dim windRad As Double = windDirection * Math.PI / 180
            Dim headingRad As Double = heading * Math.PI / 180
            Dim gsdec As Integer = (Math.Round((windSpeed * Math.Cos(windRad - headingRad))))
            Return gsdec
        Catch ex As Exception
            handleException(ex, CNST, "hWindComponent (HDG: " & heading & " WD: " & windDirection)
            Return -9999
        End Try
    End Function

    ''' <summary>
    ''' Calculates the distance in kilometers or nautical miles between two locations on the earth's 
    ''' surface.
    ''' </summary>
    ''' <param name="latitudeFrom">The latitude associated with the primary location</param>
    ''' <param name="longitudeFrom">The longitude associated with the primary location</param>
    ''' <param name="latitudeTo">The latitude associated with the secondary location</param>
    ''' <param name="longitudeTo">The longitude associated with the secondary location</param>
    ''' <param name="unit">
    ''' Whether the result should be returned in nautical miles or kilometers
    ''' </param>
    ''' <returns>The distance between the coordinates</returns>
    Public Function GreatCircleDistance(ByVal latitudeFrom As Double, _
                                                ByVal longitudeFrom As Double, _
                                                ByVal latitudeTo As Double, _
                                                ByVal longitudeTo As Double, _
                                                ByVal unit As DistanceUnit) As Double
        Dim theta As Double = longitudeTo - longitudeFrom
        Dim distance As Double = Math.Sin(deg2rad(latitudeFrom)) * Math.Sin(deg2rad(latitudeTo)) + Math.Cos(deg2rad(latitudeFrom)) * Math.Cos(deg2rad(latitudeTo)) * Math.Cos(deg2rad(theta))
        distance = Math.Acos(distance)
        distance = rad2deg(distance)
        distance = distance * 60 * (1.1515)
        Select Case unit
            Case DistanceUnit.Kilometers
                distance = distance * 1.609344
            Case DistanceUnit.NauticalMiles
                distance = distance * 0.8684
            Case Else
                distance = 0
        End Select
        Return CDbl(distance)
    End Function

    ''' <summary>
    ''' Degress 2 Radians
    ''' </summary>
    ''' <param name="deg"></param>
    ''' <returns></returns>
    Private Function deg2rad(ByVal deg As Double) As Double
        Return deg * Math.PI / 180.0
    End Function

    ''' <summary>
    ''' Radians 2 Degrees
    ''' </summary>
    ''' <param name="rad">radians</param>
    ''' <returns>degree</returns>
    Private Function rad2deg(ByVal rad As Double) As Double
        Return rad / Math.PI * 180.0
    End Function

    ''' <summary>
    ''' Looks up the coordinates of the given ICAO
    ''' </summary>
    ''' <param name="icao">ICAO to look up</param>
    ''' <returns>coordinates of the airport</returns>
    Public Function LookupAirport(ByVal icao As String) As AirportLocation
        Try
            Dim lat As Double = 0
            Dim lon As Double = 0
            Dim dr() As DataRow = mySYS.DATABASE.query(String.Format("select * from airports where AirportICAO='{0}'", Replace(icao, "'", "''")))
            lat = convert2local(dr(0).Item(6))
            lon = convert2local(dr(0).Item(7))
            Dim ap As New AirportLocation
            With ap
                .Latitude = lat
                .Longitude = lon
            End With
            Return ap
        Catch ex As Exception
            MsgBox(ex.ToString)
            Dim unknown As New AirportLocation
            unknown.Latitude = Double.NaN
            unknown.Longitude = Double.NaN
            Return unknown
        End Try
    End Function

    Public Enum DistanceUnit
        NauticalMiles = 0
        Kilometers = 1
    End Enum

    Public Structure AirportLocation
        Public Latitude As Double
        Public Longitude As Double

        Public Overrides Function ToString() As String
            Return String.Format("{0} - {1}", Latitude, Longitude)
        End Function
    End Structure


End Module
End Namespace
