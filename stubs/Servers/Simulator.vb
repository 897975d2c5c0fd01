' Stand-in for the simulator's web interface (http://<ProSim737.IPAddress>:<ProSim737.Port>/xml?query=...):
' acars records the uplinks/downlinks it is given; aircraft answers the doors, APU, parking brake, ground state, engines and
' gear kept in <folder>/aircraft.xml (read on each request, a parked aircraft written when missing); companyRoute checks
' (route=NAME) or loads into its FMS (load=NAME) a route of <simFolder>/companyroutes.xml; fms gives the loaded origin,
' destination and route, resetFms clears them; airport gives the transition altitude (18000 in K/C, else 6000).
Imports System.Collections.Specialized
Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace StandIns

    Partial Public Class StandInServer
        Private fms As XElement = EmptyFms()

        Private Const ParkedAircraft As String =
            "<aircraft>" & vbLf &
            "  <door name=""Equip"" open=""false"" />" & vbLf &
            "  <door name=""Fwd entry"" open=""true"" />" & vbLf &
            "  <door name=""Aft Entry"" open=""false"" />" & vbLf &
            "  <door name=""Fwd Service"" open=""false"" />" & vbLf &
            "  <door name=""Aft Service"" open=""false"" />" & vbLf &
            "  <door name=""Fwd Cargo"" open=""true"" />" & vbLf &
            "  <door name=""Aft Cargo"" open=""false"" />" & vbLf &
            "  <APU>on</APU>" & vbLf &
            "  <parkingBrake>true</parkingBrake>" & vbLf &
            "  <groundState>true</groundState>" & vbLf &
            "  <engineState engine1=""Off"" engine2=""Off"" />" & vbLf &
            "  <gear>down</gear>" & vbLf &
            "</aircraft>" & vbLf

        Private Shared Function EmptyFms(Optional origin As String = "", Optional destination As String = "", Optional route As String = "") As XElement
            Return New XElement("fms", New XElement("origin", origin), New XElement("destination", destination), New XElement("route", route))
        End Function

        ''' <summary>Answers /xml?query=... as &lt;root&gt;&lt;success&gt;true|false&lt;/success&gt;[&lt;error&gt;][&lt;answer&gt;]&lt;/root&gt;</summary>
        Private Function Simulator(q As NameValueCollection) As String
            Dim answer As XElement = Nothing, fail As String = Nothing
            Select Case If(q("query"), "").ToLowerInvariant
                Case "acars"
                    If String.IsNullOrEmpty(q("message")) Then
                        fail = "no message"
                    Else
                        Record(String.Format("SIM {0} {1}: {2}", q("type"), q("message"), q("content")))
                    End If
                Case "aircraft"
                    Dim f = Path.Combine(folder, "aircraft.xml")
                    If Not File.Exists(f) Then File.WriteAllText(f, ParkedAircraft)
                    answer = XElement.Load(f)
                Case "companyroute"
                    Dim name = If(q("load"), q("route"))
                    Dim route = CompanyRoute(name)
                    If route Is Nothing Then
                        fail = "route not found"
                    Else
                        Dim tokens = route.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim valid = tokens.Length >= 2 AndAlso Regex.IsMatch(tokens.First, "^[A-Z]{4}$") AndAlso Regex.IsMatch(tokens.Last, "^[A-Z]{4}$") AndAlso
                                    tokens.All(Function(t) Regex.IsMatch(t, "^[A-Z0-9]{2,7}$"))
                        answer = New XElement("route", New XAttribute("name", name),
                                              New XElement("origin", tokens.FirstOrDefault), New XElement("destination", tokens.LastOrDefault),
                                              If(valid, New XElement("legs", tokens.Select(Function(t) New XElement("leg", t))), Nothing))
                        If q("load") IsNot Nothing Then
                            If valid Then
                                fms = EmptyFms(tokens.First, tokens.Last, String.Join(" ", tokens))
                                Record("SIM route loaded: " & String.Join(" ", tokens))
                            Else
                                fail = "invalid waypoints"
                            End If
                        End If
                    End If
                Case "resetfms"
                    fms = EmptyFms()
                    Record("SIM fms reset")
                Case "fms"
                    answer = fms
                Case "airport"
                    Dim icao = If(q("icao"), "").Trim.ToUpperInvariant
                    If Regex.IsMatch(icao, "^[A-Z]{4}$") Then
                        answer = New XElement("airport", New XElement("icao", icao),
                                              New XElement("transitionAltitude", If(icao.StartsWith("K") OrElse icao.StartsWith("C"), 18000, 6000)))
                    Else
                        fail = "airport not found"
                    End If
                Case Else
                    fail = "unknown query"
            End Select
            Dim root As New XElement("root", New XElement("success", If(fail Is Nothing, "true", "false")))
            If fail IsNot Nothing Then root.Add(New XElement("error", fail))
            If answer IsNot Nothing Then root.Add(New XElement("answer", answer))
            Return root.ToString(SaveOptions.DisableFormatting)
        End Function

        ''' <summary>The text of the last &lt;route name="NAME"&gt; of companyroutes.xml, Nothing if none</summary>
        Private Function CompanyRoute(name As String) As String
            Dim f = Path.Combine(simFolder, "companyroutes.xml")
            If String.IsNullOrEmpty(name) OrElse Not File.Exists(f) Then Return Nothing
            Return XElement.Load(f).Elements("route").Where(Function(r) String.Equals(CStr(r.Attribute("name")), name, StringComparison.OrdinalIgnoreCase)).
                Select(Function(r) r.Value.Trim.ToUpperInvariant).LastOrDefault
        End Function
    End Class

End Namespace
