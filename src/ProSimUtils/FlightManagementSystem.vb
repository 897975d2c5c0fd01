' Polls the ProSim FMS each service tick, builds an FMSLeg from origin, destination, flight
' number, route and cruise altitude, and turns the result into a FAIL, WARN or OK status with a
' display message. ServiceTask picks doFMSTask while ProSim runs and disconnectFMS otherwise.
' Gate-monitor RESET or INIT events are sent only when the status or the leg changes. getFMS also
' fills the ACARS current flight once while it is not yet loaded. FMSLeg keeps the leg and
' estimates great-circle distance and flying time from assumed speeds. Option Compare Text makes
' every string "=" here case-insensitive, including the route trimming and leg comparison.
Option Compare Text

Imports ProSimSDK
Namespace ProSimUtils
Public Class FlightManagementSystem
    Inherits ProSimUtilsCore.ProSimUtilsService

    Public leg As FMSLeg
    ''' <summary>
    ''' Shared module name used as the source tag in every log entry and passed to load in the
    ''' constructor.
    ''' </summary>
    Private Shared mdlName As String = "FMS"

    Public Structure _INFO
        Dim status As STATUS
        Public message As String
        ''' <summary>
        ''' Only the message is returned; the status is not part of the label.
        ''' </summary>
        Public Function lblStatus() As String
            Try
                Dim res As String = ""

                res &= Me.message


                Return res
            Catch ex As Exception
                handleException(ex, FlightManagementSystem.mdlName, "info.lblStatus")
                Return "ERROR"
            End Try
        End Function
    End Structure

    Public Info As _INFO

    Public Event legChanged()

    Public Sub New()
        ' Starting in FAIL makes the first good doFMSTask pass take the changed-status branch, so
        ' the leg gets initialised and INIT is raised.
        Info.status = STATUS.FAIL

        leg = New FMSLeg

        load(mdlName, 3)

        'Start load data
        If mySYS.prosim.Info.status <> STATUS.FAIL Then start()
    End Sub

    ''' <summary>
    ''' Strips the origin and destination codes that the FMS route carries at its ends, assuming
    ''' 4-character codes. For example, "EGLL DVR UL9 LFPG" with origin EGLL and destination LFPG
    ''' becomes "DVR UL9". Any failure, such as a route shorter than 4 characters, returns "".
    ''' </summary>
    Public Function getRoute() As String
        Try
            Dim rt As String = ""

            rt = mySYS.prosim.FMSRoute.value
            If rt.Split(" "c)(0) = mySYS.prosim.FMSOrigin.value Then
                rt = rt.Substring(4).Trim
            End If

            If rt.Substring(rt.Length - 4) = mySYS.prosim.FMSDestination.value Then
                rt = Left(rt, rt.Length - 4).Trim
            End If
            Return rt
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function getFMS() As FMSLeg
        Try
            Dim origin, Destination, FlightNo, Route, CruiseLevel As String
            Dim rt As String = ""

            CruiseLevel = ""

            origin = mySYS.prosim.FMSOrigin.value
            Destination = mySYS.prosim.FMSDestination.value
            FlightNo = mySYS.prosim.FMSFlightNumber.value
            rt = getRoute()
            Route = rt
            ' The altitude divided by 100 is stored as text, so 35000 becomes "350".
            CruiseLevel = mySYS.prosim.FMSCruiseAlt.value / 100

            Dim res As FMSLeg = New FMSLeg
            ' calculate is left False, so distance and time stay zero until doFMSTask calls init
            ' on a new leg.
            res.Assign(origin, Destination, FlightNo, Route, CruiseLevel)

            If mySYS.prosim.Info.status <> STATUS.FAIL Then
                With mySYS.ACARS.currentFlight
                    ' isLoaded is set to True below, so the ACARS flight is seeded only from the
                    ' first leg read and later FMS edits do not overwrite it.
                    If .isLoaded = False Then
                        .Origin = res.origin
                        .Destination = res.Destination
                        .FlightNumber = res.FlightNumber
                        .TailNumber = mySYS.Aircraft.Registration
                        .Route = res.Route
                        .isLoaded = True
                    End If
                End With
            End If

            Return res

        Catch ex As Exception
            ' On any failure the status is forced to FAIL and Nothing is returned, which doFMSTask
            ' treats as not connected.
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, FlightManagementSystem.mdlName)
            Info.status = STATUS.FAIL
            Return Nothing
        End Try
    End Function

    Public Sub resetFMS()
        ' Asks the ProSim HTTP server, at the configured address and port, to reset the FMS; the
        ' response is not used.
        Call getHTML(String.Format("http://{0}:{1}/xml?query=resetFms", mySYS.config.hx("ProSim737.IPAddress"), mySYS.config.hx("ProSim737.Port")), True)
    End Sub



    Public Overrides Sub ServiceTask()
        'Data load from prosim

        If mySYS.prosim.isRunning Then
            Call doFMSTask()
        Else
            disconnectFMS()
        End If
    End Sub

    ''' <summary>
    ''' Acts as a three-state machine: no leg gives FAIL, an incomplete leg gives WARN, and a
    ''' complete leg gives OK. Message updates and gate events happen only on entry to a state, or
    ''' on a leg change while OK, so repeated ticks in the same state stay quiet.
    ''' </summary>
    Public Sub doFMSTask()
        Try
            Dim tmpLeg As FMSLeg
            tmpLeg = getFMS()
            If IsNothing(tmpLeg) Then
                If Info.status <> STATUS.FAIL Then
                    Info.status = STATUS.FAIL
                    Info.message = "NOT CONNECTED"
                    clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.RESET)
                End If
                Exit Sub
            Else

                If tmpLeg.isOK = False Then

                    If Info.status <> STATUS.WARN Then
                        Info.status = STATUS.WARN
                        Info.message = "RTE PAGE" & vbCrLf & "NOT CONFIGURED"
                        clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.RESET)
                        Exit Sub
                    End If
                Else
                    ' A changed leg means a different origin, destination or flight number,
                    ' because isEquals compares ToString. Route and cruise-level edits alone do
                    ' not trigger INIT.
                    If Info.status <> STATUS.OK Or leg.isEquals(tmpLeg) = False Then
                        leg = tmpLeg
                        ' init must run before writeInfo, because writeInfo logs leg.legDistance
                        ' and legTime from the newly assigned leg.
                        leg.init()
                        writeInfo(leg.origin, leg.Destination, leg.FlightNumber, mySYS.Aircraft.Registration)

                        clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.INIT)
                    End If
                    Info.status = STATUS.OK

                End If

            End If
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, FlightManagementSystem.mdlName)
            Info.status = STATUS.FAIL
        End Try

    End Sub

    Public Sub disconnectFMS()
        Info.status = STATUS.FAIL
        Info.message = "PROSIM NOT RUNNING"
        clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.RESET)
        [stop]()
    End Sub

    ''' <summary>
    ''' RESET goes out before start, so the gate monitor is cleared before the next polling cycle
    ''' can raise INIT.
    ''' </summary>
    Public Sub connectFMS()
        clsGateMonitor.clsStatus.instance.fromEvent(clsGateMonitor.gateEvents.RESET)
        start()
    End Sub


    ''' <summary>
    ''' Reads distance and time from the leg field rather than its parameters, so leg must already
    ''' hold the new, initialised leg.
    ''' </summary>
    Private Sub writeInfo(origin As String, Destination As String, FlightNo As String, tailnumber As String)
        mySYS.log.addlog("Origin: [" & origin & "] Dest: [" & Destination & "] FlightNo: [" & FlightNo & "] TailNumber: [" & tailnumber & "]", clsLog.Level.INFO, FlightManagementSystem.mdlName)
        mySYS.log.addlog(String.Format("Distance [{0} NM] Time [{1} MIN ({2})]", leg.legDistance, leg.legTime(True), Acars.AcarsUtils.FormatDuration(leg.legTime(True))), clsLog.Level.DEBUG, FlightManagementSystem.mdlName)
        Dim tmp As String = ""
        tmp &= "Origin: " & origin & vbCrLf
        tmp &= "Dest: " & Destination & vbCrLf
        tmp &= "FlightNo: " & FlightNo & vbCrLf
        tmp &= "TailNumber: " & tailnumber
        ' Multi-line text that lblStatus later returns as the status label.
        Info.message = tmp
    End Sub

    Public Class FMSLeg

        Private Event LegUpdated As LegUpdateHandler

        Public ReadOnly Property origin As String
        Public ReadOnly Property Destination As String
        Public ReadOnly Property FlightNumber As String
        Public ReadOnly Property Route As String
        Public ReadOnly Property CruiseLevel As String
        Public ReadOnly Property legDistance As Integer

        ''' <summary>
        ''' With inMinutes True it returns the stored minutes; otherwise the minutes are passed
        ''' through TimeFormatter.MinutesToHhmm.
        ''' </summary>
        Public ReadOnly Property legTime(Optional inMinutes As Boolean = True) As Integer
            Get
                If inMinutes Then
                    Return m_legTime
                Else
                    Return Acars.TimeFormatter.MinutesToHhmm(m_legTime)
                End If
            End Get
        End Property

        Private m_legTime As Integer
        ''' <summary>
        ''' Remaining distance cached by distance2go and read by time2go.
        ''' </summary>
        Private m_2goDistance As Integer

        Public Sub New()
            _origin = ""
            _Destination = ""
            _FlightNumber = ""
            _Route = ""
            _CruiseLevel = ""
        End Sub

        Public Sub Assign(ByVal Origin As String, ByVal Destination As String, ByVal FlightNumber As String, ByVal Route As String, ByVal CruiseLevel As String, Optional ByVal calculate As Boolean = False)
            ' reset clears the text fields and both distances before the new values are stored.
            Me.reset()

            Me._origin = Origin
            Me._Destination = Destination
            Me._FlightNumber = FlightNumber
            Me._Route = Route
            Me._CruiseLevel = CruiseLevel

            If calculate = True Then init()
        End Sub

        Public Sub reset()
            Me._origin = ""
            Me._Destination = ""
            Me._FlightNumber = ""
            Me._Route = ""
            Me._CruiseLevel = ""

            _legDistance = 0
            m_2goDistance = 0
        End Sub

        Public Sub init()
            calcDistance()
            calcTime()
        End Sub

        ''' <summary>
        ''' Uses 400 per hour above 200 of distance and 350 otherwise. For example, 500 gives
        ''' 500/400 = 1.25 h, which is 60 + CInt(15) = 75 minutes; 150 gives 0.4286 h, which is 0 +
        ''' CInt(25.7) = 26 minutes. A distance of 0 gives 0 minutes.
        ''' </summary>
        Private Sub calcTime()
            Try

                Dim t As Integer = 0

                Dim hs, hr, ts As Integer

                If _legDistance > 200 Then
                    hs = 400
                Else
                    hs = 350
                End If

                Dim th As Double

                th = _legDistance / hs

                hr = CInt(Math.Truncate(th) * 60)
                hr += CInt((th - Math.Truncate(th)) * 60)

                ts = hr

                ts += t

                m_legTime = ts

            Catch ex As Exception
                mySYS.log.addlog(ex.ToString, clsLog.Level.DEBUG, FlightManagementSystem.mdlName)
                m_legTime = 0
            End Try
        End Sub

        ''' <summary>
        ''' The speed is chosen from the whole leg distance, not the remaining one. The minutes come
        ''' from the value cached by the last distance2go call, so call distance2go first.
        ''' </summary>
        Public Function time2go() As Integer
            Try

                Dim hs, hr, ts As Integer

                If _legDistance > 200 Then
                    hs = 400
                Else
                    hs = 350
                End If

                Dim th As Double

                th = m_2goDistance / hs

                hr = CInt(Math.Truncate(th) * 60)
                hr += CInt((th - Math.Truncate(th)) * 60)

                ts = hr

                Return ts
            Catch ex As Exception
                mySYS.log.addlog(ex.ToString, clsLog.Level.DEBUG, FlightManagementSystem.mdlName)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Any lookup or calculation failure leaves the distance at 0, and calcTime then yields 0
        ''' minutes. writeInfo logs this value as NM.
        ''' </summary>
        Private Sub calcDistance()
            Try
                Dim p1 As Acars.AviationFormulas.AirportLocation
                Dim p2 As Acars.AviationFormulas.AirportLocation

                p1 = Acars.AviationFormulas.LookupAirport(origin)
                p2 = Acars.AviationFormulas.LookupAirport(Destination)

                Dim tmp As Integer

                tmp = CInt(Acars.AviationFormulas.GreatCircleDistance(p1.Latitude, p1.Longitude, p2.Latitude, p2.Longitude, 0))
                _legDistance = tmp

            Catch ex As Exception
                mySYS.log.addlog(ex.ToString, clsLog.Level.DEBUG, FlightManagementSystem.mdlName)
                _legDistance = 0
            End Try
        End Sub

        Public Function distance2go() As Integer
            Try
                Dim p1 As Acars.AviationFormulas.AirportLocation
                ' With no destination the target falls back to latitude 0, longitude 0, so a
                ' distance is still returned.
                If Me.Destination = "" Then
                    Dim tmp As New Acars.AviationFormulas.AirportLocation

                    With tmp : .Latitude = 0 : .Longitude = 0 : End With
                    p1 = tmp
                Else
                    p1 = Acars.AviationFormulas.LookupAirport(Me.Destination)
                End If


                Dim tmp2 As Integer


                ' The aircraft position is read from the ProSim data refs as text and converted to
                ' Double; a failed read or conversion is caught and gives 0.
                tmp2 = CInt(Acars.AviationFormulas.GreatCircleDistance(CDbl(mySYS.prosim.airDataRefs("aircraft.latitude").value), CDbl(mySYS.prosim.airDataRefs("aircraft.longitude").value), p1.Latitude, p1.Longitude, 0))
                m_2goDistance = tmp2

                Return m_2goDistance

            Catch ex As Exception
                m_2goDistance = 0
                Return m_2goDistance
            End Try
        End Function

        ''' <summary>
        ''' Compares only origin, destination and flight number, without regard to case. A Nothing
        ''' argument throws inside the Try and returns False.
        ''' </summary>
        Public Function isEquals(ByRef leg As FMSLeg) As Boolean
            Try
                If leg.ToString = Me.ToString Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                mySYS.log.addlog(ex.ToString, clsLog.Level.DEBUG, FlightManagementSystem.mdlName)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Route and cruise level are not required; a leg counts as complete once origin,
        ''' destination and flight number are non-empty.
        ''' </summary>
        Public Function isOK() As Boolean
            If Me._origin = "" Or
            Me._Destination = "" Or
            Me.FlightNumber = "" Then
                Return False
            End If

            Return True
        End Function

        Public Overrides Function ToString() As String
            Return _origin & _Destination & _FlightNumber
        End Function

        Friend Delegate Sub LegUpdateHandler()
    End Class
End Class
End Namespace
