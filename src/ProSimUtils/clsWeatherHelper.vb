' Parses a METAR weather report, held as text, into ProSimUtilsCore.METAR records, and exposes a
' few of their fields as string pairs. The constructor stores the raw text. process splits it on
' spaces and walks the tokens once: it first looks for the station code, then tests each later
' token against regular expressions for time, wind, visibility, cloud, runway visual range,
' weather, temperature and pressure. A TEMPO or BECMG token sends part of those results to a
' second record, so the output holds PRESENT and, only when such a token was seen, TREND. After
' the loop, whole-text searches add statute-mile visibility and wind shear, and set_icon derives
' an icon code from the finished present record. Option Compare Text makes every =, <> and Select
' Case string comparison here ignore case, while the regular expressions stay case-sensitive.
Option Compare Text
Imports System.Text.RegularExpressions
Namespace ProSimUtils
Public Class clsWeatherHelper
    ''' <summary>
    ''' Raw report given to the constructor; process overwrites it with the trimmed form that has no
    ''' line breaks, and the whole-text searches after the token loop read that form.
    ''' </summary>
    Dim METARtext As String = ""
    ''' <summary>
    ''' Source tag passed with every log entry this class writes.
    ''' </summary>
    Shared _logname As String = "WEATHERHELPER"

    ''' <summary>
    ''' Integer codes that set_icon returns for the record's icon field; set_icon chooses only
    ''' between Standard and Cavok.
    ''' </summary>
    Private Enum WeatherIconCode
        Standard = 0
        Cavok = 1

        Icon10 = 10
        Icon11 = 11
        Icon12 = 12
        Icon13 = 13

        Icon20 = 20
    End Enum


    ''' <summary>
    ''' Only stores the text; nothing is parsed until process is called.
    ''' </summary>
    Public Sub New(ByVal metarString As String)
        METARtext = metarString
    End Sub

    ''' <summary>
    ''' Returns a dictionary with the key PRESENT, plus TREND only when a TEMPO or BECMG token
    ''' appeared. Any exception is logged as FATAL and Nothing is returned, so callers must check
    ''' for Nothing before reading either key.
    ''' </summary>
    Public Function process() As Dictionary(Of String, ProSimUtilsCore.METAR)
        Try
            Dim Present As New ProSimUtilsCore.METAR
            ' Collects trend values: once mode_add is set, timestamp, wind, visibility, cloud and
            ' present-weather results go here instead of into Present.
            Dim Add As New ProSimUtilsCore.METAR
            Dim res As New Dictionary(Of String, ProSimUtilsCore.METAR)
            Dim pattern As String = ""
            Dim result As Match = Nothing
            ' Set by the first TEMPO or BECMG token and never cleared, so every later token is
            ' treated as trend data.
            Dim mode_add As Boolean = False

            ' The list fields must exist before the loop because matches are appended to them; Add
            ' gets only clouds and presentWeather because recent weather and RVR are always
            ' written to Present.
            Present.clouds = New ArrayList
            Add.clouds = New ArrayList

            Present.presentWeather = New ArrayList
            Add.presentWeather = New ArrayList

            Present.recentWeather = New ArrayList

            Present.RVR = New ArrayList

            ' Line breaks become spaces, so a multi-line report splits into tokens like a
            ' single-line one; runs of spaces leave empty tokens, which match none of the checks
            ' below.
            METARtext = Trim(METARtext).Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbCrLf, " ")

            For Each part As String In METARtext.Split(New Char() {" "c})
                ' Until a station is found, each token is tested only as a station code, so
                ' anything before it (such as the five-letter word METAR) is skipped, and the
                ' station token itself is not parsed further. AUTO is excluded because it would
                ' otherwise pass the four-letter test.
                If IsNothing(Present.station) Or Present.station = "" Then
                    pattern = "^[A-Z]{4}$"
                    result = Regex.Match(part, pattern)
                    If result.Success = True And result.Value <> "AUTO" Then
                        Present.station = result.Groups(0).Value
                    End If
                Else
                    ' Only a DDHHMMZ token seen while Present still has no time is taken; e.g.
                    ' 121450Z gives day 12 and time 1450. The test looks at Present even in trend
                    ' mode, so the trend record gets a timestamp only when one follows a marker
                    ' and Present has none yet.
                    If IsNothing(Present.timeStamp.time) Or Present.timeStamp.time = "" Then
                        pattern = "^([0-9]{2})([0-9]{4})Z$"
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            If mode_add Then
                                Add.timeStamp.day = result.Groups(1).Value
                                Add.timeStamp.time = result.Groups(2).Value
                            Else
                                Present.timeStamp.day = result.Groups(1).Value
                                Present.timeStamp.time = result.Groups(2).Value
                            End If
                        End If
                    End If
                    ' A trend marker sets a flag on Present and switches to trend mode, and the
                    ' marker token skips all the patterns below. If both markers occur, their data
                    ' is merged into the one trend record.
                    If part = "TEMPO" Or part = "BECMG" Then
                        If part = "TEMPO" Then
                            Present.TEMPO = True
                        Else
                            Present.BECMG = True
                        End If

                        mode_add = True
                    Else

                        'extraction du vent
                        pattern = "^(\d{3}|VRB)(\d{2,3})(G(\d{2,3}))?(KT|MPS|KMH)$"
                        ' Example: 27015G25KT gives direction 270, intensity 15, gust 25 and unit
                        ' KT; without a G part, group 4 fails, so gust becomes an empty string.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            If mode_add Then
                                Add.wind.direction = result.Groups(1).Value
                                Add.wind.intensity = result.Groups(2).Value
                                Add.wind.gust = result.Groups(4).Value
                                Add.wind.unit = result.Groups(5).Value
                            Else
                                Present.wind.direction = result.Groups(1).Value
                                Present.wind.intensity = result.Groups(2).Value
                                Present.wind.gust = result.Groups(4).Value
                                Present.wind.unit = result.Groups(5).Value
                            End If
                        End If

                        'extraction des variations du vent
                        pattern = "^(\d{3})V(\d{3})$"
                        ' E.g. 240V300 gives a variable range from 240 to 300.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            If mode_add Then
                                Add.wind.variable.start = result.Groups(1).Value
                                Add.wind.variable.end = result.Groups(2).Value
                            Else
                                Present.wind.variable.start = result.Groups(1).Value
                                Present.wind.variable.end = result.Groups(2).Value
                            End If
                        End If

                        'extraction de la visibilité minimal en mètres
                        pattern = "^(\d{4})((N|S)?(E|W)?)$"
                        ' A bare four-digit token is read as metres: 9999 gives distance 9999 with
                        ' an empty direction, and 1500SW gives 1500 towards SW.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            If mode_add Then
                                Add.visibility.Distance = result.Groups(1).Value
                                Add.visibility.Direction = result.Groups(2).Value
                            Else
                                Present.visibility.Distance = result.Groups(1).Value
                                Present.visibility.Direction = result.Groups(2).Value
                            End If
                        End If

                        'ciel et visibilité OK
                        If part = "CAVOK" And Not mode_add Then
                            ' CAVOK seen after a trend marker is ignored; only the present record
                            ' gets this flag.
                            Present.visibility.CAVOK = True
                        End If

                        'extraction de la visibilité en miles (en US)
                        pattern = "^(\d+)SM$"
                        ' Takes whole miles only, e.g. 10SM. Fractions are left to the whole-text
                        ' search after the loop, which also overwrites Present's distance whenever
                        ' it finds a match.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            If mode_add Then
                                Add.visibility.Distance = result.Groups(1).Value
                                Add.visibility.StatuteMiles = True
                            Else
                                Present.visibility.Distance = result.Groups(1).Value
                                Present.visibility.StatuteMiles = True
                            End If
                        End If

                        'extraction du ciel
                        pattern = "^(FEW|SCT|BKN|OVC)(\d{3})(CB|TCU)?$"
                        ' E.g. BKN020CB adds a cloud of type BKN, base 020 and isCB True; layers
                        ' are appended in the order they appear.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            If mode_add Then
                                Add.clouds.Add(New ProSimUtilsCore.METAR._cloud With {.base = result.Groups(2).Value, .type = result.Groups(1).Value, .isCB = (result.Groups(3).Value = "CB"), .isTCU = (result.Groups(3).Value = "TCU")})
                            Else
                                Present.clouds.Add(New ProSimUtilsCore.METAR._cloud With {.base = result.Groups(2).Value, .type = result.Groups(1).Value, .isCB = (result.Groups(3).Value = "CB"), .isTCU = (result.Groups(3).Value = "TCU")})
                            End If
                        End If

                        'extraction ciel clair
                        If part = "SKC" Then
                            ' This flag and the NSW, NSC and NCD flags below go to Present even
                            ' after a trend marker.
                            Present.SKC = True
                        End If

                        If part = "NSW" Then
                            Present.NSW = True
                        End If
                        If part = "NSC" Then
                            Present.NSC = True
                        End If
                        If part = "NCD" Then
                            Present.NCD = True
                        End If

                        'extraction RVR
                        pattern = "^R(\d{2})(R|L|C)?\/((M|P)?(\d{3,4})V(M|P)?(\d{3,4})|(M|P)?(\d{3,4}))(FT)?(\/?(D|U|N))?$"
                        ' Group map: 1 runway number, 2 side, 4 and 5 prefix and minimum of a
                        ' range, 6 and 7 prefix and maximum, 8 and 9 prefix and single value, 10
                        ' FT, 12 trend letter. The pattern is anchored at both ends, so each token
                        ' yields at most one match.
                        Dim matches_RVR As MatchCollection = Regex.Matches(part, pattern)
                        ' A fresh RVR record for each token; it is added to Present, even in trend
                        ' mode, only when the token matched.
                        Dim var_RVR As New ProSimUtilsCore.METAR.MetarRvr
                        If matches_RVR.Count > 0 Then
                            For Each match_RVR As Match In matches_RVR

                                'Runway
                                var_RVR.runway.id = match_RVR.Groups(1).Value
                                If match_RVR.Groups(2).Success Then
                                    Select Case match_RVR.Groups(2).Value
                                        Case "L"
                                            var_RVR.runway.designator = ProSimUtilsCore.METAR.MetarRvr._runway._designator.LEFT
                                        Case "R"
                                            var_RVR.runway.designator = ProSimUtilsCore.METAR.MetarRvr._runway._designator.RIGHT
                                        Case "C"
                                            var_RVR.runway.designator = ProSimUtilsCore.METAR.MetarRvr._runway._designator.CENTER
                                        Case Else
                                            var_RVR.runway.designator = ProSimUtilsCore.METAR.MetarRvr._runway._designator.NONE
                                    End Select
                                Else
                                    var_RVR.runway.designator = ProSimUtilsCore.METAR.MetarRvr._runway._designator.NONE
                                End If

                                ' Group 9 succeeds only on the single-value branch: R24L/P1500N
                                ' gives runway 24, LEFT, value 1500 with moreThan, and trend
                                ' NO_CHANGE. Otherwise the range branch matched: R09/0600V1000U
                                ' gives minimum 0600 and maximum 1000, with trend UPWARD.
                                If match_RVR.Groups(9).Success Then
                                    'c'est une mesure sigle RVR
                                    var_RVR.singleRVR.Value = match_RVR.Groups(9).Value
                                    If match_RVR.Groups(8).Success Then
                                        Select Case match_RVR.Groups(8).Value
                                            Case "M"
                                                var_RVR.singleRVR.lessThan = True
                                            Case "P"
                                                var_RVR.singleRVR.moreThan = True
                                        End Select
                                    End If
                                Else
                                    var_RVR.variableRVR.minValue = match_RVR.Groups(5).Value
                                    If match_RVR.Groups(4).Success Then
                                        var_RVR.variableRVR.lessThan = True
                                    End If
                                    var_RVR.variableRVR.maxValue = match_RVR.Groups(7).Value
                                    If match_RVR.Groups(6).Success Then
                                        var_RVR.variableRVR.moreThan = True
                                    End If

                                End If


                                ' The trend letter may follow the value directly or after a slash;
                                ' when there is no letter, the trend is NONE.
                                If match_RVR.Groups(12).Success Then
                                    Select Case match_RVR.Groups(12).Value
                                        Case "U"
                                            var_RVR.trend = ProSimUtilsCore.METAR.MetarRvr._trend.UPWARD
                                        Case "D"
                                            var_RVR.trend = ProSimUtilsCore.METAR.MetarRvr._trend.DOWNWARD
                                        Case "N"
                                            var_RVR.trend = ProSimUtilsCore.METAR.MetarRvr._trend.NO_CHANGE
                                    End Select
                                Else
                                    var_RVR.trend = ProSimUtilsCore.METAR.MetarRvr._trend.NONE
                                End If

                                ' FT marks the values as feet; otherwise isFeet keeps its default.
                                If match_RVR.Groups(10).Success Then
                                    var_RVR.isFeet = True
                                End If
                            Next
                            Present.RVR.Add(var_RVR)
                        End If

                        'extraction du verticale visibility
                        pattern = "^VV(\d{3})$"
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            ' E.g. VV002 stores 002; the value always goes to Present.
                            Present.VV = result.Groups(1).Value
                        End If

                        'extraction du temps présent
                        pattern = "(?=[-+]?(?:VC)?(?:MI|BC|PR|DR|BL|SH|TS|FZ|DZ|RA|SN|SG|IC|PL|GR|GS|UP|BR|FG|FU|VA|DU|SA|HZ|PO|SQ|FC|SS|DS))(\-|\+)?(VC)?(MI|BC|PR|DR|BL|SH|TS|FZ)?((DZ|RA|SN|SG|IC|PL|GR|GS|UP)|(BR|FG|FU|VA|DU|SA|HZ)|(PO|SQ|FC|SS|DS))?"
                        ' The lookahead makes each match start at a known code, so a token made of
                        ' several groups, e.g. RASN, yields one entry per group (RA, then SN).
                        ' Groups: 1 intensity sign, 2 VC, 3 descriptor, 5 precipitation, 6
                        ' obscuration, 7 other phenomena.
                        Dim matches As MatchCollection = Regex.Matches(part, pattern)
                        ' The anchored repeat test requires the whole token to consist of such
                        ' groups, so words that merely contain a code are rejected; tokens
                        ' starting with RE are left to the recent-weather check below.
                        If matches.Count > 0 And Not part.StartsWith("RE") And Regex.IsMatch(part, "^(?:" & pattern & ")+$") Then
                            For Each m As Match In matches
                                ' Each match becomes its own entry: -SHRA gives LIGHT, descriptor
                                ' SH and precipitation RA, while VCFG gives MODERATE, vicinity and
                                ' obscuration FG, since no sign means MODERATE.
                                Dim w As New ProSimUtilsCore.METAR._weather
                                w.precipitation = New ArrayList
                                'c'est un temps présent
                                'extraction de l'intensité

                                Select Case m.Groups(1).Value
                                    Case "+"
                                        w.intensity = ProSimUtilsCore.METAR._weather._intensity.HEAVY
                                    Case "-"
                                        w.intensity = ProSimUtilsCore.METAR._weather._intensity.LIGHT
                                    Case Else
                                        w.intensity = ProSimUtilsCore.METAR._weather._intensity.MODERATE
                                End Select

                                If m.Groups(2).Success Then
                                    w.vicinity = True
                                End If
                                If m.Groups(3).Success Then
                                    w.descriptor = m.Groups(3).Value
                                End If
                                If m.Groups(5).Success Then w.precipitation.Add(m.Groups(5).Value)
                                If m.Groups(6).Success Then w.obscuration = m.Groups(6).Value
                                If m.Groups(7).Success Then w.other = m.Groups(7).Value

                                ' In trend mode, present weather goes to the trend record.
                                If mode_add Then
                                    Add.presentWeather.Add(w)
                                Else
                                    Present.presentWeather.Add(w)
                                End If

                            Next
                        End If

                        'extraction de la température et du point de rosé
                        pattern = "^(M?\d\d)\/(M?\d\d)$"
                        ' E.g. M05/M08 stores M05 and M08 as written, with the M prefix kept in
                        ' the text; the values always go to Present.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            Present.temperature = result.Groups(1).Value
                            Present.dewPoint = result.Groups(2).Value
                        End If

                        'extraction de la pression en hPa
                        pattern = "^Q(\d{3,4})$"
                        ' Q1013 stores 1013 with ishPa True, and A2992 below stores 2992 with
                        ' ishPa False. Whichever token comes last wins, and both write only to
                        ' Present.
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            Present.pressure.value = result.Groups(1).Value
                            Present.pressure.ishPa = True
                        End If

                        'extraction de la pression en inches of mercury
                        pattern = "^A(\d{4})$"
                        result = Regex.Match(part, pattern)
                        If result.Success Then
                            Present.pressure.value = result.Groups(1).Value
                            Present.pressure.ishPa = False
                        End If

                        'extraction Recent weather
                        pattern = "^RE(\-|\+)?(VC)?(MI|BC|PR|DR|BL|SH|TS|FZ)?((DZ|RA|SN|SG|IC|PL|GR|GS|UP)|(BR|FG|FU|VA|DU|SA|HZ)|(PO|SQ|FC|SS|DS))"
                        ' The pattern is anchored only at the start, so there is at most one
                        ' match. A phenomenon group is required, so RETS with only a descriptor is
                        ' not recorded, and anything after the first phenomenon, as in RERASN, is
                        ' ignored.
                        Dim matches_RW As MatchCollection = Regex.Matches(part, pattern)
                        If matches_RW.Count > 0 And part.StartsWith("RE") Then
                            For Each m As Match In matches_RW
                                ' Built the same way as a present-weather entry, but always added
                                ' to Present.recentWeather.
                                Dim w As New ProSimUtilsCore.METAR._weather
                                w.precipitation = New ArrayList
                                'c'est un temps présent
                                'extraction de l'intensité

                                Select Case m.Groups(1).Value
                                    Case "+"
                                        w.intensity = ProSimUtilsCore.METAR._weather._intensity.HEAVY
                                    Case "-"
                                        w.intensity = ProSimUtilsCore.METAR._weather._intensity.LIGHT
                                    Case Else
                                        w.intensity = ProSimUtilsCore.METAR._weather._intensity.MODERATE
                                End Select

                                If m.Groups(2).Success Then
                                    w.vicinity = True
                                End If
                                If m.Groups(3).Success Then
                                    w.descriptor = m.Groups(3).Value
                                End If
                                If m.Groups(5).Success Then w.precipitation.Add(m.Groups(5).Value)
                                If m.Groups(6).Success Then w.obscuration = m.Groups(6).Value
                                If m.Groups(7).Success Then w.other = m.Groups(7).Value

                                Present.recentWeather.Add(w)

                            Next
                        End If

                        If part = "NOSIG" Then
                            Present.NOSIG = True
                        End If

                    End If
                End If
            Next

            'tentative d'extraction de la visibilité là où c'est pas standard en metar (milles en US)
            pattern = "(?<![\d\/])(\d{1,2}|\d{1}\s\d\/\d|\d\/\d{1,2})SM"
            ' Searches the whole text so that a fraction split across tokens, e.g. 1 1/2SM, is
            ' found; 3/4SM gives 3/4. The lookbehind stops a match from starting inside a longer
            ' number or after a slash. The first hit overwrites any distance set in the loop and
            ' goes to Present, even when it came after a trend marker.
            result = Regex.Match(METARtext, pattern)
            If result.Success Then
                Present.visibility.StatuteMiles = True
                Present.visibility.Distance = result.Groups(1).Value
            End If

            'tentative d'extraction de WindShear
            pattern = "WS\s((RWY(\d{2}(R|L|C)?))|(ALL\sRWY))"
            ' WS RWY24L gives WS_RWY 24L, and WS ALL RWY sets WS_ALL_RUNWAYS; only the first
            ' occurrence in the text is read.
            result = Regex.Match(METARtext, pattern)
            If result.Success Then
                If result.Groups(5).Success Then Present.WS_ALL_RUNWAYS = True
                If result.Groups(3).Success Then Present.WS_RWY = result.Groups(3).Value
            End If

            ' The icon is derived last, once the CAVOK flag and the other Present fields are
            ' final.
            Present.icon = set_icon(Present)

            res.Add("PRESENT", Present)
            ' Without a marker, mode_add never became True, so Add was never filled and is not
            ' returned.
            If Present.BECMG Or Present.TEMPO Then res.Add("TREND", Add)

            Return res

        Catch ex As Exception
            mySYS.log.addlog("Unable to process METAR: " & ex.ToString, clsLog.Level.FATAL, _logname)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies a few present-record fields under fixed WEATHER keys; Boolean fields are stored as
    ''' the strings True or False. If anything throws, the error is logged and Nothing is returned.
    ''' </summary>
    Public Shared Function toDictionary(m As ProSimUtilsCore.METAR) As Dictionary(Of String, String)
        Try
            Dim res As New Dictionary(Of String, String)

            res.Add("WEATHER.STATION", m.station)
            res.Add("WEATHER.VISIBILITY.STATUTEMILES", m.visibility.StatuteMiles)
            res.Add("WEATHER.VISIBILITY.DISTANCE", m.visibility.Distance)
            res.Add("WEATHER.VISIBILITY.CAVOK", m.visibility.CAVOK)

            Return res

        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, _logname)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Cavok when the record's CAVOK flag is set, and Standard otherwise. On an exception,
    ''' Return Nothing in an Integer function yields 0, which is the Standard code.
    ''' </summary>
    Private Function set_icon(ByRef m As ProSimUtilsCore.METAR) As Integer
        Try

            Dim val As WeatherIconCode = WeatherIconCode.Standard
            If m.visibility.CAVOK Then
                val = ProSimUtils.clsWeatherHelper.WeatherIconCode.Cavok
            End If

            Return val

        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, _logname)
            Return Nothing
        End Try
    End Function

End Class
End Namespace
