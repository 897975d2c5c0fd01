Option Compare Text
Imports System.Math
Namespace ProSimUtils
''' <summary>
''' provides functions to calculate the weight and balance of the aircraft
''' </summary>
''' <remarks></remarks>
Public Class clsWeightAndBalance

    Private Shared [module] As String = "WEIGHT AND BALANCE"


    Private empty_weight As Double
    Private empty_arm As Double
    Private stations As Dictionary(Of String, Station)
    Private wing As clsAircraft.clsWing

    ''' <summary>
    ''' creates a new set of stations. empty weight and empty arm are already added to the list
    ''' </summary>
    ''' <param name="EmptyWeight">in kg</param>
    ''' <param name="EmptyWeightArm">in m</param>
    ''' <remarks></remarks>
    Public Sub New(EmptyWeight As Double, EmptyWeightArm As Double, wing As clsAircraft.clsWing)
        stations = New Dictionary(Of String, Station)
        Me.wing = wing
        addStation("Empty Weight", EmptyWeightArm, EmptyWeight)
    End Sub

    ''' <summary>
    ''' adds a new station to the collection
    ''' </summary>
    ''' <param name="name">station name</param>
    ''' <param name="arm">arm in m</param>
    ''' <param name="weight">weight in kg</param>
    ''' <remarks></remarks>
    Public Sub addStation(name As String, arm As Double, weight As Double)
        Dim s As New Station(arm, weight)
        mySYS.log.addlog(String.Format("{0} station added: Arm={1} | Weight={2} | Momentum={3}", name, arm, weight, s.Moment), clsLog.Level.DEBUG, [module])
        stations.Add(name, s)
    End Sub

    ''' <summary>
    ''' returns the CG of the aircraft as reported by the simulator
    ''' </summary>
    ''' <returns>CG in %</returns>
    ''' <remarks></remarks>
    Public Function calculateCG() As Double
        Return mySYS.prosim.MeanAeroChord.value
    End Function

#Region "trim calulations"

    'Trim Values TAKEOFF, one row per MAC limit
    Private Shared tabTO As Double()()
    'Trim Values LANDING, one row per MAC limit
    Private Shared tabLD As Double()()


    ''' <summary>
    ''' fills the tables with all the trim values
    ''' </summary>
    ''' <remarks></remarks>
    Shared Sub New()
        tabTO = {
            New Double() {14.03065268, -0.5140442891, 0.01003496504, -0.00005594405595},
            New Double() {14.79405594, -0.54748446, 0.01016317016, -0.000054001554},
            New Double() {5.597202798, -0.08032245533, 0.002371794872, -0.00001204351204},
            New Double() {7.852097903, -0.1774475525, 0.003618881119, -0.00001748251748},
            New Double() {6.544405595, -0.1577408703, 0.003531468532, -0.00001903651904},
            New Double() {5.794405594, -0.1577408702, 0.003531468531, -0.00001903651904},
            New Double() {2.893240093, -0.01635586636, 0.0009149184149, -0.000004273504273},
            New Double() {6.935081585, -0.2568376069, 0.005023310023, -0.0000271950272},
            New Double() {-2.206876457, 0.1791083916, -0.001975524475, 0.000009324009323},
            New Double() {0.9472027974, 0.04657148407, -0.0003554778554, 0.000003108003108},
            New Double() {6.812820513, -0.273038073, 0.004994172494, -0.00002602952603}
        }
        tabLD = {
            New Double() {111.94697, -7.561829858, 0.1913519819, -0.002046620052, 0.000007925407948},
            New Double() {58.18414932, -3.731216016, 0.09162296063, -0.0009296814325, 0.000003379953391},
            New Double() {47.46911432, -2.953311974, 0.0704953382, -0.0006822066844, 0.00000233100234},
            New Double() {26.14481363, -1.456759914, 0.033457168, -0.0003047785566, 0.0000009906759977},
            New Double() {49.93036155, -3.288646093, 0.08349213328, -0.0008999611544, 0.000003554778572},
            New Double() {45.23106072, -3.075699309, 0.07984994194, -0.0008805361329, 0.000003554778564},
            New Double() {18.58391617, -1.123543129, 0.02733391622, -0.00027855478, 0.000001048951055},
            New Double() {-12.87907931, 1.12955517, -0.03063082759, 0.0003545066054, -0.00000145687646},
            New Double() {-1.828088594, 0.2834595971, -0.006993007025, 0.00007070707108, -0.0000002331002347},
            New Double() {-2.385780903, 0.3031662794, -0.007080419613, 0.00006915306952, -0.0000002331002346},
            New Double() {2.25}
        }
    End Sub

    ''' <summary>
    ''' returns the recommended Trim value for takeoff or landing based on given MAC position and aircraft weight
    ''' </summary>
    ''' <param name="flaps">actual flap angle: up to 5 uses the takeoff values, above 5 the landing values</param>
    ''' <param name="mac">MAC in %</param>
    ''' <param name="gw">Aircraft GW</param>
    ''' <returns>recommended trim in UpAngle 0-16</returns>
    ''' <remarks>MAC Limits (6-36)</remarks>
    Public Function macToTrim(flaps As Integer, mac As Double, gw As mdlUtils.Weight) As Double
        'MAC Limits of Table
        Dim macs() As Integer = {6, 8, 9, 11, 16, 21, 26, 30, 32, 34, 36}

        If mac < macs.First Or mac > macs.Last Then
            mySYS.log.addlog("CG out of limits(6-36): " & mac, clsLog.Level.WARN, [module])
            Return Nothing
        End If


        'the values in the ptf gives a frusel jet CG from 6 to 36
        Dim pos As Integer = 10
        Dim mac1 As Double = 0
        Dim distance As Double

        For count = 0 To macs.Length - 1
            distance = Abs(macs(count) - mac)

            If count = 0 Or distance < mac1 Then
                mac1 = distance
                pos = count
            End If
        Next

        Dim trim As Double
        If (flaps <= 5) Then
            trim = mdlUtils.solvePoly(gw.Kilograms / 1000, tabTO(pos))
        Else
            trim = mdlUtils.solvePoly(gw.Kilograms / 1000, tabLD(pos))
        End If

        mySYS.log.addlog(String.Format("Trim (MAC={0} | FLAPS={1} | GW={2}): {3}", mac, flaps, CInt(gw.Kilograms), trim.ToString("##.##")), clsLog.Level.DEBUG, [module])
        Return trim
    End Function

#End Region

#Region "Datalink"

    Public Shared Sub uplinkWeight(weight As String)
        Try

            Dim msg As New clsMessages.DataLinkMessage

            If weight <> "" Then
                msg.ProSimMessageID = "2U"
                msg.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                msg.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                msg.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                msg.type = clsMessages.DataLinkMessage.messageType.OTHER
                msg.queue = clsMessages.DataLinkQueues.AOC
                msg.textContent = weight
                msg.rawContent = msg.toWEATHERmessage()

                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, msg)
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to send weight and balance to buffer: " & ex.ToString, clsLog.Level.FATAL, [module])
        End Try
    End Sub

#End Region

    Public Structure Station
        Private _weight, _arm As String
        Private _moment As String '= (Arm * Weight)

        Public Property Weight As String
            Get
                Return _weight
            End Get
            Set(value As String)
                _weight = value
                checkMomentum()
            End Set
        End Property

        Public Property Arm As String
            Get
                Return _arm
            End Get
            Set(value As String)
                _arm = value
                checkMomentum()
            End Set
        End Property

        Public ReadOnly Property Moment As String
            Get
                Return _moment
            End Get
        End Property

        Public Sub New(arm As Double, weight As Double)
            _arm = CStr(arm)
            _weight = CStr(weight)
            checkMomentum()
        End Sub

        Private Sub checkMomentum()
            _moment = _arm * _weight
        End Sub

    End Structure


End Class
End Namespace
