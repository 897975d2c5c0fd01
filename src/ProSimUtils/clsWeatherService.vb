' Fetches METAR and TAF text from the weather source chosen in configuration, decodes it through
' clsWeatherHelper, and turns the decoded report into spoken-style ATIS text. getATIS calls
' getMETAR (unless given a METAR), splits the result into PRESENT and TREND reports, then joins
' the private write* helpers in a fixed order; each helper maps codes to words through getWord and
' returns an empty string on failure, so one bad field does not stop the rest. uplinkWeather
' queues text as a datalink uplink, and the shared ProcessHTTPRequest serves a small decode page.
' Option Compare Text makes the = and <> string tests here case-insensitive.
Option Compare Text
Imports System.Web
Imports ProSimUtils.ProSimUtilsCore.METAR
Imports System.Text.RegularExpressions
Namespace ProSimUtils
Public Class clsWeatherService
    ''' <summary>
    ''' Overwritten in the constructor by the ACARS.SourceWeather setting, lower-cased; getMETAR and
    ''' getTAF choose their branch from it on every call.
    ''' </summary>
    Public weatherSource As String = "online" 'Default weather Source
    Public validSources() As String = {"online", "activesky", "ivao", "vatsim"}
    ''' <summary>
    ''' Created only by loadActiveSky, so it stays Nothing unless the source was "activesky" at
    ''' construction or loadActiveSky was called later.
    ''' </summary>
    Private activeSky As clsActiveSky
    ''' <summary>
    ''' Maps METAR codes to spoken words. The default Dictionary comparer is ordinal and
    ''' case-sensitive, and Option Compare Text does not change it, so keys must match exactly, e.g.
    ''' "KT".
    ''' </summary>
    Private words As New Dictionary(Of String, String)
    Private Shared logSource As String = "WEATHERSERVICE"
    Public Sub New()
        ' The setting is lower-cased here, and the Select below and the branches in getMETAR and
        ' getTAF compare against lower-case names.
        weatherSource = mySYS.config.hx("ACARS.SourceWeather").ToLower

        mySYS.log.addlog(String.Format("Initializing weather service ({0})", weatherSource.ToUpper), clsLog.Level.INFO, logSource)

        BuildWordsDictionary()

        ' Only ActiveSky needs a snapshot loaded up front; the other sources are fetched per
        ' request.
        Select Case weatherSource
            Case "activesky"
                loadActiveSky()
        End Select

    End Sub

    ''' <summary>
    ''' Must run before any activesky branch in getMETAR or getTAF, which call activeSky directly;
    ''' assigning weatherSource to "activesky" afterwards does not call it.
    ''' </summary>
    Public Sub loadActiveSky()
        activeSky = New clsActiveSky
        activeSky.loadSnapShot()
    End Sub

    ''' <summary>
    ''' Returns the reports for all valid stations joined into one string. Each fetched page is
    ''' followed by a line feed, while ActiveSky text is appended as returned. Any exception
    ''' discards what was gathered so far and yields "".
    ''' </summary>
    Public Function getMETAR(stations As ArrayList) As String
        Try
            Dim res As String = ""
            Dim metarAddress As String = ""
            Dim html As String
            For Each statn As String In stations
                ' Empty entries are skipped. The pattern is unanchored, so a value passes if four
                ' letters appear anywhere in its upper-cased form.
                If statn <> "" AndAlso Regex.IsMatch(statn.ToUpper, "[A-Z][A-Z][A-Z][A-Z]") Then
                    Select Case weatherSource
                        Case "ivao"
                            html = mdlUtils.getHTML(mySYS.IVAO.Info.metarPath & "?id=" & statn, True)
                            res += html & vbLf
                        Case "vatsim"
                            html = mdlUtils.getHTML(mySYS.VATSIM.Info.metarPath & "?id=" & statn, True)
                            res += html & vbLf
                        Case "activesky"
                            res += activeSky.getMetar(statn)
                        Case Else
                            ' The configured address is a template; {STATION} is replaced by the
                            ' station code, e.g. "EGLL".
                            metarAddress = mySYS.config.hx("ACARS.SourceMETAR").Replace("{STATION}", statn)
                            html = mdlUtils.getHTML(metarAddress, True)
                            res += html & vbLf
                    End Select
                End If
            Next

            Return res
        Catch ex As Exception
            mdlUtils.handleException(ex, logSource, "getMETAR")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same flow as getMETAR, but for forecasts. For "vatsim" it uses the configured
    ''' ACARS.SourceTAF template, like the default branch, rather than a network path.
    ''' </summary>
    Public Function getTAF(stations As ArrayList) As String
        Try
            Dim res As String = ""
            Dim tafAddress As String = ""
            Dim html As String
            For Each statn As String In stations
                If statn <> "" AndAlso Regex.IsMatch(statn.ToUpper, "[A-Z][A-Z][A-Z][A-Z]") Then
                    Select Case weatherSource
                        Case "ivao"
                            html = mdlUtils.getHTML(mySYS.IVAO.Info.tafPath & "?id=" & statn, True)
                            res += html & vbLf
                        Case "vatsim"
                            ' Uses the same template as the default source, not a VATSIM-specific
                            ' path.
                            tafAddress = mySYS.config.hx("ACARS.SourceTAF").Replace("{STATION}", statn)
                            html = mdlUtils.getHTML(tafAddress, True)
                            res += html & vbLf
                        Case "activesky"
                            res += activeSky.getTaf(statn)
                        Case Else
                            tafAddress = mySYS.config.hx("ACARS.SourceTAF").Replace("{STATION}", statn)
                            html = mdlUtils.getHTML(tafAddress, True)
                            res += html & vbLf
                    End Select
                End If
            Next

            Return res
        Catch ex As Exception
            mdlUtils.handleException(ex, logSource, "getTAF")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the full ATIS for one station. The result starts as ERROR and becomes OK only after
    ''' every section has been appended. A customMetar skips the fetch, so already-known text can be
    ''' decoded directly.
    ''' </summary>
    Public Function getATIS(ByVal ICAO As String, Optional customMetar As String = Nothing) As ProSimUtilsCore.DATIS
        Try
            mySYS.log.addlog("Building generic ATIS..", clsLog.Level.DEBUG, logSource)

            Dim atis As New ProSimUtilsCore.DATIS
            atis.result = ProSimUtilsCore.DATIS.ATISResult.ERROR
            Dim atisString As String = ""
            Dim weatherFile As String = ""
            If IsNothing(customMetar) Then
                Dim metar As New ArrayList() : metar.Add(ICAO)
                ' Goes through the shared mySYS.WeatherService instance rather than this object,
                ' so that instance's weatherSource decides where the METAR comes from.
                weatherFile = mySYS.WeatherService.getMETAR(metar)
            Else
                weatherFile = customMetar
            End If
            Dim decoder As New clsWeatherHelper(weatherFile)
            Dim wth As Dictionary(Of String, ProSimUtilsCore.METAR)
            wth = decoder.process

            ' A Nothing result from the decoder gives an ERROR result with a readable message
            ' instead of an exception.
            If IsNothing(wth) Then
                atis.message = "ERROR PROCESSING METAR"
                Return atis
            End If

            Dim arpt As New ProSimUtilsCore.Airport(ICAO)

            Dim presentWeather As ProSimUtilsCore.METAR
            ' A missing PRESENT key throws here; the Catch below turns that into an ERROR result
            ' with message "ERROR".
            presentWeather = wth("PRESENT")

            Dim trendWeather As New ProSimUtilsCore.METAR
            ' With no TREND key, an empty METAR stays in place, so the trend writers below get a
            ' blank object and return little or nothing.
            If wth.ContainsKey("TREND") Then trendWeather = wth("TREND")


            'AIRPORT VISIBILITY INFORMATION
            atisString += String.Format("{0} ARRIVAL AND DEPARTURE INFORMATION RECORDED AT {1}Z, ", presentWeather.station, presentWeather.timeStamp.time)

            ' Section order sets the spoken order: transition level, wind, visibility, RVR,
            ' vertical visibility, present weather, clouds, temperature, pressure, windshear, then
            ' recent weather.
            atisString += writeTL(presentWeather, arpt)
            atisString += writeWind(presentWeather)
            atisString += writeVis(presentWeather)
            atisString += writeRVR(presentWeather)
            atisString += writeVV(presentWeather)
            atisString += writeWX(presentWeather)
            atisString += writeClds(presentWeather)
            atisString += writeTemp(presentWeather)
            atisString += writePR(presentWeather)
            atisString += writeWS(presentWeather)
            atisString += writeWX(presentWeather, True) 'RECENT WEATHER

            If presentWeather.NOSIG Then atisString += "NO SIGNIFICANT CHANGES EXPECTED, "
            If presentWeather.TEMPO Then atisString += "TEMPORARELY  "
            If presentWeather.BECMG Then atisString += "BECOMING, "

            ' The trend part is only read out when the present report flags TEMPO or BECMG, after
            ' the matching lead-in phrase above.
            If presentWeather.TEMPO Or presentWeather.BECMG Then
                atisString += writeWind(trendWeather)
                atisString += writeVis(trendWeather)
                atisString += writeWX(trendWeather)
                atisString += writeClds(trendWeather)
            End If

            atisString += String.Format("END OF {0} INFORMATION", presentWeather.station)

            atis.result = ProSimUtilsCore.DATIS.ATISResult.OK
            ' Upper-casing covers mixed-case text from the decoded fields, such as the station
            ' code.
            atis.message = atisString.ToUpper

            Return atis
        Catch ex As Exception
            mySYS.log.addlog("Error getting ATIS: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return New ProSimUtilsCore.DATIS With {.result = ProSimUtilsCore.DATIS.ATISResult.ERROR, .message = "ERROR"}
        End Try
    End Function
    ''' <summary>
    ''' Builds the wind phrase. Direction "000" with intensity "00" is read as calm. Any other
    ''' non-empty direction gives degrees, or VARIABLE for "VRB", plus the unit word from getWord.
    ''' Gusts and a variable sector are added on their own whenever present.
    ''' </summary>
    Private Function writeWind(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""
            ' And evaluates both sides; the texts compare case-insensitively under Option Compare
            ' Text.
            If b.wind.direction = "000" And b.wind.intensity = "00" Then
                res += "WIND CALM, "
            ElseIf b.wind.direction <> "" Then
                ' For example direction "270", intensity "15", unit "KT" gives "WIND 270 DEGREES
                ' 15 KNOTS, ".
                res += String.Format("WIND {0} {1} {2}, ", If(b.wind.direction = "VRB", "VARIABLE", b.wind.direction & " DEGREES "), b.wind.intensity, getWord(b.wind.unit))
            End If
            'GUST
            If b.wind.gust <> "" Then
                res += String.Format("GUSTS {0} {1}, ", b.wind.gust, getWord(b.wind.unit))
            End If
            'VARIABLE
            If b.wind.variable.start <> "" Then
                res += String.Format("VARIABLE FROM {0} DEGREES AND {1} DEGREES, ", b.wind.variable.start, b.wind.variable.end)
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write wind: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Only one visibility phrase is produced. CAVOK wins first, then the two ceiling values (9999
    ''' meters, 15 statute miles) are read as "more than"; any other non-empty distance is read out
    ''' as-is with its unit.
    ''' </summary>
    Private Function writeVis(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""
            If b.visibility.CAVOK Then
                res += "CEILING AND VISIBILITY OK, "
            ElseIf b.visibility.Distance = "9999" And b.visibility.StatuteMiles = False Then
                res += "VISIBILITY MORE THAN 10 KILOMETERS, "
            ElseIf b.visibility.Distance = "15" And b.visibility.StatuteMiles = True Then
                res += "VISIBILITY MORE THAN 15 STATUTE MILES, "
            ElseIf b.visibility.Distance <> "" Then
                res += String.Format("VISIBILITY {0} {1}, ", b.visibility.Distance, If(b.visibility.StatuteMiles, "STATUTE MILES", "METERS"))
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write visibility: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The four no-cloud flags are read independently, so several can appear together, before any
    ''' cloud layers.
    ''' </summary>
    Private Function writeClds(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""

            If b.SKC Then res += getWord("SKC") & ", "
            If b.NSC Then res += getWord("NSC") & ", "
            If b.NSW Then res += getWord("NSW") & ", "
            If b.NCD Then res += getWord("NCD") & ", "

            If Not IsNothing(b.clouds) Then
                If b.clouds.Count > 0 Then
                    res += "CLOUDS "
                    For Each Cld As ProSimUtilsCore.METAR._cloud In b.clouds
                        ' The base is in hundreds of feet; "025" converts to 25 and reads as 2500
                        ' FEET. A non-numeric base makes CDbl throw, and the Catch drops the whole
                        ' cloud phrase.
                        res += String.Format("{0} AT {1} FEET ", getWord(Cld.type), CDbl(Cld.base) * 100)
                        If Cld.isCB Then res += "CUMULUS NIMBUS "
                        If Cld.isTCU Then res += "TOWER CUMULUS "
                        res += ", "
                    Next
                End If
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write clouds: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads either the present or the recent weather list from the same METAR. getATIS calls it
    ''' twice, the second time with onlyRecent, which adds the RECENT lead-in.
    ''' </summary>
    Private Function writeWX(ByVal b As ProSimUtilsCore.METAR, Optional onlyRecent As Boolean = False) As String
        Try
            Dim res As String = ""
            Dim objList As ArrayList

            If onlyRecent = True Then
                objList = b.recentWeather
            Else
                objList = b.presentWeather
            End If

            If Not IsNothing(objList) Then
                If objList.Count > 0 Then

                    If onlyRecent = True Then
                        res += "RECENT "
                    End If
                    ' Each entry is spelled out as intensity, descriptor, precipitation,
                    ' obscuration, other and vicinity. LIGHT intensity with descriptor SH and
                    ' precipitation RA gives "LIGHT SHOWERS OF RAIN , ", since the word entries
                    ' carry their own trailing spaces.
                    For Each wx As ProSimUtilsCore.METAR._weather In objList

                        If wx.intensity = ProSimUtilsCore.METAR._weather._intensity.LIGHT Then
                            res += getWord("-")
                        End If
                        If wx.intensity = ProSimUtilsCore.METAR._weather._intensity.HEAVY Then
                            res += getWord("+")
                        End If
                        If wx.descriptor <> "" Then
                            res += getWord(wx.descriptor)
                        End If
                        If wx.precipitation.Count > 0 Then
                            For Each prep As String In wx.precipitation
                                res += getWord(prep)
                            Next
                        End If
                        If wx.obscuration <> "" Then
                            res += getWord(wx.obscuration)
                        End If
                        If wx.other <> "" Then
                            res += getWord(wx.other)
                        End If
                        If wx.vicinity Then
                            res += getWord("VC")
                        End If
                        res += ", "
                    Next
                End If
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write weather: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' One phrase per RVR group: runway id plus L, C or R, then either a single value or a min/max
    ''' range, with FEET or METERS taken from isFeet, and an optional trend word.
    ''' </summary>
    Private Function writeRVR(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""
            Dim RWYCondition As String
            If Not IsNothing(b.RVR) Then
                If b.RVR.Count > 0 Then
                    For Each rwvr As ProSimUtilsCore.METAR.MetarRvr In b.RVR
                        res += getWord("RVR ")
                        RWYCondition = ""
                        ' Any other designator value leaves the suffix empty, so only the bare
                        ' runway number is read.
                        Select Case rwvr.runway.designator
                            Case ProSimUtilsCore.METAR.MetarRvr._runway._designator.CENTER
                                RWYCondition = "C"
                            Case ProSimUtilsCore.METAR.MetarRvr._runway._designator.LEFT
                                RWYCondition = "L"
                            Case ProSimUtilsCore.METAR.MetarRvr._runway._designator.RIGHT
                                RWYCondition = "R"
                        End Select
                        res += String.Format("RUNWAY {0} ", rwvr.runway.id & RWYCondition)
                        If rwvr.singleRVR.Value <> "" Then
                            ' Multiplying the CDbl result by 1 keeps the number form, which drops
                            ' leading zeros: "0600" reads as 600. lessThan is checked before
                            ' moreThan, so lessThan wins if both are set.
                            res += String.Format("{0}{1} {2}, ", If(rwvr.singleRVR.lessThan, "LESS THAN ", If(rwvr.singleRVR.moreThan, "MORE THAN ", "")), CDbl(rwvr.singleRVR.Value) * 1, If(rwvr.isFeet, "FEET", "METERS"))
                        Else 'VARIABLE RVR
                            res += String.Format("VARIABLE FROM {0}{1} {4} AND {2}{3} {4}, ", If(rwvr.variableRVR.lessThan, "LESS THAN ", ""), CDbl(rwvr.variableRVR.minValue) * 1, If(rwvr.variableRVR.moreThan, "MORE THAN ", ""), CDbl(rwvr.variableRVR.maxValue) * 1, If(rwvr.isFeet, "FEET", "METERS"))
                        End If
                        If rwvr.trend <> ProSimUtilsCore.METAR.MetarRvr._trend.NONE Then
                            Select Case rwvr.trend
                                Case ProSimUtilsCore.METAR.MetarRvr._trend.DOWNWARD
                                    res += "DECREASING, "
                                Case ProSimUtilsCore.METAR.MetarRvr._trend.UPWARD
                                    res += "INCREASING, "
                                Case ProSimUtilsCore.METAR.MetarRvr._trend.NO_CHANGE
                                    res += "STABLE, "
                            End Select
                        End If
                    Next
                End If
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write RVR: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Vertical visibility is in hundreds of feet: "002" gives VERTICAL VISIBILITY 200 FEET.
    ''' </summary>
    Private Function writeVV(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""


            If Not IsNothing(b.VV) Then
                res += String.Format("VERTICAL VISIBILITY {0} FEET, ", CDbl(b.VV) * 100)
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write VV: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    Private Function writeTemp(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""


            If Not IsNothing(b.temperature) Then
                res += String.Format("TEMPERATURE {0}, DEW POINT {1}, ", b.temperature, b.dewPoint)
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write temperature: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' hPa values are read as QNH; otherwise the value is read as ALTIMETER, as given.
    ''' </summary>
    Private Function writePR(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""

            If Not IsNothing(b.pressure.value) Then
                res += String.Format("{0} {1}, ", If(b.pressure.ishPa, "QNH", "ALTIMETER"), b.pressure.value)
            End If

            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write pressure: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The all-runways flag takes precedence over a single runway.
    ''' </summary>
    Private Function writeWS(ByVal b As ProSimUtilsCore.METAR) As String
        Try
            Dim res As String = ""

            If b.WS_ALL_RUNWAYS Then
                res += "WINDSHEAR ALL RUNWAYS, "
            ElseIf Not IsNothing(b.WS_RWY) Then
                res += String.Format("WINDSHEAR RUNWAY {0}, ", b.WS_RWY)
            End If


            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write WS: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Adds the regional or pressure-based offset to the airport's TA and reads the sum in hundreds
    ''' of feet. A TA of 0 leaves the transition level out.
    ''' </summary>
    Private Function writeTL(ByVal w As ProSimUtilsCore.METAR, ByVal b As ProSimUtilsCore.Airport) As String
        Try
            Dim res As String = ""
            Dim result As Integer = calculateTLDiff(w, b)
            If b.TA <> 0 Then
                ' With TA 6000 and QNH 1005 hPa, the offset is 1000, giving (6000 + 1000) / 100 =
                ' 70, read as TRANSITION LEVEL 70.
                res += String.Format("TRANSITION LEVEL {0}, ", (b.TA + result) / 100)
            Else
                res += ""
            End If
            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to write TL: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns feet to add to the transition altitude. Prefix rules are checked first and win over
    ''' pressure. Otherwise an hPa QNH picks a 500 ft band: lower pressure gives a larger offset.
    ''' Non-hPa pressure gives 0.
    ''' </summary>
    Public Function calculateTLDiff(ByVal weather As ProSimUtilsCore.METAR, ByVal airport As ProSimUtilsCore.Airport) As Integer
        ' Or evaluates every StartsWith call. StartsWith is a method and is not affected by Option
        ' Compare Text.
        If airport.ICAO.StartsWith("K") Or airport.ICAO.StartsWith("C") Then Return 0
        If airport.ICAO.StartsWith("Y") Then Return 1000
        If airport.ICAO.StartsWith("O") Then Return 2000
        If airport.ICAO.StartsWith("TNC") Then Return 1500
        ' Bands run from 942.2 to 1050.3 hPa; e.g. 990 falls in 977.2–995 and returns 1500, and
        ' 1020 returns 500.
        If weather.pressure.ishPa Then
            If weather.pressure.value >= 942.2 And weather.pressure.value <= 959.4 Then
                Return 2500
            ElseIf weather.pressure.value >= 959.5 And weather.pressure.value <= 977.1 Then
                Return 2000
            ElseIf weather.pressure.value >= 977.2 And weather.pressure.value <= 995 Then
                Return 1500
            ElseIf weather.pressure.value >= 995.1 And weather.pressure.value <= 1013.2 Then
                Return 1000
            ElseIf weather.pressure.value >= 1013.3 And weather.pressure.value <= 1031.6 Then
                Return 500
            ElseIf weather.pressure.value >= 1031.7 And weather.pressure.value <= 1050.3 Then
                Return 0
            End If
        End If
        ' Reached for non-hPa pressure and for hPa values outside the listed bands.
        Return 0
    End Function

    ''' <summary>
    ''' Called once from the constructor. Dictionary.Add throws on a duplicate key, so a repeated
    ''' key or a second call stops at that point, and the keys not yet added are missing afterwards.
    ''' </summary>
    Private Sub BuildWordsDictionary()
        Try
            words.Add("KT", "KNOTS")
            words.Add("KMH", "KILOMETEER PER HOUR")
            words.Add("MPS", "METERS PER SECOND")
            words.Add("FEW", "FEW")
            words.Add("SCT", "SCATTERED")
            words.Add("BKN", "BROKEN")
            words.Add("OVC", "OVERCAST")
            words.Add("NSC", "NO SIGNIFICANT CLOUDS")
            words.Add("NSW", "NO SIGNIFICANT WEATHER")
            words.Add("SKC", "SKY CLEAR")
            words.Add("NCD", "NO CLOUD DETECTED")
            'WEATHER CODE FROM NOAA
            words.Add("-", "LIGHT ")
            words.Add("+", "HEAVY ")
            words.Add("RE", "RECENT ")
            words.Add("VC", "IN THE VICINITY ")
            words.Add("MI", "SHALLOW ")
            words.Add("BC", "PATCHES OF ")
            words.Add("PR", "PARTIAL ")
            words.Add("DR", "DRIFTING ")
            words.Add("BL", "BLOWING ")
            words.Add("SH", "SHOWERS OF ")
            words.Add("TS", "THUNDERSTORM ")
            words.Add("FZ", "FREEZING ")
            words.Add("DZ", "DRIZZLE ")
            words.Add("RA", "RAIN ")
            words.Add("SN", "SNOW ")
            words.Add("SG", "SNOW GRAINS ")
            words.Add("IC", "ICE CRYSTALS ")
            words.Add("PL", "ICE PELLETS ")
            words.Add("GR", "HAIL ")
            words.Add("GS", "SNOW PELLETS ")
            words.Add("UP", "UNKNOWN PRECIPITATION ")
            words.Add("BR", "MIST ")
            words.Add("FG", "FOG ")
            words.Add("FU", "SMOKE ")
            words.Add("VA", "VOLCANIC ASH ")
            words.Add("DU", "DUST ")
            words.Add("SA", "SAND ")
            words.Add("HZ", "HAZE ")
            words.Add("PO", "SAND WHIRLS ")
            words.Add("SQ", "SQUALLS ")
            words.Add("FC", "FUNNEL CLOUD ")
            words.Add("SS", "SANDSTORM ")
            words.Add("DS", "DUSTSTORM ")

        Catch ex As Exception
            mySYS.log.addlog("Unable to build words array: " & ex.ToString, clsLog.Level.FATAL, logSource)
        End Try

    End Sub

    ''' <summary>
    ''' An empty string sends nothing. Otherwise one AOC weather uplink is built and placed in the
    ''' UPLINK buffer.
    ''' </summary>
    Public Sub uplinkWeather(ByVal weather As String)
        Try
            Dim msgWt As New clsMessages.DataLinkMessage
            If weather <> "" Then
                msgWt.ProSimMessageID = "2U"
                msgWt.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
                msgWt.direction = clsMessages.DataLinkMessage.messageDirection.UPLINK
                msgWt.status = clsMessages.DataLinkMessage.MessageStatus.NEW
                msgWt.type = clsMessages.DataLinkMessage.messageType.WEATHER
                msgWt.queue = clsMessages.DataLinkQueues.AOC
                msgWt.textContent = weather

                ' rawContent is filled from toWEATHERmessage only after every other field,
                ' textContent included, has been set.
                msgWt.rawContent = msgWt.toWEATHERmessage
                mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, msgWt)
            End If
        Catch ex As Exception
            mySYS.log.addlog("Unable to send weather to buffer: " & ex.ToString, clsLog.Level.FATAL, logSource)
        End Try
    End Sub

    ''' <summary>
    ''' Unknown codes are logged as a warning and returned unchanged, so the ATIS still reads the
    ''' raw code rather than dropping it.
    ''' </summary>
    Public Function getWord(word As String) As String

        Try
            Dim res As String
            If words.ContainsKey(word) Then
                res = words(word)
            Else
                mySYS.log.addlog(String.Format("Word {0} not found!", word), clsLog.Level.WARN, logSource)
                res = word
            End If
            Return res
        Catch ex As Exception
            mySYS.log.addlog("Unable to get word: " & ex.ToString, clsLog.Level.FATAL, logSource)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Shared handler for the weather web page. With no command it returns a placeholder page.
    ''' "decode" fetches the METAR for the given icao through the shared service, decodes it, and
    ''' lists each PRESENT field as key =&gt; value. Any other command returns INVALID COMMAND.
    ''' </summary>
    Public Shared Function ProcessHTTPRequest(ByVal request As Uri) As clsWebServer.httpResponse
        Dim response As New clsWebServer.httpResponse
        response.ContentType = ""
        Dim result As String = ""
        Dim command As String = ""
        Try
            ' The query string is parsed here to test for the command and parsed again below to
            ' read it.
            If IsNothing(HttpUtility.ParseQueryString(request.Query).Get("command")) Then
                response.ResponseString = "<pre> weather page"
                Return response
            End If

            command = HttpUtility.ParseQueryString(request.Query).Get("command")

            Select Case command.ToLower
                Case "decode"
                    ' The result dictionary holds "result" as the text "true" on success, the
                    ' validated "icao" value, or an "errorMessage" to log.
                    Dim validateReponse As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, {"icao"}, False, True)
                    If validateReponse("result") = "true" Then
                        result = mySYS.WeatherService.getMETAR(New ArrayList From {validateReponse("icao")})
                        Dim wth As New clsWeatherHelper(result)
                        Dim d = wth.process

                        Dim str As String = "<pre>"
                        ' If decoding returns Nothing or no PRESENT key, this line throws and the
                        ' Catch answers with "ERROR".
                        For Each key In clsWeatherHelper.toDictionary(d("PRESENT"))
                            str &= String.Format("{0} => {1}", key.Key, key.Value) & vbCrLf
                        Next

                        response.ResponseString = str
                    Else
                        mySYS.log.addlog(validateReponse("errorMessage"), clsLog.Level.ERROR, logSource)
                        response.ResponseString = "INVALID QUERY"
                    End If
                Case Else
                    response.ResponseString = "INVALID COMMAND"
            End Select


            Return response
        Catch ex As Exception
            ' Every failure is logged at FATAL level, and the caller gets the same response object
            ' with "ERROR" as its text.
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, logSource)
            response.ResponseString = "ERROR"
            Return response
        End Try
    End Function

End Class
End Namespace
