' Stand-in for the TOPCAT takeoff and landing performance program, as the program runs it (clsTOPCAT.connect:
' TOPCAT.exe <command> KEY=VALUE ..., its answer read from standard output): the first line is OK or ERROR (then the reason),
' the next lines a header, then tab-separated rows, each line ended by CRLF. Its aircraft are the aircraft database in the
' registry (HKCU\Software\TOPCAT - Jane Sample\TOPCAT\AIRCRAFT_DATABASE, value name = aircraft ID, value = registration;long
' name;engines;short name;SELCAL;cabin layout;PAX;fuel capacity;cargo;DOW;MZFW;MTOW;MLW;configuration, weights in kg); its
' airports are runways.txt beside it. No performance model: speeds, distances and limits follow a simple rule of its own
' (speeds rise with weight, distances with weight, contamination and temperature, less headwind), see Takeoff and Landing.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports Microsoft.Win32

Module TOPCAT
    ReadOnly takeoffOptions As New Dictionary(Of String, String()) From {
        {"RUNWAYCOND", {"DRY", "WET", "SLUSH", "ICE"}}, {"FLAPS", {"1", "5", "10", "15", "25"}},
        {"THRUST", {"TO", "TO-1", "TO-2"}}, {"AIRCOND", {"ON", "OFF"}}, {"ANTIICE", {"OFF", "ENG", "ENG+WING"}}}
    ReadOnly landingOptions As New Dictionary(Of String, String()) From {
        {"RUNWAYCOND", {"DRY", "WET", "SLUSH", "ICE"}}, {"FLAPS", {"15", "30", "40"}}, {"AIRCOND", {"ON", "OFF"}},
        {"ANTIICE", {"OFF", "ENG", "ENG+WING"}}, {"LANDINGMODE", {"MANUAL", "AUTOLAND"}},
        {"BRAKINGMODE", {"MANUAL", "AB-1", "AB-2", "AB-3", "AB-MAX"}}}
    ' landing distance factor of each braking mode (same order as BRAKINGMODE)
    ReadOnly brakingFactor As Double() = {1.0, 1.6, 1.4, 1.2, 1.05}
    ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture

    Function Main(args As String()) As Integer
        Dim command = If(args.Length > 0, args(0).ToUpperInvariant, "")
        Dim p As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each a In args.Skip(1)
            Dim i = a.IndexOf("="c)
            If i > 0 Then p(a.Substring(0, i)) = a.Substring(i + 1)
        Next
        Dim lines As List(Of String)
        Try
            Select Case command
                Case "/AIRCRAFTLIST" : lines = AircraftList()
                Case "/TAKEOFFDATA" : lines = Options(command, p, takeoffOptions)
                Case "/LANDINGDATA" : lines = Options(command, p, landingOptions)
                Case "/RUNWAYLIST" : lines = RunwayList(p)
                Case "/TAKEOFF" : lines = Takeoff(p)
                Case "/LANDING" : lines = Landing(p)
                Case Else : lines = Fail("UNKNOWN COMMAND " & command)
            End Select
        Catch ex As ArgumentException
            lines = Fail(ex.Message)
        End Try
        Console.Out.Write(String.Join(vbCrLf, lines) & vbCrLf)
        Console.Out.Flush()
        Return If(lines(0) = "OK", 0, 1)
    End Function

    Function Fail(reason As String) As List(Of String)
        Return New List(Of String) From {"ERROR", reason}
    End Function

    ''' <summary>the aircraft database: ID -> its fields</summary>
    Function Aircraft() As SortedDictionary(Of Integer, String())
        Dim all As New SortedDictionary(Of Integer, String())
        Using key = Registry.CurrentUser.OpenSubKey("Software\TOPCAT - Jane Sample\TOPCAT\AIRCRAFT_DATABASE")
            If key Is Nothing Then Return all
            For Each name In key.GetValueNames()
                Dim id As Integer
                If Integer.TryParse(name, id) Then all(id) = CStr(key.GetValue(name)).Split(";"c)
            Next
        End Using
        Return all
    End Function

    Function OneAircraft(p As Dictionary(Of String, String)) As String()
        Dim id As Integer, all = Aircraft()
        If Not p.ContainsKey("AIRCRAFT") OrElse Not Integer.TryParse(p("AIRCRAFT"), id) OrElse Not all.ContainsKey(id) Then
            Throw New ArgumentException("AIRCRAFT NOT FOUND")
        End If
        Return all(id)
    End Function

    Function AircraftList() As List(Of String)
        Dim lines As New List(Of String) From {"OK", "/AIRCRAFTLIST", "ID" & vbTab & "REGISTRATION" & vbTab & "TYPE"}
        For Each a In Aircraft()
            Dim f = a.Value
            lines.Add(String.Join(vbTab, {CStr(a.Key), f(0), f(1), f(2), f(3), f(4), f(5), f(6), f(8), f(9), f(10), f(11), f(12)}))
        Next
        Return lines
    End Function

    Function Options(command As String, p As Dictionary(Of String, String), list As Dictionary(Of String, String())) As List(Of String)
        OneAircraft(p)
        Dim lines As New List(Of String) From {"OK", command & " AIRCRAFT=" & p("AIRCRAFT"), "OPTION" & vbTab & "VALUES"}
        For Each o In list
            lines.Add(o.Key & ":" & vbTab & String.Join(vbTab, o.Value))
        Next
        Return lines
    End Function

    ''' <summary>the airport's rows of runways.txt: runway, intersection, LDA, TORA, ASDA, TODA, heading</summary>
    Function Runways(airport As String) As List(Of String())
        Dim file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "runways.txt")
        Dim rows = (From l In IO.File.ReadAllLines(file)
                   Where Not l.StartsWith(";") AndAlso l.Trim <> ""
                   Select f = l.Split(ControlChars.Tab)
                   Where String.Equals(f(0), airport, StringComparison.OrdinalIgnoreCase)
                   Select f.Skip(1).ToArray).ToList
        If rows.Count = 0 Then Throw New ArgumentException("AIRPORT " & airport & " NOT FOUND")
        Return rows
    End Function

    Function RunwayList(p As Dictionary(Of String, String)) As List(Of String)
        Dim airport = If(p.ContainsKey("AIRPORT"), p("AIRPORT"), "")
        Dim rows = Runways(airport)
        Dim lines As New List(Of String) From {"OK", "/RUNWAYLIST AIRPORT=" & airport,
            String.Join(vbTab, {"ID", "RWY", "INTERSECTION", "LDA", "TORA", "ASDA", "TODA", "HDG"})}
        For i = 0 To rows.Count - 1
            lines.Add(i & vbTab & String.Join(vbTab, rows(i)))
        Next
        Return lines
    End Function

    Function Number(p As Dictionary(Of String, String), key As String, Optional otherwise As Double = 0) As Double
        Dim v As Double
        If p.ContainsKey(key) AndAlso Double.TryParse(p(key).Replace("M", "-"), NumberStyles.Float, inv, v) Then Return v
        Return otherwise
    End Function

    ''' <summary>the index sent for an option list, checked against the list</summary>
    Function Choice(p As Dictionary(Of String, String), key As String, values As String(), name As String) As Integer
        Dim i = CInt(Number(p, key, -1))
        If i < 0 OrElse i >= values.Length Then Throw New ArgumentException("INVALID " & name)
        Return i
    End Function

    Function Runway(p As Dictionary(Of String, String)) As String()
        Dim rows = Runways(If(p.ContainsKey("AIRPORT"), p("AIRPORT"), ""))
        Dim i = CInt(Number(p, "RUNWAY", -1))
        If i < 0 OrElse i >= rows.Count Then Throw New ArgumentException("RUNWAY NOT FOUND")
        Return rows(i)
    End Function

    Function Headwind(p As Dictionary(Of String, String), heading As Double) As Double
        Return Number(p, "WINDSPEED") * Math.Cos((Number(p, "WINDDIR") - heading) * Math.PI / 180)
    End Function

    ''' <summary>/TAKEOFF: distance needed = TOW (t) x 100 ft, more with less thrust, contamination and heat, less with flaps and
    ''' headwind; limit TOW = where that meets the runway left (TORA less shortening) or MTOW; VR = 95 + 0.9/t - 0.8/flap degree</summary>
    Function Takeoff(p As Dictionary(Of String, String)) As List(Of String)
        Dim rwy = Runway(p)
        Dim acft = OneAircraft(p)
        Dim o = takeoffOptions
        Dim flaps = Choice(p, "FLAPS", o("FLAPS"), "FLAPS"), thrust = Choice(p, "THRUST", o("THRUST"), "THRUST")
        Dim aircond = Choice(p, "AIRCOND", o("AIRCOND"), "AIRCOND"), antiice = Choice(p, "ANTIICE", o("ANTIICE"), "ANTIICE")
        Dim contamin = Choice(p, "CONTAMIN", o("RUNWAYCOND"), "RUNWAY CONDITION")
        Dim tow = Number(p, "TOW"), mtow = Number(p, "MAXTOW", CDbl(acft(11)))
        If tow <= 0 Then Throw New ArgumentException("INVALID TOW")
        Dim flapDeg = CDbl(o("FLAPS")(flaps)), temp = Number(p, "TEMP", 15)
        Dim hw = Headwind(p, CDbl(rwy(6)))
        Dim available = CDbl(rwy(3)) - Number(p, "SHORTBEGIN") - Number(p, "SHORTEND")
        Dim perTonne = 100 * (1 + 0.1 * thrust) * (1 + 0.15 * contamin) * (1 - flapDeg / 100)
        Dim extra = Math.Max(0, temp - 15) * 30 - hw * 20
        Dim fieldLimit = (available - extra) / perTonne * 1000
        Dim limitTow = Math.Round(Math.Min(mtow, fieldLimit))
        Dim limitBy = If(fieldLimit < mtow, "FIELD", "MTOW")
        If tow > limitTow Then Throw New ArgumentException(String.Format("TOW {0} ABOVE LIMIT {1} ({2})", tow, limitTow, limitBy))
        Dim margin = Math.Round(available - (tow / 1000 * perTonne + extra))
        Dim vr = CInt(Math.Round(95 + 0.9 * tow / 1000 - 0.8 * flapDeg))
        Dim v1High = vr - 2 - 3 * contamin
        Dim v1Low = v1High - CInt(Math.Min(8, margin / 1000))
        Dim n1 = 95 - 2.5 * thrust + 0.1 * (temp - 15) - 0.3 * antiice - 0.2 * aircond
        Return New List(Of String) From {"OK", "/TAKEOFF AIRPORT=" & p("AIRPORT"), "RWY=" & rwy(1) & " HDG=" & rwy(6),
            String.Join(vbTab, {"FLAPS", "THRUST", "LIMITTOW", "LIMIT", "V1", "V1", "VR", "V2", "MARGIN", "N1"}),
            o("FLAPS")(flaps) & vbTab & o("THRUST")(thrust),
            "STRAIGHT AHEAD HDG " & CInt(rwy(6)).ToString("000") & " TO 1000 FT",
            String.Join(vbTab, {o("THRUST")(thrust), "-", CStr(limitTow), limitBy, CStr(v1Low), CStr(v1High), CStr(vr), CStr(vr + 5),
                                CStr(margin), n1.ToString("0.0", inv)})}
    End Function

    ''' <summary>/LANDING: actual distance = LW (t) x 40 ft x the braking mode's factor, more with contamination and autoland,
    ''' less with flaps and headwind; required = actual x 1.67; limit LW = the lowest of MLW, field (required = LDA less
    ''' shortening, for the braking mode sent) and go-around climb (80 t less 400 kg/degree above 15 and 1500 kg/anti-ice step);
    ''' VREF = 85 + 0.8/t - 0.4/flap degree, VAPP = VREF + 5</summary>
    Function Landing(p As Dictionary(Of String, String)) As List(Of String)
        Dim rwy = Runway(p)
        Dim acft = OneAircraft(p)
        Dim o = landingOptions
        Dim flaps = Choice(p, "FLAPS", o("FLAPS"), "FLAPS"), aircond = Choice(p, "AIRCOND", o("AIRCOND"), "AIRCOND")
        Dim antiice = Choice(p, "ANTIICE", o("ANTIICE"), "ANTIICE"), contamin = Choice(p, "CONTAMIN", o("RUNWAYCOND"), "RUNWAY CONDITION")
        Dim mode = Choice(p, "LDGMODE", o("LANDINGMODE"), "LANDING MODE"), braking = Choice(p, "BRKMODE", o("BRAKINGMODE"), "BRAKING MODE")
        Dim lw = Number(p, "LDW"), mlw = Number(p, "MAXLDW", CDbl(acft(12)))
        If lw <= 0 Then Throw New ArgumentException("INVALID LW")
        Dim flapDeg = CDbl(o("FLAPS")(flaps)), temp = Number(p, "TEMP", 15)
        Dim hw = Headwind(p, CDbl(rwy(6)))
        Dim available = CDbl(rwy(2)) - Number(p, "SHORTBEGIN")
        Dim perTonne = Function(b As Integer) 40 * brakingFactor(b) * (1 + 0.2 * contamin) * (1 + 0.1 * mode) * (1 - flapDeg / 200)
        Dim actual = Function(b As Integer) Math.Round(lw / 1000 * perTonne(b) - hw * 15)
        Dim fieldLimit = (available / 1.67 + hw * 15) / perTonne(braking) * 1000
        Dim climbLimit = 80000 - Math.Max(0, temp - 15) * 400 - antiice * 1500
        Dim limitLw = Math.Round({mlw, fieldLimit, climbLimit}.Min)
        Dim limitBy = If(limitLw = Math.Round(mlw), "MLW", If(limitLw = Math.Round(fieldLimit), "FIELD", "CLIMB"))
        If lw > limitLw Then Throw New ArgumentException(String.Format("LW {0} ABOVE LIMIT {1} ({2})", lw, limitLw, limitBy))
        Dim vref = CInt(Math.Round(85 + 0.8 * lw / 1000 - 0.4 * flapDeg))
        Dim lines As New List(Of String) From {"OK", "/LANDING AIRPORT=" & p("AIRPORT"), "RWY=" & rwy(1) & " HDG=" & rwy(6),
            String.Join(vbTab, {"FLAPS", "LIMITLW", "GALIMIT", "VREF", "VAPP"}),
            o("FLAPS")(flaps) & vbTab & o("LANDINGMODE")(mode),
            String.Join(vbTab, {"-", CStr(limitLw), limitBy, CStr(vref), CStr(vref + 5)}),
            "FLAPS 15 GRADIENT " & (2.4 + (climbLimit - lw) / 5000).ToString("0.0", inv) & "%"}
        For b = 0 To o("BRAKINGMODE").Length - 1
            Dim required = Math.Round(actual(b) * 1.67)
            lines.Add(String.Join(vbTab, {o("BRAKINGMODE")(b), CStr(actual(b)), CStr(required), CStr(available - required)}))
        Next
        Return lines
    End Function
End Module
