' Shared building blocks for the program: an abstract service base that runs its task on a new
' background thread at start and on every timer tick, a message record, a wrapping counter that
' raises an event, and plain data shapes for weather, online ATC and airport data. A service must
' be set up with load before start, stop or isRunning, because load creates the timer they all
' use. The Airport constructor reads its transition altitude from the simulator's HTTP XML
' interface at the host and port in the config. Option Compare Text makes the = and <> string
' operators in this file ignore case.
Option Compare Text
Imports System.Threading

Namespace ProSimUtils.ProSimUtilsCore
#Region "Service Manager"
Public MustInherit Class ProSimUtilsService
    ''' <summary>
    ''' Stays Nothing until load runs, so isRunning, start and stop fail before that. WithEvents
    ''' wires serviceTimer_Elapsed to its ticks.
    ''' </summary>
    Private WithEvents serviceTimer As Timers.Timer
    Friend _serviceName As String = ""
    ''' <summary>
    ''' Seconds between runs. start multiplies it by 1000 for the timer, so 5 becomes 5000 ms.
    ''' </summary>
    Private _interval As Integer = 1

    Public MustOverride Sub ServiceTask()   'This is the code that will run
    Public ReadOnly Property isRunning() As Boolean
        Get
            Return serviceTimer.Enabled
        End Get
    End Property
    ''' <summary>
    ''' The name is upper-cased before it is logged and stored, so "acars" is logged as "ACARS".
    ''' Calling load again replaces the timer without stopping the old one.
    ''' </summary>
    Public Sub load(ByVal serviceName As String, ByVal Interval As Integer)
        serviceName = serviceName.ToUpper
        serviceTimer = New Timers.Timer
        mySYS.log.addlog("Loading service...", clsLog.Level.INFO, serviceName)
        Me._serviceName = serviceName
        Me._interval = Interval
    End Sub
    Public Sub start()
        Try
            mySYS.log.addlog(String.Format("Starting Service...", Acars.UnitConverter._unitsTag), clsLog.Level.INFO, Me._serviceName)
            ' A zero or negative interval makes the timer setter throw. The catch below then logs
            ' it as FATAL and nothing runs.
            serviceTimer.Interval = Me._interval * 1000
            serviceTimer.Start()
            ' Runs the task at once instead of waiting one full interval for the first tick.
            Me.QueT()
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to start Service: {0}", ex.ToString), clsLog.Level.FATAL, Me._serviceName)
        End Try
    End Sub
    Public Sub [stop]()
        Try
            ' Only logs and stops when the timer is running, so a second stop is silent.
            If serviceTimer.Enabled = True Then
                mySYS.log.addlog(String.Format("Stoping Service...", Me._serviceName), clsLog.Level.INFO, Me._serviceName)
                serviceTimer.Stop()
            End If
        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to stop Service: {0}", ex.ToString), clsLog.Level.FATAL, Me._serviceName)
        End Try
    End Sub

    Public Sub dispose()
        mySYS.log.addlog(String.Format("Unloading {0} Service...", Me._serviceName), clsLog.Level.DEBUG, Me._serviceName)
        ' Guards the case where load was never called.
        If serviceTimer IsNot Nothing Then
            serviceTimer.Stop()
            serviceTimer.Dispose()
        End If
        MyBase.Finalize()
    End Sub
    ''' <summary>
    ''' Each call starts its own thread and does not wait for earlier runs. If ServiceTask takes
    ''' longer than the interval, runs overlap and must not share unguarded state. Background
    ''' threads do not keep the process alive on exit.
    ''' </summary>
    Private Sub QueT()
        Dim t As New Thread(AddressOf ServiceTask)
        t.IsBackground = True
        t.Start()
    End Sub
    ''' <summary>
    ''' System.Timers.Timer raises this on a thread-pool thread and repeats by default, so each
    ''' interval queues one more run.
    ''' </summary>
    Private Sub serviceTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles serviceTimer.Elapsed
        Me.QueT()
    End Sub

End Class
''' <summary>
''' An immutable message record: every field is set once in the constructor and exposed read-only.
''' </summary>
Public Structure applicationMessage
    Private _id As Integer
    Private _type As messageType
    Private _message As String
    Private _description As String
    Private _submessage As String
    ''' <summary>
    ''' The Integer id is returned through a String-typed property, so callers get its text form.
    ''' </summary>
    Public ReadOnly Property id As String
        Get
            Return _id
        End Get
    End Property
    Public ReadOnly Property type As messageType
        Get
            Return _type
        End Get
    End Property
    Public ReadOnly Property message As String
        Get
            Return _message
        End Get
    End Property
    Public ReadOnly Property description As String
        Get
            Return _description
        End Get
    End Property
    ''' <summary>
    ''' Returns the optional last constructor argument, which is an empty string when it is left
    ''' out.
    ''' </summary>
    Public ReadOnly Property clear As String
        Get
            Return _submessage
        End Get
    End Property
    Public Enum messageType
        INFO
        WARNING
        [ERROR]
    End Enum
    Public Sub New(ByVal id As Integer, _
                   ByVal type As String, _
                   ByVal message As String, _
                   ByVal description As String, _
         Optional clear As String = "")
        _id = id
        ' Matching is case-insensitive. Any text other than "info" or "warning", including "error"
        ' or a misspelling, becomes ERROR, and a Nothing type throws.
        Select Case type.ToLower
            Case "info"
                _type = messageType.INFO
            Case "warning"
                _type = messageType.WARNING
            Case Else
                _type = messageType.ERROR
        End Select
        _message = message
        _description = description
        _submessage = clear
    End Sub
End Structure
''' <summary>
''' Wrapping counter that fires triggerAction once per cycle. With interval 3, successive count
''' calls return 0, 1, 2, 3, 0, and the fourth call resets to 0 and raises the event. The event
''' therefore fires every interval + 1 calls, on every call for interval 0, and never for a negative
''' interval.
''' </summary>
Public Class counter
    Event triggerAction()
    Private _value As Integer
    Private _interval As Integer

    Public ReadOnly Property value()
        Get
            Return _value
        End Get
    End Property

    Public ReadOnly Property interval()
        Get
            Return _interval
        End Get
    End Property

    Sub New(ByVal interval As Integer)
        Me._interval = interval
        Me._value = 0
    End Sub
    ''' <summary>
    ''' Returns the value from before this call's step.
    ''' </summary>
    Public Function count() As Integer
        count = _value
        ' Compares through the untyped value property. Exit Function skips the increment, so the
        ' value after a trigger is 0, not 1.
        If value = _interval Then
            _value = 0
            RaiseEvent triggerAction()
            Exit Function
        End If
        _value += 1
    End Function
    Public Sub reset()
        Me._value = 0
    End Sub
End Class
#End Region
#Region "Weather"
Public Interface IWeatherConnector
    Function getMETAR(ByVal ICAO As String) As String
    Function getTAF(ByVal ICAO As String) As String
End Interface
''' <summary>
''' Raw METAR fields are kept mostly as text. Every ArrayList and the wind2 reference start as
''' Nothing in a new instance and must be assigned before use.
''' </summary>
Public Structure METAR
    Dim station As String
    Dim timeStamp As _timeStamp
    Dim wind As MetarWind
    Dim wind2 As weather.wind
    Dim visibility As _visibility
    Dim clouds As ArrayList
    Dim NSC As Boolean
    Dim SKC As Boolean
    Dim NSW As Boolean
    Dim NCD As Boolean
    Dim temperature As String
    Dim dewPoint As String
    Dim pressure As _pressure
    Dim presentWeather As ArrayList
    Dim recentWeather As ArrayList
    Dim RVR As ArrayList
    Dim VV As String
    Dim WS_RWY As String
    Dim WS_ALL_RUNWAYS As Boolean
    Dim TEMPO As Boolean
    Dim BECMG As Boolean
    Dim NOSIG As Boolean
    Dim icon As Integer
    Structure _pressure
        Dim ishPa As Boolean
        Dim value As String
    End Structure
    Structure _timeStamp
        Dim day As String
        Dim time As String
    End Structure
    Structure _visibility
        Dim Distance As String
        Dim Direction As String
        Dim StatuteMiles As Boolean
        Dim CAVOK As Boolean
    End Structure
    Structure MetarWind
        Dim unit As Object
        Dim direction As String
        Dim intensity As String
        Dim variable As _variable
        Dim gust As String
        Structure _variable
            Dim start As String
            Dim [end] As String
        End Structure
    End Structure
    Structure _weather
        Enum _intensity
            LIGHT
            MODERATE
            HEAVY
        End Enum
        Dim vicinity As Boolean
        Dim intensity As _intensity
        Dim descriptor As String
        Dim precipitation As ArrayList
        Dim obscuration As String
        Dim other As String
    End Structure
    Structure _cloud
        Dim type As String
        Dim [base] As String
        Dim isCB As Boolean
        Dim isTCU As Boolean
    End Structure
    Structure MetarRvr
        Structure _runway
            Dim id As String
            Dim designator As _designator
            Enum _designator
                NONE
                RIGHT
                CENTER
                LEFT
            End Enum
        End Structure
        Dim runway As _runway
        Structure _rvrVariable
            Dim lessThan As Boolean
            Dim minValue As String
            Dim moreThan As Boolean
            Dim maxValue As String
        End Structure
        Dim variableRVR As _rvrVariable
        Structure _rvrValue
            Dim lessThan As Boolean
            Dim Value As String
            Dim moreThan As Boolean
        End Structure
        Dim singleRVR As _rvrValue
        Enum _trend
            UPWARD
            DOWNWARD
            NO_CHANGE
            NONE
        End Enum
        Dim trend As _trend
        Dim isFeet As Boolean
    End Structure
End Structure
''' <summary>
''' Result of a digital ATIS request: the message text plus a status code.
''' </summary>
Public Structure DATIS
    Enum ATISResult
        OK
        STATION_NOT_FOUND
        [ERROR]
    End Enum
    Dim message As String
    Dim result As ATISResult
End Structure
#End Region
#Region "ATC/OnLine"
Public Interface IMessageConnector
    Sub sendMessage(ByVal messageType As String, ByVal message As String)
    Sub getMessage(ByVal messageType As String, ByVal message As String)
End Interface
''' <summary>
''' One position sample: latitude and longitude in doubles, altitude and speed as whole numbers.
''' </summary>
Public Structure positionReport
    Dim Latitude As Double
    Dim Longitude As Double
    Dim Altitude As Integer
    Dim Speed As Integer
End Structure
Public Structure onlineData
    Dim callsign As String
    Dim origin As String
    Dim destination As String
    Dim route As String
    Dim rmk As String
    Dim ETA As String
End Structure
Public Structure onlineATIS
    Dim position As String
    Dim frequency As String
    Dim text As String
End Structure
#End Region
#Region "Airport"
Public Class Airport
    Public ICAO As String = ""
    Public Lat As Double
    Public Lon As Double
    Public Altitude As Double
    Public TA As Integer = 0
    ''' <summary>
    ''' Never throws. On any failure it logs the error, and ICAO stays "" and TA stays 0. Lat, Lon
    ''' and Altitude are not set here and stay 0.
    ''' </summary>
    Sub New(Airport As String)
        Try
            Dim t = getHTML(String.Format("http://{0}:{1}/xml?query=airport&icao={2}", _
                                          mySYS.config.hx("ProSim737.IPAddress"), _
                                          mySYS.config.hx("ProSim737.Port"), _
                                          Airport), True)
            ' A plain substring test on the raw response. Anything without this exact tag, such as
            ' an error page, is logged whole and not parsed.
            If t.Contains("<success>true</success>") = True Then
                Dim X As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(t)
                Dim root As System.Xml.Linq.XElement
                ' A missing element in this chain gives Nothing, so the next access throws into
                ' the catch.
                root = X.Element("root").Element("answer").Element("airport")
                Me.ICAO = Airport
                ' The explicit XElement-to-Integer conversion throws when transitionAltitude is
                ' absent or not numeric. The catch then logs it, after ICAO has already been set.
                Me.TA = CType(root.Element("transitionAltitude"), Integer)
            Else
                mySYS.log.addlog("Unable to load airport data" + t, clsLog.Level.ERROR, "SYSTEM")
            End If
        Catch ex As Exception
            mySYS.log.addlog("Error loading airport data: " + ex.ToString, clsLog.Level.FATAL, "SYSTEM")
        End Try

    End Sub
    Public Class Runway
        Public ID As String
        Public Lat As Double
        Public Lon As Double
        Public Primary As Boolean
        Public Lenght As Double
        Public Width As Double
        Public Heading As Double
        Public ILSid As String
        Public ILSFrontCourse As Double
        Public ILSFreq As String
        Public GS As Double
    End Class
    Public Class Approach
        Public Name As String
        Public RunwayID As String
    End Class
End Class
#End Region
#Region "Weather"
Public Class weather
    Public Class wind
        Public Enum windUnits
            KT
            MPS
            KMH
        End Enum
        Public Property units As windUnits
        Public Property direction As String
        Public Property intensity As String
        Private _hasGust As Boolean
        Public ReadOnly Property hasGust As Boolean
            Get
                Return Me._hasGust
            End Get
        End Property
        ''' <summary>
        ''' Setting Nothing or "" leaves hasGust unchanged, because Nothing = "" is True in VB. Once
        ''' a gust has been set, hasGust stays True even if the gust is later cleared.
        ''' </summary>
        Private pGustIntensity As String
        Public Property gustIntensity As String
            Get
                Return pGustIntensity
            End Get
            Set(value As String)
                pGustIntensity = value
                If value <> "" Then
                    Me._hasGust = True
                End If
            End Set
        End Property
        ''' <summary>
        ''' Shared, so one flag serves every wind instance. Building any variable value sets it for
        ''' all of them, and no shown code resets it.
        ''' </summary>
        Private Shared _isVariable As Boolean
        Public ReadOnly Property isVariable As Boolean
            Get
                Return _isVariable
            End Get
        End Property
        Structure variable
            Private _from As String
            Private _to As String
            Public ReadOnly Property from As String
                Get
                    Return Me._from
                End Get
            End Property
            Public ReadOnly Property [to] As String
                Get
                    Return Me._to
                End Get
            End Property
            ''' <summary>
            ''' Takes untyped arguments and converts each to String. A non-convertible value throws
            ''' here.
            ''' </summary>
            Sub New(ByVal value1, ByVal value2)
                Me._from = CType(value1, String)
                Me._to = CType(value2, String)
                _isVariable = True
            End Sub
        End Structure
    End Class
    ''' <summary>
    ''' One cloud layer: its coverage code and its base height as text.
    ''' </summary>
    Public Class cloudLayer
        Public Enum layerType
            FEW
            SCT
            BKN
            OVC
        End Enum
        Public Property baseHight As String
        Public Property type As layerType
    End Class
End Class
#End Region
''' <summary>
''' Coarse status values for reporting a service's health.
''' </summary>
Public Enum serviceStatus
    Running
    Idle
    Warning
    [Error]
End Enum
End Namespace
