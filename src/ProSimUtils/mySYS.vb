' Holds the application's service instances and status information in shared fields, so any code
' reaches them through mySYS. Shared field initializers run in declaration order when the class is
' first used, so log exists before status, whose constructor writes to it; moving status above log
' would break that.
Option Compare Text

Imports System.Net
Imports System.Net.Sockets

Namespace ProSimUtils
Public Class mySYS

    Public Shared debug As New clsDebugger
    Public Shared log As New clsLog
    Public Shared status As New clsStatus
    Public Shared config As New clsConfig

    Public Shared DATABASE As New clsDatabase
    Public Shared messages As New clsMessages
    Public Shared WWWServer As New clsWebServer
    Public Shared APPServer As New clsPSUServer
    Public Shared fs As New FlightSimBridge
    Public Shared ACARS As New clsACARS
    Public Shared WeatherService As New clsWeatherService
    Public Shared ATIS As New clsATIS
    Public Shared prosim As New clsProsim
    Public Shared FMS As New FlightManagementSystem
    Public Shared hoppie As New clsHoppie
    Public Shared IVAO As New clsIVAO
    Public Shared VATSIM As New clsVATSIM
    Public Shared ADSC As New clsADSC
    Public Shared TOPCAT As New clsTOPCAT
    Public Shared PFPX As New PfpxService

    Public Shared Aircraft As New clsAircraft
    Public Shared VA As New clsVirtualAirline
    Public Shared CPDLC As New CpdlcService
    Public Shared SATCOM As New clsSATCOM
    Public Shared SCHEDULES As New clsSchedules
    Public Shared tracker As New clsTracker

    Public Shared _module As Object = "SYSTEM"

    Public Shared restart As Boolean = False

    Public Structure _INFO
        ''' <summary>
        ''' Shared by every _INFO value; a new IPHostEntry has no AddressList until one is set,
        ''' which lblStatus checks.
        ''' </summary>
        Public Shared IPs As New IPHostEntry
        Public message As String
        Public status As Integer
        Public Function lblStatus() As String
            Dim IPandName As String = ""
            If Not IsNothing(IPs.AddressList) Then
                For Each IP As IPAddress In IPs.AddressList
                    If IP.AddressFamily = AddressFamily.InterNetwork Then
                        IPandName &= "WEB: " & IP.ToString & ":" & config.GetElementValue("General.WWWPort") & vbCrLf
                        IPandName &= "APP: " & IP.ToString & ":" & config.GetElementValue("General.APPPort") & vbCrLf
                    End If
                Next
            End If

            Dim t As String = ""
            t &= IPandName
            t &= message

            Return t

        End Function
    End Structure
    ''' <summary>
    ''' A structure held in a shared field, so members set through mySYS.Info change this single
    ''' shared value.
    ''' </summary>
    Public Shared Info As _INFO

End Class
End Namespace
