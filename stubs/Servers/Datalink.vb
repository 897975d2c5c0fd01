' Stand-in for the datalink network server (HOPPIE.Address, ...connect.html?logon=&from=&to=&type=&packet=, GET or POST):
' stations are whoever used it in the last 10 minutes; telex, cpdlc, ads-c, position and posreq packets are kept
' for "to" and handed out (then dropped) by its next poll as "ok {FROM type {packet}} ..."; ping answers "ok" ("ok {CALLSIGNS}"
' for ALL-CALLSIGNS); datareq answers <folder>/datareq/<packet> in hex ("ok {server datareq HEX}"); inforeq "metar|taf
' STATION" answers <folder>/metar|taf/<STATION>.TXT ("ok {server info {TEXT}}"); no logon: "error {...}".
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions

Namespace StandIns

    Partial Public Class StandInServer
        Private ReadOnly seen As New Dictionary(Of String, DateTime)
        Private ReadOnly waiting As New Dictionary(Of String, List(Of String))

        Private Function Datalink(q As NameValueCollection) As String
            Dim from = If(q("from"), "").Trim.ToUpperInvariant, [to] = If(q("to"), "").Trim.ToUpperInvariant
            Dim type = If(q("type"), "").Trim.ToLowerInvariant, packet = If(q("packet"), "")
            If String.IsNullOrEmpty(q("logon")) Then Return "error {illegal logon code}"
            If from = "" Then Return "error {no from}"
            SyncLock waiting
                seen(from) = DateTime.UtcNow
                Select Case type
                    Case "ping"
                        If Not packet.Contains("ALL-CALLSIGNS") Then Return "ok"
                        Return "ok {" & String.Join(" ", seen.Where(Function(s) DateTime.UtcNow - s.Value < TimeSpan.FromMinutes(10)).Select(Function(s) s.Key)) & "}"
                    Case "poll"
                        Dim list As List(Of String) = Nothing
                        If Not waiting.TryGetValue(from, list) Then Return "ok"
                        waiting.Remove(from)
                        Return "ok " & String.Join(" ", list)
                    Case "telex", "cpdlc", "ads-c", "position", "posreq"
                        If [to] = "" Then Return "error {no to}"
                        If Not waiting.ContainsKey([to]) Then waiting([to]) = New List(Of String)
                        waiting([to]).Add("{" & from & " " & type & " {" & packet & "}}")
                        Record(String.Format("HOPPIE {0} from {1} to {2}: {3}", type, from, [to], packet))
                        Return "ok"
                    Case "datareq"
                        Record(String.Format("HOPPIE datareq from {0}: {1}", from, packet))
                        Dim f = DataFile("datareq/" & packet.Trim, Nothing)
                        If f Is Nothing Then Return "error {no data for " & packet & "}"
                        Return "ok {server datareq " & String.Concat(File.ReadAllBytes(f).Select(Function(b) b.ToString("X2"))) & "}"
                    Case "inforeq"
                        Record(String.Format("HOPPIE inforeq from {0}: {1}", from, packet))
                        Dim parts = packet.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim kind = If(parts.Length = 2, parts(0).ToLowerInvariant, "")
                        If kind <> "metar" AndAlso kind <> "taf" Then Return "error {unknown inforeq " & packet & "}"
                        Dim f = DataFile(kind & "/" & parts(1) & ".TXT", Nothing)
                        If f Is Nothing Then Return "error {no " & kind & " for " & parts(1).ToUpperInvariant & "}"
                        Dim text = String.Join(" ", File.ReadAllLines(f).Select(Function(l) l.Trim).Where(Function(l) l <> "" AndAlso Not Regex.IsMatch(l, "^\d{4}/\d\d/\d\d")))
                        Return "ok {server info {" & text & "}}"
                    Case Else
                        Return "error {unknown type " & type & "}"
                End Select
            End SyncLock
        End Function
    End Class

End Namespace
