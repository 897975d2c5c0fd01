' Computes landing performance through the TOPCAT service and turns its reply into a filled-in
' text report. A caller builds the class with the landing inputs and then calls calculate, which
' sends a /LANDING command and keeps the raw reply in result. Next it calls process, which parses
' that reply into an _LResult, and only after that reads TplResult, which fills the template from
' _LResult, the inputs and the aircraft. Parsing also asks TOPCAT for the airport's runway list to
' get the landing distance available and the wind components. The shared weight-unit flag set in
' the constructor decides whether weights are shown in kilograms or pounds.
Option Compare Text
Namespace ProSimUtils
Public Class clsLandPerformance
    Private Shared MODULE_NAME As String = "TOPCAT.LANDING"
    ''' <summary>
    ''' Parsed landing result, with distances in metres. OK is false after an error reply or any
    ''' exception while parsing, and errorMessage then holds the text that landTpl returns in place
    ''' of the report.
    ''' </summary>
    Public Structure _LResult
        Public OK As Boolean
        Public VAPP As Integer
        Public VREF As Integer
        Public GoAround As String
        Public GALimit As String
        Public limitLW As Integer
        Public flaps As String
        Public distACT As Integer
        Public distREQ As Integer
        Public distMargin As Integer
        Public distAvailable As Integer
        Public errorMessage As String
        Public XW As Integer
        Public HW As Integer
        ''' <summary>
        ''' Braking mode taken from the inputs before parsing, because parseResult selects the
        ''' distance row whose first column matches it.
        ''' </summary>
        Private braking As String
        ''' <summary>
        ''' Only a reply starting with "OK" is parsed, and one starting with "ERROR" gives its
        ''' second line as the message. A single-line reply, such as those calculate builds, has no
        ''' second line, so the index throws and the catch records a generic message that process
        ''' then replaces. A Nothing reply also ends in the catch.
        ''' </summary>
        Public Sub New(result As String, _LInfo As clsTOPCAT.LInfo)
            Try
                If result.StartsWith("OK") Then
                    Me.OK = True
                    braking = _LInfo.brakingmode
                    parseResult(result, _LInfo)
                Else
                    Me.OK = False
                    If result.StartsWith("ERROR") Then
                        Me.errorMessage = result.Split(vbNewLine)(1)
                    Else
                        Me.errorMessage = "UNKNOWN ERROR"
                    End If
                End If

            Catch ex As Exception
                handleException(ex, MODULE_NAME, "LandResult:new")
                Me.OK = False
                Me.errorMessage = "UNKNOWN ERROR: " & ex.Message
            End Try
        End Sub
        ''' <summary>
        ''' Reads the /LANDING reply by fixed zero-based position after splitting it into lines:
        ''' element 4 holds the flaps name, element 5 the tab-separated figures, element 6 the
        ''' go-around text, and elements from 7 on the per-braking-mode distance rows. Any missing
        ''' line or column throws into the catch, which marks the whole result as failed.
        ''' </summary>
        Private Sub parseResult(ByVal result As String, ByVal LI As clsTOPCAT.LInfo)
            Dim t As String
            Dim lw As String
            Dim Rwylist As String, fields() As String
            Dim vappText As String, vrefText As String
            Dim rfields() As String
            Dim i As Integer
            Dim flaps As String
            Dim wind As Integer
            Try

                mySYS.Log.addlog("Parsing results... ", clsLog.Level.DEBUG, MODULE_NAME)
                'split the multiple lines
                'OK /LANDING
                '   AIRPORT=KJFK
                '   RWY=4L
                '   XX
                '   FLAPS         CONFIG    VREF   VAPP  LIMITLW   TURN    LDGDIST   ACDIST   FIELD  RUNWAY  MARGIN
                '    Flaps   3  0   FULL    YES      0      0       0      0       0      0        0       0       0
                fields = CStr(result).Split(vbNewLine)
                Me.GoAround = fields(6).Trim(vbTab, vbCr, vbLf)

                'FULL    YES      0      0       0      0       0      0        0       0       0
                t = fields(5)
                'FULL    YES      0      0
                flaps = fields(4).Split(vbTab)(0).Trim(vbTab, vbCr, vbLf)
                Me.flaps = flaps
                mySYS.Log.addlog("Flaps: " & flaps, clsLog.Level.DEBUG, MODULE_NAME)
                'YES 0
                GALimit = t.Split(vbTab)(2)
                mySYS.Log.addlog("GALimit: " & GALimit, clsLog.Level.DEBUG, MODULE_NAME)
                'get the weight
                lw = t.Split(vbTab)(1)
                mySYS.Log.addlog("LimitLW(IN): " & lw, clsLog.Level.DEBUG, MODULE_NAME)
                ' The limit is rounded to a whole number and handled as kilograms, so it goes
                ' through KgToLb only when the configured unit is not KG.
                limitLW = Math.Round(CDec(CInt(mdlUtils.convert2local(lw))))
                limitLW = If(clsLandPerformance._THISISKG, limitLW, Acars.UnitConverter.KgToLb(limitLW))
                mySYS.Log.addlog("LimitLW(OUT): " & limitLW, clsLog.Level.DEBUG, MODULE_NAME)


                'Vapp is inside the t variable
                vrefText = t.Split(vbTab)(3)
                ' The column text is converted to Integer implicitly, and non-numeric text throws
                ' and fails the whole result.
                Me.VREF = vrefText
                mySYS.Log.addlog("VREF: " & vrefText, clsLog.Level.DEBUG, MODULE_NAME)
                vappText = t.Split(vbTab)(4)
                Me.VAPP = vappText
                mySYS.Log.addlog("VAPP: " & vappText, clsLog.Level.DEBUG, MODULE_NAME)

                mySYS.Log.addlog("Selected braking mode: " & braking, clsLog.Level.DEBUG, MODULE_NAME)
                ' Every remaining row is checked and the loop has no Exit For, so when several
                ' rows match the braking mode the last one wins; the match ignores case under
                ' Option Compare Text. If no row matches, the three distances stay 0. Columns 1, 2
                ' and 3 are the actual distance, the required distance and the margin in feet,
                ' each converted to metres and rounded.
                For i = 7 To fields.Length - 1
                    fields(i) = fields(i).Trim(vbTab, vbLf, vbCr)
                    'find the breeking mode
                    If fields(i).Split(vbTab)(0) = braking Then
                        mySYS.Log.addlog("-->> " & fields(i), clsLog.Level.DEBUG, MODULE_NAME)
                        'convert to local and to meters
                        distACT = Math.Round(Acars.UnitConverter.FeetToMeters(CInt(convert2local(fields(i).Split(vbTab)(1)))))
                        mySYS.Log.addlog("Actual Distance required: " & distACT, clsLog.Level.DEBUG, MODULE_NAME)
                        'convert to local and to meters
                        distREQ = Math.Round(Acars.UnitConverter.FeetToMeters(CInt(convert2local(fields(i).Split(vbTab)(2)))))
                        mySYS.Log.addlog("Distance Required: " & distREQ, clsLog.Level.DEBUG, MODULE_NAME)
                        'convert to local and to meters
                        distMargin = Math.Round(Acars.UnitConverter.FeetToMeters(CInt(convert2local(fields(i).Split(vbTab)(3)))))
                        mySYS.Log.addlog("Margin: " & distMargin, clsLog.Level.DEBUG, MODULE_NAME)
                    End If
                Next
                'find the available distance
                Rwylist = mySYS.TOPCAT.connect("/RUNWAYLIST AIRPORT=" & LI.airport, False)
                If Rwylist.StartsWith("OK") Then
                    'find the rwy in the list
                    rfields = Rwylist.Split(vbNewLine)
                    ' Runway rows start at element 3. Column 2 is the runway name, compared
                    ' without case against the input; column 3 is the landing distance available
                    ' in feet; column 7 is the runway heading used for the wind. Only the first
                    ' matching row is used.
                    For i = 3 To rfields.Length - 1
                        If rfields(i).Split(vbTab)(2) = LI.runway Then
                            distAvailable = Math.Round(Acars.UnitConverter.FeetToMeters(CInt(convert2local(rfields(i).Split(vbTab)(3)))))
                            mySYS.Log.addlog("LDA: " & distAvailable, clsLog.Level.DEBUG, MODULE_NAME)
                            wind = convert2local(rfields(i).Split(vbTab)(7))
                            mySYS.Log.addlog("RWY Direction: " & wind, clsLog.Level.DEBUG, MODULE_NAME)

                            mySYS.Log.addlog("Wind Direction: " & LI.winddir, clsLog.Level.DEBUG, MODULE_NAME)
                            mySYS.Log.addlog("Wind Speed: " & LI.windspeed, clsLog.Level.DEBUG, MODULE_NAME)

                            ' Variable wind ("VRB") is passed as direction 0. landTpl prints a
                            ' negative XW as a left crosswind and a negative HW as a tailwind.
                            XW = Math.Round(CDec(Acars.AviationFormulas.CrosswindComponent(wind, If(LI.winddir = "VRB", 0, LI.winddir), LI.windspeed)))
                            mySYS.Log.addlog("XW: " & XW, clsLog.Level.DEBUG, MODULE_NAME)

                            HW = Math.Round(CDec(Acars.AviationFormulas.HeadwindComponent(wind, If(LI.winddir = "VRB", 0, LI.winddir), LI.windspeed)))
                            mySYS.Log.addlog("HW: " & HW, clsLog.Level.DEBUG, MODULE_NAME)

                            Exit For
                        End If

                    Next
                End If

                mySYS.Log.addlog("Results parsed ", clsLog.Level.DEBUG, MODULE_NAME)
            Catch ex As Exception
                handleException(ex, MODULE_NAME, "LandResult:parseResult")
                Me.OK = False
                Me.errorMessage = "UNKNOWN ERROR: " & ex.Message
            End Try
        End Sub
    End Structure
    Private _LInfo As clsTOPCAT.LInfo
    Private tplPath As String = Application.StartupPath & "\templates\"
    Public myAircraft As clsTOPCAT.aircraft
    ''' <summary>
    ''' Shared by all instances and set by each constructor, so the nested structure, which cannot
    ''' see instance fields, reads the unit chosen when the most recent instance was built.
    ''' </summary>
    Private Shared _THISISKG As Boolean

    ''' <summary>
    ''' Raw TOPCAT reply, or a single-line ERROR text set by calculate; it is Nothing until
    ''' calculate runs.
    ''' </summary>
    Private result As String
    Private lResult As _LResult

    Public ReadOnly Property RawResult As Object
        Get
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt on every read, which reads the template file again each time; it gives the error
    ''' message whenever process has not produced an OK result.
    ''' </summary>
    Public ReadOnly Property TplResult As Object
        Get
            Return landTpl(result)
        End Get
    End Property
    Public Sub New(LInfo As clsTOPCAT.LInfo)
        Me._LInfo = LInfo
        myAircraft = mySYS.TOPCAT.myAircraft
        clsLandPerformance._THISISKG = mySYS.config.settings("TOPCAT.WeightUnits") = "KG"

    End Sub
    ''' <summary>
    ''' This function applies the landing template
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function landTpl(data As String) As String
        Try
            If lResult.OK = False Then

                Return lResult.errorMessage
            End If


            ' The template is read from the templates folder under the application start-up path;
            ' a missing file throws, and the function then returns "ERROR".
            Dim tplFile As String = tplPath & "topcat.land.txt"
            Dim tpl As String = System.IO.File.ReadAllText(tplFile)


            mySYS.Log.addlog("Applying template: " & tplFile, clsLog.Level.INFO, MODULE_NAME)

            Dim zulu As Boolean
            Dim DATE_ As String
            Dim time As String
            Dim MLW As String
            zulu = True
            DATE_ = Acars.TimeFormatter.FormatUtcDateStamp()
            time = Acars.TimeFormatter.FormatUtcTime(Now, zulu)

            'info 
            tpl = tpl.Replace("{REG}", myAircraft.registration)
            tpl = tpl.Replace("{AIRCRAFT}", myAircraft.shortName & " " & myAircraft.engines)
            tpl = tpl.Replace("{FLTNO}", mySYS.FMS.leg.FlightNumber)
            tpl = tpl.Replace("{DATE}", DATE_)
            tpl = tpl.Replace("{TIME}", time)

            tpl = tpl.Replace("{WDDIR}", _LInfo.winddir)
            tpl = tpl.Replace("{WDSPEED}", _LInfo.windspeed)
            tpl = tpl.Replace("{TEMP}", _LInfo.temperature)
            tpl = tpl.Replace("{PRESSURE}", _LInfo.pressure)

            ' Example: XW -12 prints "12KT XW(L)" and XW 7 prints "7KT XW(R)"; HW -5 prints "5KT
            ' TW". A zero value counts as a right crosswind and as a headwind.
            If lResult.XW < 0 Then
                Dim xwLeft As Integer = lResult.XW * -1
                tpl = tpl.Replace("{XW}", xwLeft & "KT XW(L)")
            Else
                tpl = tpl.Replace("{XW}", lResult.XW & "KT XW(R)")
            End If
            If lResult.HW < 0 Then
                Dim tailwind As Integer = lResult.HW * -1
                tpl = tpl.Replace("{HW}", tailwind & "KT TW")
            Else
                tpl = tpl.Replace("{HW}", lResult.HW & "KT HW")
            End If


            tpl = tpl.Replace("{ICAO}", _LInfo.airport)
            tpl = tpl.Replace("{RWY}", _LInfo.runway)
            tpl = tpl.Replace("{RWYCOND}", _LInfo.runwaycond)
            tpl = tpl.Replace("{ANTIICE}", _LInfo.antiice)
            tpl = tpl.Replace("{AIRCOND}", _LInfo.aircond)
            tpl = tpl.Replace("{FLAPS}", _LInfo.flaps)

            tpl = tpl.Replace("{BRKMODE}", _LInfo.brakingmode)

            tpl = tpl.Replace("{LDGMODE}", _LInfo.landingmode)

            tpl = tpl.Replace("{GOAROUND}", lResult.GoAround)
            tpl = tpl.Replace("{GALIMIT}", lResult.GALimit)
            tpl = tpl.Replace("{VREF}", CStr(lResult.VREF))
            tpl = tpl.Replace("{VAPP}", CStr(lResult.VAPP))
            tpl = tpl.Replace("{LIMITLW}", CStr(lResult.limitLW))

            'Tempo shorten

            Dim shortMeters As Integer = Math.Round(Acars.UnitConverter.FeetToMeters(convert2local(_LInfo.shortbegin)))
            If shortMeters > 0 Then
                Dim shortening As String = ""
                shortening &= "TEMPO RWY SHORTENING" & vbNewLine
                shortening &= shortMeters & " M" & vbNewLine
                shortening &= "************************"
                tpl = tpl.Replace("{RWYSHORT}", shortening)
            Else
                tpl = tpl.Replace("{RWYSHORT}" & vbNewLine, "")
            End If
            ' The distance shown as available is the runway length less the shortening; for
            ' example, 3000 m less 1000 ft (305 m) gives 2695.
            tpl = tpl.Replace("{RWYAVL}", lResult.distAvailable - shortMeters)
            tpl = tpl.Replace("{RWYREQ}", lResult.distREQ)
            tpl = tpl.Replace("{RWYACT}", lResult.distACT)
            tpl = tpl.Replace("{MARGIN}", lResult.distMargin)
            ' The maximum landing weight is held in kilograms and converted to pounds only when
            ' the configured unit is not KG, matching the limit weight parsed above.
            MLW = Math.Round(CDec(CInt(convert2local(myAircraft.weights.MLW.Kilograms))))
            MLW = If(clsLandPerformance._THISISKG, MLW, Math.Round(Acars.AcarsUtils.KilogramsToPounds(MLW)))
            tpl = tpl.Replace("{MLW}", MLW)

            tpl = tpl.Replace("{LW}", _LInfo.LW)
            tpl = tpl.Replace("{WU}", mySYS.config.settings("TOPCAT.WeightUnits"))
            Return tpl

        Catch ex As Exception
            handleException(ex, MODULE_NAME, "landTpl")

            Return "ERROR"
        End Try
    End Function
    ''' <summary>
    ''' This function compose the input of the calculation in compliance with Topcat Convention
    ''' </summary>
    ''' <remarks></remarks>
    Sub calculate()

        Dim result As String = ""
        Dim Fline As String = ""

        Dim devinfo As String = ""
        Dim AC As String = ""
        Dim rinfo As String = ""
        Dim rwyCond As String
        Dim BrakeMode As String
        Dim cghoption As String = ""
        Dim antiice As String
        Dim landingmode As String
        Dim shortenBegin As String = ""
        Dim flaps As String
        Dim aircond As String
        Dim Rwylist As String
        Dim rwyid As Integer = 0
        Try
            Dim WU As String = mySYS.config.settings("TOPCAT.WeightUnits")
            mySYS.Log.addlog("Calculating Landing performance...", clsLog.Level.VERB, MODULE_NAME)
            Rwylist = mySYS.TOPCAT.GetRunwayList(_LInfo.airport)
            ' The runway-list call must return exactly "OK", compared without case, before
            ' GetRunwayID is asked for the runway; a negative ID means the runway was not found.
            If Rwylist = "OK" Then


                rwyid = mySYS.TOPCAT.GetRunwayID(_LInfo.runway)
                If rwyid >= 0 Then


                    ' Each option is sent as its position in the aircraft's LandingData array, so
                    ' the second flaps entry is sent as 1; a value missing from the array gives
                    ' -1, which is sent as is.
                    flaps = Array.IndexOf(myAircraft.LandingData.Flaps, _LInfo.flaps)

                    aircond = Array.IndexOf(myAircraft.LandingData.Aircond, _LInfo.aircond)

                    antiice = Array.IndexOf(myAircraft.LandingData.AntiIce, _LInfo.antiice)

                    rwyCond = Array.IndexOf(myAircraft.LandingData.RunwayCond, _LInfo.runwaycond)

                    landingmode = Array.IndexOf(myAircraft.LandingData.LandingMode, _LInfo.landingmode)
                    BrakeMode = Array.IndexOf(myAircraft.LandingData.BrakingMode, _LInfo.brakingmode)

                    devinfo = "/LANDING AIRPORT=" & _LInfo.airport & " RUNWAY=" & rwyid & " AIRCRAFT=" & myAircraft.ID

                    rinfo = " WINDDIR=" & _LInfo.winddir & " WINDSPEED=" & _LInfo.windspeed & " TEMP=" & _LInfo.temperature & " PRESSURE=" & _LInfo.pressure

                    ' TOPCAT receives weights in kilograms: with pounds configured, the entered
                    ' landing weight is converted with PoundsToKilograms, and MAXLDW is taken from
                    ' the Kilograms value, while WU still reports the configured unit.
                    AC = " LDW=" & If(clsLandPerformance._THISISKG, _LInfo.LW, Acars.AcarsUtils.PoundsToKilograms(_LInfo.LW)) & " MAXLDW=" & myAircraft.weights.MLW.Kilograms


                    cghoption = " FLAPS=" & flaps & " AIRCOND=" & aircond & " ANTIICE=" & antiice & " CONTAMIN=" & rwyCond & " LDGMODE=" & landingmode & " BRKMODE=" & BrakeMode

                    Fline = " REGISTRATION=" & myAircraft.registration & " WU=" & WU & " DU=M"

                    shortenBegin = "SHORTBEGIN=" & _LInfo.shortbegin

                    result = result & devinfo & " "
                    result = result & rinfo & " "
                    result = result & AC & " "
                    result = result & cghoption & " "
                    result = result & Fline & " "

                    result = result & shortenBegin


                    ' The local result holds the command text, and the reply is stored in the
                    ' field Me.result.
                    Me.result = mySYS.TOPCAT.connect(result, True)


                    Exit Sub
                Else
                    mySYS.Log.addlog("Runway " & _LInfo.runway & " NOT found", clsLog.Level.ERROR, MODULE_NAME)
                    Me.result = "ERROR: INVALID INTERSECTION (" & _LInfo.runway & ")"
                End If

            Else
                mySYS.Log.addlog("AIRPORT NOT FOUND: " & _LInfo.airport, clsLog.Level.ERROR, MODULE_NAME)
                Me.result = "ERROR: INVALID AIRPORT (" & _LInfo.airport & ")"
            End If

            Exit Sub
        Catch ex As Exception
            handleException(ex, MODULE_NAME, "CALCULATE")
            Me.result = "ERROR: UNKNOWN"
        End Try


    End Sub
    ''' <summary>
    ''' Must run after calculate and before TplResult is read. For example, "ERROR: INVALID AIRPORT
    ''' (XXXX)" from calculate first fails the second-line lookup and is then shown whole.
    ''' </summary>
    Sub process()
        lResult = New _LResult(result, _LInfo)
        ' single line errors (no TOPCAT message line) are shown as they are
        If Not lResult.OK AndAlso result IsNot Nothing AndAlso Not result.Contains(vbCr) Then lResult.errorMessage = result
    End Sub

End Class
End Namespace
