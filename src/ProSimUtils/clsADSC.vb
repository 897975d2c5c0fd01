' Answers ADS-C position report requests. A periodic request message, or the HTTP enable command,
' arms Timer1 with a reporting period and sends a first report at once; a cancel message or the
' disable command turns reporting off. sendADSC builds one REPORT line from the simulator's air
' data and environment and hands it to the hoppie module for the stored station. processRequest
' refuses to work until start has created and started serviceTimer, which then fires every second
' and starts a background thread. _lastMessage and _station carry state from processADSCMessage
' into ADSCInterval and sendADSC.
Option Compare Text

Imports System.Threading

Namespace ProSimUtils
Public Class clsADSC

    Private _module As String = "ADS-C"

    ''' <summary>
    ''' Holds the incoming message only while processADSCMessage runs, so ADSCInterval can read the
    ''' period from it; outside that call it is empty.
    ''' </summary>
    Private _lastMessage As String = ""
    ''' <summary>
    ''' Destination passed to hoppie.hSendMessage; set from the first word of a periodic request and
    ''' kept until the next one.
    ''' </summary>
    Private _station As String = Nothing

    ''' <summary>
    ''' Its Interval is the reporting period in milliseconds, and its Enabled flag is what the HTTP
    ''' status command reports.
    ''' </summary>
    Public WithEvents Timer1 As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Stays Nothing until start creates it; processRequest uses its Enabled state as the
    ''' service-running check.
    ''' </summary>
    Private WithEvents serviceTimer As System.Timers.Timer
    Public Info As _INFO

    Enum ADSCSource
        SELF
        HOPPIE
    End Enum

    Public Sub New()

        log.addlog("Loading ADS-C Module...", clsLog.Level.INFO, _module)

    End Sub

    '// Service

    Public Sub start()

        log.addlog("Starting ADS-C Service...", clsLog.Level.INFO, _module)

        serviceTimer = New System.Timers.Timer
        ' Raises Elapsed once per second; each tick starts a background thread through the private
        ' processRequest.
        serviceTimer.Interval = 1000
        serviceTimer.Start()

    End Sub

    Public Sub [stop]()

        serviceTimer.Stop()

    End Sub

    ''' <summary>
    ''' Returns False when the service is stopped or the source is not in ADSCSource, and True
    ''' otherwise; if start never ran, reading serviceTimer throws and the Catch returns False.
    ''' </summary>
    Public Function processRequest(ByVal request As String, _
                                    Optional ByVal source As ADSCSource = ADSCSource.HOPPIE) As Boolean

        Try

            If Me.serviceTimer.Enabled = False Then
                log.addlog(String.Format("ADSC Service not running!", source), clsLog.Level.WARN, _module)
                Return False
            End If


            Select Case source

                Case ADSCSource.SELF
                    Return True

                Case ADSCSource.HOPPIE



                    Return True

                Case Else

                    log.addlog(String.Format("Unknown ADSC source: {0}", source), clsLog.Level.ERROR, _module)
                    Return False

            End Select


        Catch ex As Exception
            log.addlog(String.Format("Unable to process request ({0}->{1}): " & ex.ToString, request, source), clsLog.Level.FATAL, _module)
            Return False
        End Try

    End Function

    Public Function processHTTPRequest(ByVal _query As String) As String

        Dim command As String = ""
        Dim value As String = ""

        Try

            ' A status of 0 processes the command; 1 (pause or slew) and 2 (simulator not found)
            ' return fixed screen texts; any other value returns UNKNOWN ERROR.
            Select Case fs.Info.status
                Case 0

                    Dim queryList As New List(Of KeyValuePair(Of String, String))

                    ' Splits for example "command=enable&value=5" into pairs; an item without "="
                    ' gets an empty value, and a repeated key keeps its last value.
                    Dim queryItems As String() = _query.Split("&")

                    For Each query As String In queryItems
                        Dim parts As String() = query.Split("=")
                        queryList.Add(New KeyValuePair(Of String, String)(parts(0), If(parts.Length > 1, parts(1), "")))
                    Next

                    For Each kvp As KeyValuePair(Of String, String) In queryList
                        Dim key As String = kvp.Key
                        Dim val As String = kvp.Value
                        Select Case key
                            Case "command"
                                command = val
                            Case "value"
                                value = val
                        End Select
                    Next

                    ' Option Compare Text makes these string cases case-insensitive, so "ENABLE"
                    ' also matches.
                    Select Case command

                        Case "enable"
                            log.addlog("Enabling ADSC...", clsLog.Level.INFO, _module)
                            If enableADSC() Then
                                ' The interval string is converted back to a number for the
                                ' division, so 600000 ms gives "ENABLED 600 SEC".
                                Return "ENABLED " & (Me.Timer1.Interval.ToString / 1000) & " SEC"
                            Else
                                Return "ERROR"
                            End If
                        Case "disable"
                            log.addlog("Disabling ADSC...", clsLog.Level.INFO, _module)
                            If disableADSC() Then
                                Return "DISABLED"
                            Else
                                Return "ERROR"
                            End If
                        Case "status"
                            Dim str As String = ""
                            str &= If(Me.Timer1.Enabled = True, "ENABLED ", "DISABLED")
                            ' Appended after "ENABLED ", giving for example "ENABLED 600 SEC"; a
                            ' stopped timer yields just "DISABLED".
                            If Me.Timer1.Enabled = True Then str &= (Me.Timer1.Interval.ToString / 1000) & " SEC"
                            Return str
                        Case Else
                            Dim i As String = "Invalid ADSC commmand: " & command
                            log.addlog(i, clsLog.Level.WARN, _module)
                            Return i
                    End Select


                Case 1
                    log.addlog("Could not process request, FS in pause or slew ... : " & _query, clsLog.Level.ERROR, _module)
                    Return "FS      IN PAUSE"
                Case 2
                    log.addlog("Could not process request, FS not found... : " & _query, clsLog.Level.ERROR, _module)
                    Return "FS NOT  RUNNING"
                Case Else
                    log.addlog("UNKNOWN ERROR: " & _query, clsLog.Level.ERROR, _module)
                    Return "UNKNOWN ERROR"
            End Select

        Catch ex As Exception
            Dim i As String = "Cannot process request."
            handleException(ex, _module, "processHTTRequest: " & i)
            Return i
        End Try


    End Function

#Region "HOPPIE COMMANDS"

    ''' <summary>
    ''' Takes the last word of _lastMessage and cuts it at the first "}": a message ending in "300}"
    ''' gives 300000 ms. If that text is not an integer, for instance because _lastMessage is empty
    ''' when the HTTP enable command calls in, the period falls back to 600 s. Also stores the
    ''' period in seconds in Info.interval, and returns 0 if anything throws.
    ''' </summary>
    Private Function ADSCInterval() As Integer

        Const MS_PER_SEC As Integer = 1000

        Try

            Dim ms_timer As Integer
            Dim time As String = ""

            time = (_lastMessage.Split(" ")(_lastMessage.Split(" ").Count - 1).Split("}")(0))
            If Integer.TryParse(time, ms_timer) Then
                ms_timer = time * MS_PER_SEC
            Else
                ms_timer = 600 * MS_PER_SEC
            End If

            log.addlog("Setting ADSC Timer interval: " & ms_timer / MS_PER_SEC & " Seconds", clsLog.Level.DEBUG, _module)
            Info.interval = ms_timer / MS_PER_SEC

            Return ms_timer

        Catch ex As Exception
            handleException(ex, _module, "ADSCInterval: Cannot set timer interval.")
            Return 0
        End Try


    End Function

    ''' <summary>
    ''' Arms Timer1 and sends one report at once, so the station gets a position without waiting a
    ''' full period. Outside processADSCMessage, _lastMessage is empty, so the period is the 600 s
    ''' default.
    ''' </summary>
    Public Function enableADSC() As Boolean

        Timer1.Interval = ADSCInterval()

        Timer1.Enabled = True

        Try
            ' Checked after setting Enabled, so the return value reflects the timer's actual
            ' state.
            If Timer1.Enabled Then
                log.addlog("ADS-C Timer enabled: " & Timer1.Interval.ToString, clsLog.Level.DEBUG, _module)

                sendADSC()

                Return True

            Else
                log.addlog("Error enabling ADSC Timer.", clsLog.Level.ERROR, _module)
                Return False
            End If


        Catch ex As Exception
            handleException(ex, _module, "enableADSC: Error enabling ADS-C")
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Stops Timer1 and clears Info.enabled; returns True whenever the timer ends up stopped,
    ''' including when it was already off.
    ''' </summary>
    Public Function disableADSC() As Boolean

        Try
            If Timer1.Enabled Then
                Timer1.Enabled = False
            End If


            If Timer1.Enabled = False Then

                log.addlog("ADS-C Timer disabled", clsLog.Level.DEBUG, _module)

                Info.enabled = False

                Return True

            Else
                log.addlog("Error disabling ADSC Timer.", clsLog.Level.ERROR, _module)
                Info.message = "ERROR DISABLING ADSC"
                Return False
            End If


        Catch ex As Exception
            handleException(ex, _module, "disableADSC: Error disabling ADS-C")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A periodic request stores the sender's callsign (the first word) as _station and enables
    ''' reporting; a cancel request disables it.
    ''' </summary>
    Public Function processADSCMessage(ByVal m As String) As Boolean

        Try

            ' Must be set before enableADSC runs, because the period is read from it.
            _lastMessage = m

            ' String.Contains compares ordinally, so these keywords must be upper case despite
            ' Option Compare Text.
            If m.Contains("REQUEST PERIODIC") Then
                _station = m.Split(" ")(0)
                enableADSC()
            End If

            ' Checked independently, so a message holding both phrases enables reporting and then
            ' disables it.
            If m.Contains("REQUEST CANCEL") Then
                disableADSC()
            End If

            ' Cleared so that a later enable from elsewhere does not reuse this message's period.
            _lastMessage = ""

            Return True


        Catch ex As Exception
            handleException(ex, _module, "processADSCMessage: Error processing ADS-C message")
            Return False
        End Try

    End Function

    Public Sub sendADSC()

        Dim m As String
        Dim t As String


        Try

            ' Reports only when the simulator status is 0 and the aircraft is airborne; otherwise
            ' it sets Info.message and sends nothing.
            If fs.Info.status = 0 Then

                If fs.Airdata.onGround Then
                    log.addlog("Unable to send ADSC message. Aircraft on ground. ", clsLog.Level.VERB, _module)
                    Info.message = "AIRCRAFT ON GROUND"
                    Exit Sub
                End If

                m = ""

                log.addlog("Creating ADSC message", clsLog.Level.DEBUG, _module)

                '**20131123 Changed to REPORT instead of POSITION REPORT.
                ' otherwise, CALACARS will not parse ADSC reply

                t = Now.ToUniversalTime.Day.ToString("#00") & (Now.ToUniversalTime.Hour).ToString("#00") & (Now.ToUniversalTime.Minute).ToString("#00")
                ' t is the UTC day, hour and minute, two digits each: the 23rd at 14:05 UTC gives
                ' "231405".
                m &= "REPORT "

                ' The "=" comparison follows Option Compare Text, so any casing of FLIGHTID picks
                ' the flight number; any other setting uses the registration.
                Dim fl As String = If(config.hx("HOPPIE.Identification") = "FLIGHTID", _
                                      FMS.leg.FlightNumber, _
                                      aircraft.Registration)
                m &= fl
                m &= " "

                m &= t
                m &= " "
                ' Commas become dots so that locales with a decimal comma still produce dotted
                ' coordinates; Left keeps at most 7 characters of latitude and 8 of longitude.
                m &= Left(fs.Airdata.lat.Replace(",", "."), 7)
                m &= " "
                m &= Left(fs.Airdata.lon.Replace(",", "."), 8)
                m &= " "
                m &= fs.Airdata.altitude
                m &= " "
                m &= fs.Airdata.tHdg
                m &= " "
                m &= fs.Airdata.gs
                m &= " "
                m &= fs.Environment.windDir & "/" & fs.Environment.windSpeed
                m &= " "
                m &= fs.Environment.oat
                m &= " "
                m &= "LVL"

                ' The finished line reads REPORT, id, ddHHmm, lat, lon, altitude, heading, ground
                ' speed, direction/speed, oat, LVL, separated by single spaces.
                log.addlog("ADSC message created: " & m, clsLog.Level.DEBUG, _module)


                ' Sent to _station, the sender of the last periodic request; a False return is
                ' only logged.
                If hoppie.hSendMessage("ads-c", m, _station) = False Then
                    log.addlog("Error sending message back to Hoppie module", clsLog.Level.ERROR, _module)
                    Exit Sub
                End If


            Else

                log.addlog("Unable to create ADSC message: Fs not ready.", clsLog.Level.ERROR, _module)
                Info.message = "FS NOT READY"

            End If

        Catch ex As Exception

            handleException(ex, _module, "Unable to send ADS-C message")

        End Try


    End Sub

#End Region

#Region "TERMINATE"

    ''' <summary>
    ''' serviceTimer is checked because it exists only after start; Timer1 is created with the
    ''' object and is always stopped here.
    ''' </summary>
    Public Sub dispose()
        If serviceTimer IsNot Nothing Then
            serviceTimer.Stop()
            serviceTimer.Dispose()
        End If
        Timer1.Stop()
        Timer1.Dispose()
        MyBase.Finalize()
    End Sub

#End Region

#Region "REQUEST HELPER"

    ''' <summary>
    ''' Runs requestHelper on a background thread so the timer callback returns at once and the
    ''' thread cannot keep the process alive.
    ''' </summary>
    Private Sub processRequest()

        Dim t As Thread

        t = New Thread(AddressOf requestHelper)
        t.IsBackground = True
        t.Start()

    End Sub

    Private Sub requestHelper()


    End Sub

#End Region

#Region "TIMER TICK"

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, once per second after start.
    ''' </summary>
    Private Sub serviceTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles serviceTimer.Elapsed

        processRequest()

    End Sub


#End Region

    ''' <summary>
    ''' disableADSC and ADSCInterval write enabled and interval, and sendADSC and disableADSC write
    ''' message; lblStatus joins them into CRLF-separated lines such as "DISABLED", "Interval: 600"
    ''' and the message.
    ''' </summary>
    Structure _INFO
        Dim status As Integer
        Dim enabled As Boolean
        Dim interval As Integer
        Dim message As String

        Function lblStatus() As String
            Dim s As String = ""
            s &= If(Me.enabled = True, "ENABLED", "DISABLED") & vbCrLf
            s &= "Interval: " & Me.interval & vbCrLf
            s &= message

            Return s
        End Function
    End Structure

End Class
End Namespace
