' Models the cabin as rows keyed by row-number text, each a SeatRow of seven Seat structures keyed
' by letter, with one unavailable aisle placeholder per row. The constructor numbers first-class
' rows from 1 and continues with economy rows. getSeat and setSeat parse a reference such as "12C"
' and check it against this instance's rows, but read and write through mySYS.Aircraft.seatMap, so
' they act on that shared instance. ProcessHTTPRequest renders the map as an HTML table, sets a
' seat or reports one.
Option Compare Text

Imports System.Web
Imports System.Text.RegularExpressions

Namespace ProSimUtils
''' <summary>
''' Seat map for the passenger aircraft
''' </summary>
''' <remarks></remarks>
Public Class clsSeatmap
    Private Shared _module As String = "AIRCRAFT.SEATMAP"

    Public Structure SeatRow


        Public isFirst As Boolean
        Public seats As Dictionary(Of String, Seat)


        Public Sub New(ByVal isFirstClass As Boolean)

            Me.isFirst = isFirstClass
            Me.seats = New Dictionary(Of String, Seat)

            Dim Seatletters() As String = {"A", "B", "C", "D", "F", "G"}
            Dim newSeat As Seat

            log.addlog(String.Format("creating {0}seat row with {1} seats...", If(Me.isFirst = True, "Firt Class ", ""), If(Me.isFirst = True, "4", "6")), clsLog.Level.DEBUG, _module)

            ' First-class rows make A, B, E and F available, while C, X and D are present but
            ' unavailable, which matches the logged count of 4. Economy rows make six letters
            ' available around the unavailable Z.
            If Me.isFirst = True Then

                Me.seats.Add("A", New Seat(True))
                Me.seats.Add("B", New Seat(True))
                Me.seats.Add("C", New Seat(False))
                Me.seats.Add("X", New Seat(False))
                Me.seats.Add("D", New Seat(False))
                Me.seats.Add("E", New Seat(True))
                Me.seats.Add("F", New Seat(True))
            Else
                Me.seats.Add("A", New Seat(True))
                Me.seats.Add("B", New Seat(True))
                Me.seats.Add("C", New Seat(True))
                Me.seats.Add("Z", New Seat(False))
                Me.seats.Add("D", New Seat(True))
                Me.seats.Add("E", New Seat(True))
                Me.seats.Add("F", New Seat(True))
            End If

        End Sub


    End Structure

    ''' <summary>
    ''' Seat is a structure, so a value read from a dictionary is a copy, and changes only stick
    ''' once written back, as setSeat does.
    ''' </summary>
    Public Structure Seat
        Public Enum _paxType
            infant = 0
            child = 1
            adult = 2
        End Enum


        Public isVacant As Boolean
        Public isAvailable As Boolean
        Public paxName As String
        Public paxWeight As String
        Public paxType As _paxType

        Public Sub New(ByVal available As Boolean)

            Me.isAvailable = available
            Me.isVacant = True
            Me.paxName = ""
            ' paxWeight is a String field, so the 0 is stored as "0".
            Me.paxWeight = 0

        End Sub


        ''' <summary>
        ''' Called on a Seat read from a seats dictionary, this changes only that copy, not the
        ''' stored seat.
        ''' </summary>
        Public Sub takeSeat(ByVal name As String, ByVal typeOfpax As _paxType)
            Me.paxName = name
            Me.paxType = typeOfpax
            Me.isVacant = False
        End Sub
        Public Sub clearSeat()
            Me.paxName = ""
            ' Resets the type to infant, the enum's zero value, which is also what a default Seat
            ' carries.
            Me.paxType = _paxType.infant
            Me.isVacant = True
        End Sub

    End Structure
    ''' <summary>
    ''' current seats taken
    ''' </summary>
    ''' <remarks>key: row number|key: seat letter</remarks>
    Public rows As Dictionary(Of String, SeatRow)

    ''' <summary>
    ''' Any failure (bad reference, unknown row or letter, exception) returns Nothing, which for
    ''' this structure is a default Seat with every flag False and no name.
    ''' </summary>
    Public Function getSeat(ByVal seat As String) As Seat
        Try

            ' The pattern is not anchored, so "123A" yields row "23", seat "A". Letters are
            ' limited to A–F, so the X/Z placeholders cannot be addressed, and "07C" gives row
            ' "07", which is not a key.
            Dim rex As String = "(\d\d?)([a-fA-F]{1})"

            Dim m As Match = Regex.Match(seat, rex)
            If m.Success = True Then
                Dim r As String = m.Groups(1).Value
                Dim s As String = m.Groups(2).Value.ToUpper

                If Me.rows.ContainsKey(r) = True Then
                    With Me.rows(r)
                        If .seats.ContainsKey(s) = True Then
                            ' The existence checks above use Me.rows, while the value returned
                            ' comes from the global seat map's row.
                            With mySYS.Aircraft.seatMap.rows(r)
                                Return .seats(s)
                            End With

                        Else
                            'invalid seat
                            Return Nothing
                        End If

                    End With
                Else
                    'invalid seat
                    Return Nothing
                End If







            Else

                'return nothig
                Return Nothing

            End If



        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns False for an unparseable reference, an unknown row or letter, or an unavailable
    ''' seat; an available seat is replaced even if it is already occupied.
    ''' </summary>
    Public Function setSeat(ByVal seat As String, ByVal name As String, Optional ByVal paxType As String = "Adult") As Boolean
        Try

            Dim rex As String = "(\d\d?)([a-fA-F]{1})"

            Dim m As Match = Regex.Match(seat, rex)
            If m.Success = True Then
                Dim r As String = m.Groups(1).Value
                Dim s As String = m.Groups(2).Value.ToUpper

                If Me.rows.ContainsKey(r) = True Then
                    If Me.rows(r).seats.ContainsKey(s) = True Then

                        With mySYS.Aircraft.seatMap.rows(r)

                            Dim mySeat As Seat = .seats(s)

                            If mySeat.isAvailable = False Then
                                Return False
                            End If

                            ' A fresh Seat is stored because changing the structure copy in mySeat
                            ' would not update the dictionary.
                            Dim newseat As New Seat(True)
                            newseat.isVacant = False
                            newseat.paxName = name


                            ' Option Compare Text lets "Infant" or "INFANT" match; anything else,
                            ' including a missing paxtype (Nothing), becomes adult.
                            Select Case paxType
                                Case "infant"
                                    newseat.paxType = clsSeatmap.Seat._paxType.infant
                                Case "child"
                                    newseat.paxType = clsSeatmap.Seat._paxType.child
                                Case Else
                                    newseat.paxType = clsSeatmap.Seat._paxType.adult
                            End Select

                            mySYS.Aircraft.seatMap.rows(r).seats(s) = newseat 'update the seat

                            Return True

                        End With


                    Else
                        'invalid seat
                        Return False
                    End If
                Else
                    'invalid seat
                    Return False
                End If


            Else

                'return nothig
                Return False

            End If


        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' New(20, 3) creates rows "1"–"3" as first class and "4"–"23" as economy; the Integer ri
    ''' becomes the String key. First at 0 or below starts economy at row 1.
    ''' </summary>
    Public Sub New(ByVal Economic As Integer, Optional ByVal First As Integer = 0)

        Me.rows = New Dictionary(Of String, SeatRow)
        log.addlog("Creating aircraft seat map...", clsLog.Level.INFO, _module)

        Dim ri As Integer = 1
        If First > 0 Then
            For i As Integer = 1 To First
                Me.rows.Add(ri, New SeatRow(True))

                ri += 1
            Next
        End If


        For i As Integer = 1 To Economic
            Me.rows.Add(ri, New SeatRow(False))
            ri += 1
        Next


    End Sub

    Public Shared Function ProcessHTTPRequest(ByVal request As Uri) As clsWebServer.httpResponse
        Dim result As New clsWebServer.httpResponse

        result.ContentType = ""

        Try

            Dim qs As String = HttpUtility.ParseQueryString(request.Query()).Get("command")

            ' A missing command gives Nothing here, ToLower throws, and the catch answers "ERROR".
            Select Case qs.ToLower
                Case "show"

                    'show seat map
                    Dim ts As New Text.StringBuilder

                    With ts

                        .AppendLine("<html><head><title>SEAT MAP</title>")
                        .AppendLine(clsHTMLHelper.linkCSS("/css/seatmap.css"))
                        .AppendLine("</head><body>")

                        .AppendLine("<table border=""1"">")

                        Dim classes As New ArrayList

                        Dim ri As Integer = 1

                        For Each r As KeyValuePair(Of String, SeatRow) In mySYS.Aircraft.seatMap.rows

                            .AppendLine("<tr>")

                            Dim isFirst As Boolean = False

                            With r.Value
                                isFirst = .isFirst
                            End With


                            For Each s As KeyValuePair(Of String, Seat) In r.Value.seats

                                classes = New ArrayList


                                If isFirst = True Then
                                    classes.Add("first")
                                Else
                                    classes.Add("coach")
                                End If

                                If s.Value.isVacant = True Then
                                    classes.Add("vacant")
                                Else
                                    classes.Add("notVacant")
                                End If

                                ' Each cell gets "first" or "coach" plus "vacant" or "notVacant"
                                ' as CSS classes for seatmap.css.
                                .AppendLine(String.Format("<td class=""{0}"">", String.Join(" ", classes.ToArray)))

                                ' Unavailable cells (the aisle and first-class C and D) show blank
                                ' spaces instead of a label such as "3A".
                                If s.Value.isAvailable = True Then
                                    .AppendLine(r.Key & s.Key)
                                Else
                                    .AppendLine("&nbsp;&nbsp;")
                                End If

                                .AppendLine("</td>")

                            Next

                            .AppendLine("</tr>")

                        Next


                        .AppendLine("</table>")

                        .AppendLine("</body></html>")


                        result.ResponseString = .ToString


                    End With
                Case "dosetseat"

                    Dim req As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, New String() {"seat", "name"}, False, True)
                    Dim paxtype As String = HttpUtility.ParseQueryString(request.Query()).Get("paxtype")


                    If req("result") = "true" Then
                        ' setSeat's Boolean becomes the text "True" or "False" in the response.
                        result.ResponseString = mySYS.Aircraft.seatMap.setSeat(req("seat"), req("name"), paxtype)
                    Else
                        log.addlog(req("errorMessage"), clsLog.Level.ERROR, _module)
                        result.ResponseString = "INVALID QUERY"
                    End If
                Case "dogetseat"
                    Dim req As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, New String() {"seat"}, False, True)

                    If req("result") = "true" Then
                        Dim oSeat As Seat = mySYS.Aircraft.seatMap.getSeat(req("seat"))
                        ' For an invalid seat, getSeat's default Seat prints as isVacant False, an
                        ' empty name and infant.
                        result.ResponseString = String.Format("isVacant: {0} | Pax Name: {1} ({2})", oSeat.isVacant, oSeat.paxName, oSeat.paxType.ToString)
                    Else
                        log.addlog(req("errorMessage"), clsLog.Level.ERROR, _module)
                        result.ResponseString = "INVALID QUERY"
                    End If
                Case Else
                    result.ResponseString = "INVALID COMMAND"
            End Select

            Return result

        Catch ex As Exception

            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            result.ResponseString = "ERROR"
            Return result
        End Try
    End Function
End Class
End Namespace
