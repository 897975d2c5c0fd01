' Builds a take-off performance request from a TOInfo, sends it through mySYS.TOPCAT, parses the
' tab-separated reply and renders it into a text template. Calls must run in order: the
' constructor stores the input and reads the weight unit, calculate fills result with the reply or
' a one-line error, process turns result into the TOres structure, and TplResult or takeOffTpl
' reads TOres to fill the template. Option Compare Text makes string comparisons here, such as the
' "KG", "VRB" and runway checks, ignore case.
Option Compare Text

Imports System.IO
Imports System.Math
Imports Acars

Namespace ProSimUtils
Public Class clsTakeOffPerformance
    ''' <summary>
    ''' Class label used in log entries and handleException calls, including those made from inside
    ''' the nested structure.
    ''' </summary>
    Private Shared _calledclass As String = "TOPCAT.TAKEOFF"
    Public myAircraft As clsTOPCAT.aircraft
    ''' <summary>
    ''' Template folder beside the executable; takeOffTpl reads topcat.to.txt from it.
    ''' </summary>
    Private templpath As String = Application.StartupPath & "\templates\"
    Private toInfo As clsTOPCAT.TOInfo
    Private result As String
    ''' <summary>
    ''' Shared across all instances and overwritten by each constructor, so the latest configured
    ''' unit decides both the TOW sent in calculate and the unit of limitTOW parsed in the
    ''' structure.
    ''' </summary>
    Private Shared isKG As Boolean
    Public ReadOnly Property RawResult
        Get
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Renders on every read, so the template file is reread and the wind and trim values are
    ''' recomputed each time.
    ''' </summary>
    Public ReadOnly Property TplResult
        Get
            Return takeOffTpl(result)
        End Get
    End Property
    Public Sub New(ByVal toInfo As clsTOPCAT.TOInfo)
        Me.toInfo = toInfo
        myAircraft = mySYS.TOPCAT.myAircraft
        isKG = mySYS.config.hx("TOPCAT.WeightUnits") = "KG"
    End Sub
    ''' <summary>
    ''' Returns TOres.errorMessage instead of a form when the reply failed; if process has not run,
    ''' TOres is still the default structure with OK False and a Nothing message. Placeholders are
    ''' replaced with plain String.Replace, so each braced name must match the template exactly, and
    ''' any exception yields "ERROR".
    ''' </summary>
    Public Function takeOffTpl(ByVal data As String) As String
        Try
            If Not TOres.OK Then
                Return TOres.errorMessage
            End If
            Dim tpl As String
            Dim tplfile = templpath & "topcat.to.txt"

            tpl = File.ReadAllText(tplfile)

            mySYS.log.addlog("Applying template: " & tplfile, clsLog.Level.INFO, _calledclass)
            'replace variables
            Dim zuludate As String = TimeFormatter.FormatUtcDateStamp()
            Dim localtime As String = TimeFormatter.FormatUtcTime(Now, True)

            tpl = tpl.Replace("{REG}", myAircraft.registration)
            tpl = tpl.Replace("{AIRCRAFT}", myAircraft.shortName & " " & myAircraft.engines)
            tpl = tpl.Replace("{FLTNO}", mySYS.FMS.leg.FlightNumber)
            tpl = tpl.Replace("{TOW}", toInfo.TOW)
            tpl = tpl.Replace("{DATE}", zuludate)
            tpl = tpl.Replace("{TIME}", localtime)
            tpl = tpl.Replace("{WDDIR}", toInfo.winddir)
            tpl = tpl.Replace("{WDSPEED}", toInfo.windspeed)
            tpl = tpl.Replace("{TEMP}", toInfo.temperature)
            tpl = tpl.Replace("{PRESSURE}", toInfo.pressure)
            tpl = tpl.Replace("{ICAO}", toInfo.airport)
            tpl = tpl.Replace("{RWY}", toInfo.runway)
            tpl = tpl.Replace("{RWYCOND}", toInfo.runwaycond)
            tpl = tpl.Replace("{ANTIICE}", toInfo.antiice)
            tpl = tpl.Replace("{AIRCOND}", toInfo.aircond)
            tpl = tpl.Replace("{FLAPS}", TOres.flaps)
            tpl = tpl.Replace("{THRUST}", TOres.thrust)
            tpl = tpl.Replace("{ENGOUT}", TOres.EngOut)
            ' V1 prints as one value when both bounds agree, otherwise as a range such as
            ' "142-145".
            If TOres.V1a = TOres.V1b Then
                tpl = tpl.Replace("{V1}", TOres.V1a)
            Else
                tpl = tpl.Replace("{V1}", TOres.V1a & "-" & TOres.V1b)
            End If
            tpl = tpl.Replace("{VR}", TOres.VR)
            tpl = tpl.Replace("{V2}", TOres.V2)
            ' A negative crosswind is shown as a positive left value, so XW -7 gives "7KT XW(L)";
            ' zero or positive is shown as right.
            If TOres.XW < 0 Then
                Dim xwLeft As Integer = TOres.XW * -1
                tpl = tpl.Replace("{XW}", xwLeft & "KT XW(L)")
            Else
                tpl = tpl.Replace("{XW}", TOres.XW & "KT XW(R)")
            End If
            ' A negative headwind means tailwind, so HW -4 gives "4KT TW"; zero prints as "0KT
            ' HW".
            If TOres.HW < 0 Then
                Dim tailwind As Integer = TOres.HW * -1
                tpl = tpl.Replace("{HW}", tailwind & "KT TW")
            Else
                tpl = tpl.Replace("{HW}", TOres.HW & "KT HW")
            End If


            ' The weight passed to macToTrim is built in the configured unit from the TOW text.
            Dim cg As Double = mySYS.Aircraft.wb.calculateCG
            Dim toWeight As New Weight
            If mySYS.config.hx("TOPCAT.WeightUnits") = "KG" Then
                toWeight.Kilograms = convert2local(toInfo.TOW)
            Else
                toWeight.Pounds = convert2local(toInfo.TOW)
            End If

            ' The "##.##" pattern rounds to two decimals, so 23.456 prints as "23.46", and a value
            ' of zero prints as an empty string.
            tpl = tpl.Replace("{CG}", cg.ToString("##.##"))
            tpl = tpl.Replace("{TRIM1}", mySYS.Aircraft.wb.macToTrim(5, cg, toWeight).ToString("##.##"))
            tpl = tpl.Replace("{TRIM2}", mySYS.Aircraft.wb.macToTrim(10, cg, toWeight).ToString("##.##"))

            ' Shortening distances come in feet and are shown in whole meters; 1000 ft becomes 305
            ' M.
            Dim shortbeginM As Double = Math.Round(UnitConverter.FeetToMeters(convert2local(toInfo.shortbegin)))
            Dim shortendM As Double = Math.Round(UnitConverter.FeetToMeters(convert2local(toInfo.shortend)))

            If shortbeginM > 0 Or shortendM > 0 Then
                Dim shortrwy As String = ""
                shortrwy &= "************************" & ControlChars.CrLf
                shortrwy &= "TEMPO RWY SHORTENING" & ControlChars.CrLf
                If shortbeginM > 0 Then
                    shortrwy &= shortbeginM & " M FROM RWY HEAD" & ControlChars.CrLf
                End If
                If shortendM > 0 Then
                    shortrwy &= shortendM & " M FROM RWY END" & ControlChars.CrLf
                End If
                shortrwy &= "************************"
                tpl = tpl.Replace("{RWYSHORT}", shortrwy)
            Else
                ' With no shortening, the placeholder and the CRLF after it are both removed so no
                ' empty line is left; this only matches when the template has a line break right
                ' after {RWYSHORT}.
                tpl = tpl.Replace("{RWYSHORT}" & ControlChars.CrLf, "")
            End If


            tpl = tpl.Replace("{LIMITTOW}", TOres.limitTOW)
            tpl = tpl.Replace("{TOLIMIT}", TOres.TOLimit)
            tpl = tpl.Replace("{MARGIN}", TOres.margin)
            tpl = tpl.Replace("{N1}", TOres.n1)

            tpl = tpl.Replace("{WU}", mySYS.config.hx("TOPCAT.WeightUnits"))
            Return tpl
        Catch ex As Exception
            handleException(ex, _calledclass, "takeOffTpl")
            Return "ERROR"
        End Try
    End Function
    ''' <summary>
    ''' The runway list for the airport must load with "OK" and the runway must resolve to an ID of
    ''' zero or more before anything is sent; otherwise result gets a one-line error text that
    ''' process later shows as is.
    ''' </summary>
    Public Sub calculate()
        Dim parameters As String = ""
        Dim winds As String = ""
        Dim fltdata As String = ""
        Dim bodywu As String = ""
        Dim bodydu As String = ""
        Dim bodyshort As String = ""
        Dim antiice As String
        Dim aircond As String
        Dim contamin As String
        Dim runwayID As Integer = 0
        Dim WU As String


        Try
            'PARAMETERS
            WU = mySYS.config.hx("TOPCAT.WeightUnits")

            mySYS.log.addlog("Calculating TakeOff performance...", clsLog.Level.INFO, _calledclass)
            'before to do anything, check the runway
            mySYS.log.addlog("Getting runway information for " & toInfo.airport, clsLog.Level.DEBUG, _calledclass)
            If mySYS.TOPCAT.GetRunwayList(toInfo.airport) = "OK" Then
                runwayID = mySYS.TOPCAT.GetRunwayID(toInfo.runway)
                If runwayID >= 0 Then
                    mySYS.log.addlog("Runway " & toInfo.runway & " found", clsLog.Level.DEBUG, _calledclass)
                    ' Options are sent as their position in the aircraft's option arrays, so the
                    ' second flap setting becomes FLAPS=1; a value not in its array becomes -1.
                    Dim STflaps As String = CStr(Array.IndexOf(myAircraft.TakeOffData.Flaps, toInfo.flaps))
                    aircond = CStr(Array.IndexOf(myAircraft.TakeOffData.Aircond, toInfo.aircond))
                    antiice = CStr(Array.IndexOf(myAircraft.TakeOffData.AntiIce, toInfo.antiice))
                    contamin = CStr(Array.IndexOf(myAircraft.TakeOffData.RunwayCond, toInfo.runwaycond))
                    Dim STthrust As String = CStr(Array.IndexOf(myAircraft.TakeOffData.Thrust, toInfo.thrust))

                    parameters = "/TAKEOFF " & _
                            "AIRPORT=" & toInfo.airport & " " & _
                            "RUNWAY=" & runwayID & " " & _
                            "AIRCRAFT=" & myAircraft.ID
                    winds = " " & _
                            "WINDDIR=" & toInfo.winddir & " " & _
                            "WINDSPEED=" & toInfo.windspeed & " " & _
                            "TEMP=" & toInfo.temperature & " " & _
                            "PRESSURE=" & toInfo.pressure
                    ' TOW is sent in kilograms: it is taken as is when the unit is KG and
                    ' otherwise converted from pounds. MAXTOW always uses the kilogram figure.
                    fltdata = "TOW=" & If(isKG, toInfo.TOW, Abs(AcarsUtils.PoundsToKilograms(toInfo.TOW))) & " MAXTOW=" & myAircraft.weights.MTOW.Kilograms
                    bodywu = "FLAPS=" & STflaps & " " & _
                            "THRUST=" & STthrust & " " & _
                            "AIRCOND=" & aircond & " " & _
                            "ANTIICE=" & antiice & " " & _
                            "CONTAMIN=" & contamin
                    bodydu = "REGISTRATION=" & myAircraft.registration & " WU=" & WU & " DU=M"
                    bodyshort = "SHORTBEGIN=" & toInfo.shortbegin & " " & _
                            "SHORTEND=" & toInfo.shortend

                    ' The parts are joined with spaces into one command line beginning "/TAKEOFF
                    ' AIRPORT=... RUNWAY=... AIRCRAFT=...".
                    Dim finalstring As String = ""
                    finalstring &= parameters & " "
                    finalstring &= winds & " "
                    finalstring &= fltdata & " "
                    finalstring &= bodywu & " "
                    finalstring &= bodydu & " "
                    finalstring &= bodyshort

                    result = mySYS.TOPCAT.connect(finalstring, True)  'fix 26/12/2016
                Else
                    mySYS.log.addlog("Runway " & toInfo.runway & " NOT found", clsLog.Level.ERROR, _calledclass)
                    ' A failed runway ID lookup is reported as an invalid intersection, quoting
                    ' the requested runway text.
                    result = "ERROR: INVALID INTERSECTION (" & toInfo.runway & ")"
                End If
            Else
                mySYS.log.addlog("AIRPORT NOT FOUND: " & toInfo.airport, clsLog.Level.ERROR, _calledclass)
                result = "ERROR: INVALID AIRPORT (" & toInfo.airport & ")"
            End If

        Catch ex As Exception
            handleException(ex, _calledclass, "GetTAKEOFF")
            result = "ERROR: UNKNOWN"
        End Try
    End Sub
    ''' <summary>
    ''' Must run after calculate. A one-line error such as "ERROR: INVALID AIRPORT (ABCD)" has no
    ''' second element after the split, so the structure's lookup throws and gives "UNKNOWN ERROR:
    ''' ..."; the override below puts the original text back. A Nothing result also ends with OK
    ''' False but keeps the structure's message.
    ''' </summary>
    Public Sub process()
        TOres = New _TOresult(result, toInfo)
        ' single line errors (no TOPCAT message line) are shown as they are
        If Not TOres.OK AndAlso result IsNot Nothing AndAlso Not result.Contains(ControlChars.Cr) Then TOres.errorMessage = result
    End Sub
    ''' <summary>
    ''' Parsed reply that takeOffTpl reads; only process assigns it.
    ''' </summary>
    Dim TOres As _TOresult
    Public Structure _TOresult
        Public OK As Boolean
        Public V1a, V1b, V2, VR As Integer
        Public EngOut As String
        Public TOLimit As String
        Public limitTOW As Integer
        Public thrust As String
        Public flaps As String
        Public margin As Integer
        Public n1 As String

        Public errorMessage As String
        Public XW As Integer
        Public HW As Integer

        ''' <summary>
        ''' Only a reply starting with "OK" is parsed. One starting with "ERROR" takes the second
        ''' line of the reply as its message, and anything else becomes "UNKNOWN ERROR". A Nothing
        ''' result throws on StartsWith and is caught like any other failure.
        ''' </summary>
        Public Sub New(result As String, _toInfo As clsTOPCAT.TOInfo)
            Try
                If result.StartsWith("OK") Then
                    OK = True
                    parseResult(result, _toInfo)
                Else
                    OK = False
                    If result.StartsWith("ERROR") Then
                        errorMessage = result.Split(ControlChars.CrLf)(1)
                    Else
                        errorMessage = "UNKNOWN ERROR"
                    End If
                End If
            Catch ex As Exception
                handleException(ex, _calledclass, "TOResult:new")
                OK = False
                errorMessage = "UNKNOWN ERROR: " & ex.Message
            End Try
        End Sub
        ''' <summary>
        ''' Reads fixed positions of the reply: element 4 holds the flap setting, element 5 the
        ''' engine-out text and element 6 the tab-separated figures. Any missing element or field,
        ''' or a number that fails to convert, throws, and the catch resets OK to False even though
        ''' New had set it True.
        ''' </summary>
        Private Sub parseResult(result As String, toInfo As clsTOPCAT.TOInfo)
            Dim lines As String()
            Dim fields As String()
            Dim response As String
            Dim rwyresponse As String
            Dim rwyID As Integer

            Dim rwylist As String()
            Try
                mySYS.log.addlog("Parsing results... ", clsLog.Level.INFO, _calledclass)

                lines = result.Split(ControlChars.CrLf)

                ' The Trim removes stray tabs and line-break characters left around the split
                ' text.
                EngOut = lines(5).Trim({ControlChars.Tab, ControlChars.Cr, ControlChars.Lf})
                'add response, fix 5/9/2010
                mySYS.log.addlog("Engout: " & EngOut, clsLog.Level.DEBUG, _calledclass)
                response = lines(4)
                flaps = response.Split(ControlChars.Tab)(0).Trim({ControlChars.Tab, ControlChars.Cr, ControlChars.Lf})
                mySYS.log.addlog("Flaps: " & flaps, clsLog.Level.DEBUG, _calledclass)
                response = lines(6)
                ' In element 6 the tab fields are 0 thrust, 2 limiting TOW, 3 TO limit, 4 and 5
                ' the V1 bounds, 6 VR, 7 V2, 8 margin and 9 N1.
                TOLimit = response.Split(ControlChars.Tab)(3)
                mySYS.log.addlog("TOLimit: " & TOLimit, clsLog.Level.DEBUG, _calledclass)
                thrust = response.Split(ControlChars.Tab)(0).Trim({ControlChars.Tab, ControlChars.Cr, ControlChars.Lf})
                mySYS.log.addlog("Thrust: " & thrust, clsLog.Level.DEBUG, _calledclass)

                mySYS.log.addlog("Margin(IN): " & response.Split(ControlChars.Tab)(8), clsLog.Level.DEBUG, _calledclass)
                ' The margin arrives in feet and is stored in whole meters, so 500 becomes 152.
                margin = CInt(Math.Round(UnitConverter.FeetToMeters(CInt(mdlUtils.convert2local(response.Split(ControlChars.Tab)(8))))))
                mySYS.log.addlog("Margin(OUT): " & margin, clsLog.Level.DEBUG, _calledclass)
                mySYS.log.addlog("LimitTOW(IN): " & response.Split(ControlChars.Tab)(2), clsLog.Level.DEBUG, _calledclass)
                ' The limiting TOW is read as kilograms and changed to pounds only when the unit
                ' is not KG.
                limitTOW = CInt(Math.Round(CDec(CInt(convert2local(response.Split(ControlChars.Tab)(2))))))
                limitTOW = If(isKG, limitTOW, UnitConverter.KgToLb(limitTOW))
                mySYS.log.addlog("LimitTOW(OUT): " & limitTOW, clsLog.Level.DEBUG, _calledclass)
                n1 = response.Split(ControlChars.Tab)(9)
                mySYS.log.addlog("N1: " & n1, clsLog.Level.DEBUG, _calledclass)

                fields = response.Split(ControlChars.Tab)

                ' The speed fields are text assigned to Integer fields, so they convert implicitly
                ' and a non-numeric value throws.
                V1a = fields(4)
                V1b = fields(5)
                mySYS.log.addlog("V1: " & V1a & "-" & V1b, clsLog.Level.DEBUG, _calledclass)
                VR = fields(6)
                mySYS.log.addlog("Vr: " & VR, clsLog.Level.DEBUG, _calledclass)
                V2 = fields(7)
                mySYS.log.addlog("V2: " & V2, clsLog.Level.DEBUG, _calledclass)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'getting XW/TW
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                rwyresponse = mySYS.TOPCAT.connect("/RUNWAYLIST AIRPORT=" & toInfo.airport, False)
                ' A second request fetches the airport's runway list. Entries from index 3 onward
                ' are searched for a third field equal to the chosen runway, and that entry's
                ' eighth field is its heading. If no entry matches or the request fails, XW and HW
                ' stay 0.
                If rwyresponse.StartsWith("OK") Then
                    rwylist = rwyresponse.Split(ControlChars.CrLf)
                    For i As Integer = 3 To rwylist.Length - 1
                        If rwylist(i).Split(ControlChars.Tab)(2) = toInfo.runway Then
                            'ok, we found the takeoff rwy. Now getting the heading and calculate the wind
                            'rwydirs(7) = Direction in degrees
                            rwyID = CInt(convert2local(rwylist(i).Split(ControlChars.Tab)(7)))
                            mySYS.log.addlog("RWY Direction: " & rwyID, clsLog.Level.DEBUG, _calledclass)
                            mySYS.log.addlog("Wind Direction: " & toInfo.winddir, clsLog.Level.DEBUG, _calledclass)
                            mySYS.log.addlog("Wind Speed: " & toInfo.windspeed, clsLog.Level.DEBUG, _calledclass)

                            ' A variable wind ("VRB") is treated as direction 0 for both
                            ' components, and both results are rounded to whole knots.
                            XW = CInt(Math.Round(CDec(AviationFormulas.CrosswindComponent(rwyID, If(toInfo.winddir = "VRB", 0, toInfo.winddir), CInt(toInfo.windspeed)))))
                            mySYS.log.addlog("XW: " & XW, clsLog.Level.DEBUG, _calledclass)
                            HW = CInt(Math.Round(CDec(AviationFormulas.HeadwindComponent(rwyID, If(toInfo.winddir = "VRB", 0, toInfo.winddir), CInt(toInfo.windspeed)))))
                            mySYS.log.addlog("HW: " & HW, clsLog.Level.DEBUG, _calledclass)

                            Exit For
                        End If
                    Next
                End If

                mySYS.log.addlog("Parse completed!", clsLog.Level.DEBUG, _calledclass)

            Catch ex As Exception
                handleException(ex, _calledclass, "TOresult:parseResult")
                OK = False
                errorMessage = "UNKNOWN ERROR: " & ex.Message
            End Try
        End Sub
    End Structure

End Class
End Namespace
