' Builds the aircraft model in its constructor. It picks a definition source and, on the TOPCAT
' path, copies limit weights, the empty-weight arm, wing geometry and load stations from TOPCAT.
' It then builds the seat map from configured cabin rows and the weight-and-balance object from
' the empty weight, arm and wing, and reads the registration last. The nested wing class works out
' tip chord, mean aerodynamic chord and its leading-edge position once, from five inputs. Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Namespace ProSimUtils
Public Class clsAircraft
    Private Shared _module As String = "AIRCRAFT"
    Private _regitration As String
    Private _selcal As String
    Public wing As clsWing
    ''' <summary>
    ''' Grouped weight values; the limits and capacities are filled in by the constructor only on
    ''' the TOPCAT path.
    ''' </summary>
    Public Structure _weights
        Dim unit As String
        Dim EmptyWeight As Weight
        Dim DryOperatingWeight As Weight
        Dim MTOW As Weight
        Dim MLW As Weight
        Dim MZFW As Weight
        Dim fuelCapacity As Weight
        Dim CargoCapacity As Weight

        Dim fuel As Weight
        Dim pax As Weight
        Dim cargo As Weight

    End Structure
    Public Property Registration() As String
        Get
            Return _regitration
        End Get
        Set(ByVal value As String)
            _regitration = value
            ' Every change is logged at DEBUG, and the constructor assigns through this property,
            ' so the loaded registration shows up in the log.
            log.addlog("Setting aircraft registration: " & value, clsLog.Level.DEBUG, _module)
        End Set
    End Property
    Public Property SELCAL() As String
        Get
            Return _selcal
        End Get
        Set(ByVal value As String)
            _selcal = value
        End Set
    End Property
    Public weights As _weights
    Public seatMap As clsSeatmap
    Public ewArm As Double
    Public wb As clsWeightAndBalance
    ''' <summary>
    ''' Any exception is caught and only logged, so a failure partway leaves the later fields
    ''' (seatMap, wb, Registration) unset instead of reaching the caller.
    ''' </summary>
    Public Sub New()
        Dim aircraftType As String = "FS"

        Try

            log.addlog("Initializing aircraft ...", clsLog.Level.INFO, _module)


            weights.unit = "KG"

            ' With aircraftType set to "FS" above, the FS branch runs and only logs, so wing,
            ' stations and weight limits keep their default values.
            Select Case aircraftType
                Case "TOPCAT"
                    'Copy TOPCAT default aircraft definitions
                    log.addlog("Copying aircraft definition from TOPCAT...", clsLog.Level.DEBUG, _module)
                    Me.weights.MTOW.Kilograms = mySYS.TOPCAT.myAircraft.weights.MTOW.Kilograms
                    Me.weights.MZFW.Kilograms = mySYS.TOPCAT.myAircraft.weights.MZFW.Kilograms
                    Me.weights.MLW.Kilograms = mySYS.TOPCAT.myAircraft.weights.MLW.Kilograms

                    ' TOPCAT's DOW is stored as EmptyWeight, which is the value later handed to
                    ' clsWeightAndBalance.
                    Me.weights.EmptyWeight.Kilograms = mySYS.TOPCAT.myAircraft.weights.DOW.Kilograms

                    Me.weights.fuelCapacity.Kilograms = 20820 'for a medium b737-800

                    Me.weights.CargoCapacity.Kilograms = mySYS.TOPCAT.myAircraft.cargoCapacity.Kilograms
                    Me.ewArm = mySYS.TOPCAT.myAircraft.balance.arm

                    'Setup wing
                    With mySYS.TOPCAT
                        ' wingParams(0) to (4) go in the clsWing constructor's order (span, area,
                        ' rootChord, sweep, apexLon), so the TOPCAT array must follow that order.
                        Me.wing = New clsWing(.myAircraft.wingParams(0), .myAircraft.wingParams(1), .myAircraft.wingParams(2), .myAircraft.wingParams(3), .myAircraft.wingParams(4))
                    End With

                    'Cargo stations
                    Me.cargoStations = mySYS.TOPCAT.myAircraft.cargoStations

                    'fuel stations
                    Me.fuelStations = mySYS.TOPCAT.myAircraft.fuelStations

                    'passenger stations
                    Me.paxStations = mySYS.TOPCAT.myAircraft.paxStations
                Case "FS"
                    'Copy FS aircraft.cfg values into this
                    log.addlog("Copying aircraft definition from aircraft.cfg ... NOT IMPLEMENTED", clsLog.Level.DEBUG, _module)
                Case Else
                    'Load values from aircraft.xml
                    log.addlog("Loading aircraft definition ... NOT IMPLEMENTED", clsLog.Level.DEBUG, _module)
            End Select

            Me.seatMap = New clsSeatmap(mySYS.config.hx("Aircraft.CabinLayout.Economy"), mySYS.config.hx("Aircraft.CabinLayout.FirstClass"))
            ' Built after the Select so it receives the wing and ewArm set there; on a path that
            ' builds no wing it receives Nothing.
            Me.wb = New clsWeightAndBalance(Me.weights.EmptyWeight.Kilograms, Me.ewArm, Me.wing)

            Me.Registration = _getRegistration()

            log.addlog("... aircraft initializitation completed!", clsLog.Level.DEBUG, _module)

        Catch ex As Exception
            log.addlog("ERROR INITIALIZING AIRCRAFT! " & vbCrLf & ex.ToString, clsLog.Level.FATAL, _module)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the tailNumber attribute of config/acars from config.xml under the ProSim737 folder. A
    ''' missing file returns "", and a missing config or acars element throws, is logged, and also
    ''' returns "".
    ''' </summary>
    Private Function _getRegistration() As String
        Dim result As String = ""

        Try

            Dim f As String = mySYS.config.hx("ProSim737.Folder")
            Dim fn As String = f & "\config.xml"

            If IO.File.Exists(fn) Then

                Dim xf As XDocument = XDocument.Load(fn)

                ' The XAttribute converts implicitly to its value; an absent attribute gives
                ' Nothing, which VB's = treats as equal to "", so the TOPCAT fallback below also
                ' covers that case.
                result = xf.Element("config").Element("acars").Attribute("tailNumber")
                xf = Nothing

                If result = "" Then
                    'Try to get it from TOPCAT
                    result = mySYS.TOPCAT.myAircraft.registration
                End If

                Return result


            Else
                Return result
            End If

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return result
        End Try

    End Function
    Public Sub loadFuel(ByVal ammount As Weight)
        Try

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
        End Try
    End Sub
    Public Sub loadPAX(ByVal adults As Integer, ByVal children As Integer, ByVal infants As Integer)
        Try
            Dim infantSeatsRequired As Integer = 0
            Dim adultSeatsRequired As Integer = 0
            Dim childSeatsRequired As Integer = 0


        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
        End Try
    End Sub
    Public Sub loadCargo(ByVal ammount As Weight)
        Try

        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
        End Try
    End Sub

    ''' <summary>
    ''' Treats the wing as a trapezoid; all derived values are computed once in the constructor, so
    ''' changed inputs need a new instance.
    ''' </summary>
    Public Class clsWing
        Private _area As Double
        Private _span As Double
        Private _rootChord As Double
        Private _tipChord As Double
        Private _sweep As Double
        Private _apexLon As Double
        Private _mac As String
        Public ReadOnly Property MeanAerodynamicChord() As String
            Get
                Return _mac
            End Get
        End Property
        Private _lemac As String
        Public ReadOnly Property lemac() As String
            Get
                Return _lemac
            End Get
        End Property

        Public Sub New(ByVal span As Double, ByVal area As Double, ByVal rootChord As Double, ByVal sweep As Double, ByVal apexLon As Double)
            _span = span
            _area = area
            _rootChord = rootChord
            _sweep = sweep
            _apexLon = apexLon
            ' Tip chord must come first because both the MAC and LEMAC formulas read _tipChord.
            _tipChord = _calcTipChord()
            ' _mac and _lemac are String fields, so the Double results are kept as their string
            ' conversions and exposed as text.
            _mac = _calcMAC()
            _lemac = _calcLeMAC()

            log.addlog(String.Format("WING DATA: SPAN={0} | AREA={1} | ROOTCHORD={2} | TIPCHORD={3} | SWEEP={4} | APEXLON={5} | MAC={6} | LEMAC={7}", _span, _area, _rootChord, _tipChord, _sweep, _apexLon, _mac, _lemac), clsLog.Level.DEBUG, clsAircraft._module)

        End Sub
        Private Function _calcTipChord() As Double
            ' Trapezoid area = span*(root+tip)/2 solved for tip; span 10, area 30, root 4 gives
            ' 2*30/10 - 4 = 2.
            Dim tipChord As Double = (2 * _area / _span) - _rootChord
            Return tipChord
        End Function
        Private Function _calcMAC() As Double
            ' With root 4 and tip 2: 4 - 2*2*(2+2)/(3*6) = 4 - 16/18 ≈ 3.111, the same as
            ' 2/3·root·(1+λ+λ²)/(1+λ) for taper λ = 0.5.
            Dim mac As Double = _rootChord - 2 * (_rootChord - _tipChord) * (0.5 * _rootChord + _tipChord) / (3 * (_rootChord + _tipChord)) 'Mean Aerodynamic Chord
            Return mac
        End Function
        Private Function _calcLeMAC() As Double
            ' Span 10, root 4, tip 2 gives 2*10*4/18 ≈ 4.444. Sweep is in degrees and converted to
            ' radians; at 45° (tan = 1) the offset is also 4.444, and apexLon 20 gives 20 - 4.444
            ' ≈ 15.556.
            Dim lemacFromNoseTip As Double = 2 * _span * (0.5 * _rootChord + _tipChord) / (3 * (_rootChord + _tipChord))
            Dim lemacFromApex As Double = Math.Tan(_sweep * Math.PI / 180) * lemacFromNoseTip
            Dim lemacFromFirsteLon As Double = _apexLon - lemacFromApex
            Return lemacFromFirsteLon
        End Function

    End Class

    ''' <summary>
    ''' On the TOPCAT path these hold the same dictionary objects as TOPCAT's, so edits through
    ''' either side are seen by both; otherwise they stay Nothing.
    ''' </summary>
    Public cargoStations As Dictionary(Of String, clsWeightAndBalance.Station)
    Public paxStations As Dictionary(Of String, clsWeightAndBalance.Station)
    Public fuelStations As Dictionary(Of String, clsWeightAndBalance.Station)

End Class
End Namespace
