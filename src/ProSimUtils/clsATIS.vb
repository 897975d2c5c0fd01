' Provides an ATIS service. It answers HTTP commands by composing ATIS text through the weather
' service. It can also monitor one station and uplink that station's ATIS as an ACARS datalink
' message. startMonitor stores the station and drives the inherited service loop, whose
' ServiceTask calls autoATIS, and autoATIS sends only when the text differs from currentATIS.
' stopMonitor sends one final singleATIS for the station before clearing currentStation and
' currentATIS, so that order matters. Option Compare Text makes every string comparison here
' case-insensitive, including the Select Case matches and the change check.
Option Compare Text
Imports Newtonsoft.Json.Linq
Imports System.Collections.Generic
Imports System.Data.Odbc
Imports System.IO
Imports System.Management
Imports System.Speech
Imports System.Speech.Synthesis
Imports System.Web.HttpUtility

Namespace ProSimUtils

Public Class clsATIS
    Inherits ProSimUtils.ProSimUtilsCore.ProSimUtilsService
    Private _module As String = "ATIS"
    '   ATIS ENGINE
    Public templatePath As String = Application.StartupPath & "/templates/atis/"

    ''' <summary>
    ''' An empty string means no station is being monitored. lblStatus omits the STA line in that
    ''' case.
    ''' </summary>
    Public currentStation As String = ""
    ''' <summary>
    ''' Holds the last ATIS text uplinked by autoATIS and is used to suppress repeats. stopMonitor
    ''' clears it, so the next monitor sends its first ATIS at once.
    ''' </summary>
    Public currentATIS As String = ""

    '   STATUS
    Public Structure _INFO
        Public status As mdlUtils.STATUS
        Public message As String
        Public engine As _engine
        ''' <summary>
        ''' Builds a multi-line status label: source, engine name, optional station, then message.
        ''' For example: "SOURCE: VATSIM", "MONITOR", "STA: EGLL", and then the message.
        ''' </summary>
        Function lblStatus() As String
            Dim st As String = ""
            st &= "SOURCE: " & mySYS.config.hx("ACARS.SourceATIS") & vbCrLf
            ' Enum ToString yields the member name, such as IDLE, MONITOR or ERROR.
            st &= Me.engine.ToString & vbCrLf
            If mySYS.ATIS.currentStation <> "" Then
                st &= "STA: " & mySYS.ATIS.currentStation & vbCrLf
            End If
            st &= Me.message
            Return st
        End Function

        Public Enum _engine
            IDLE
            MONITOR
            [ERROR]
        End Enum
    End Structure
    Public Info As _INFO

    '   TEMPLATES
    Public Structure _TEMPLATE

        Public name As String
        Public type As String
        '   Templates
        Public TERMINAL As TemplateSection
        Public ARRIVAL As TemplateSection
        Public DEPARTURE As TemplateSection
        Public ENROUTE As TemplateSection

        ''' <summary>
        ''' Each section of the XML template gives a format, remarks and a numeric rate.
        ''' </summary>
        Structure TemplateSection
            Public format As String
            Public remarks As String
            Public rate As Integer
        End Structure

        Public Sub New(ICAO As String)
            '   Initial values
            Me.name = ICAO
            Me.ARRIVAL = New TemplateSection
            Me.DEPARTURE = New TemplateSection

        End Sub
    End Structure
    Public TEMPLATE As _TEMPLATE

    '   Load templates/atis/<icao>.xml into TEMPLATE
    Public Function loadTemplate(ICAO As String) As Boolean
        ' Resets TEMPLATE before loading, so a failed load never keeps another station's sections.
        TEMPLATE = New _TEMPLATE(ICAO)
        ' The type stays empty if loading fails. That distinguishes a failure from a file that
        ' simply lacks the type attribute, which yields "default".
        TEMPLATE.type = ""
        Try
            Dim doc As XDocument = XDocument.Load(templatePath & ICAO & ".xml")
            ' A missing type attribute returns Nothing, so If falls back to "default".
            TEMPLATE.type = If(doc.Root.@type, "default")
            TEMPLATE.TERMINAL = templateSection(doc.Root.<terminal>)
            TEMPLATE.ARRIVAL = templateSection(doc.Root.<arrival>)
            TEMPLATE.DEPARTURE = templateSection(doc.Root.<departure>)
            TEMPLATE.ENROUTE = templateSection(doc.Root.<enroute>)
            Return True
        Catch ex As Exception
            mySYS.log.addlog("loadTemplate: Unable to load ATIS template (" & ICAO & ") -> " & ex.ToString, clsLog.Level.FATAL, _module)
            Return False
        End Try
    End Function

    Private Function templateSection(section As IEnumerable(Of XElement)) As _TEMPLATE.TemplateSection
        Dim ts As New _TEMPLATE.TemplateSection
        ' On an element sequence, .Value reads the first matching child and gives Nothing when
        ' there is none, so a missing element becomes "".
        ts.format = If(section.<format>.Value, "")
        ts.remarks = If(section.<remarks>.Value, "")
        ' Val parses the leading number and gives 0 for missing or non-numeric text. For example,
        ' "30s" gives 30 and "12.6" gives 13 after CInt rounding.
        ts.rate = CInt(Val(section.<rate>.Value))
        Return ts
    End Function

    Public Enum VARS
        MALE
        FEMALE
    End Enum

    Sub New()
        Try
            ' Status starts at FAIL so that an exception during setup leaves the module marked
            ' failed. ProcessHTTPRequest then refuses every command.
            Info.status = mdlUtils.STATUS.FAIL
            mySYS.log.addlog("Initializing ATIS module...", clsLog.Level.INFO, _module)
            ' Initializing base timers, scheduler and other variables
            load(_module, 60)
            Info.status = mdlUtils.STATUS.OK
            Info.engine = _INFO._engine.IDLE
        Catch ex As Exception
            mySYS.log.addlog("Unable to initialize ATIS Module: " & ex.StackTrace.ToString, clsLog.Level.FATAL, _module)
            Info.status = mdlUtils.STATUS.FAIL
            Info.engine = _INFO._engine.ERROR
        End Try
    End Sub

    Public Function ProcessHTTPRequest(request As Uri) As String
        Dim res As String
        Try
            '   Check if service is online
            If mySYS.ATIS.Info.status = mdlUtils.STATUS.FAIL Then Return "SERVICE ERROR"
            ' If the query has no command parameter, _com is Nothing and ToLower throws. The Catch
            ' turns that into "SERVICE ERROR".
            Dim _com As String = ParseQueryString(request.Query).Get("command")

            Dim errorMessage As String = ""

            Select Case _com.ToLower()
                Case "generate"
                    '   Attempt to generate the ATIS for a specific ICAO
                    Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"metar"}, False, True)
                    If CBool(result("result")) Then
                        ' An empty ICAO with a custom METAR makes the weather service build the
                        ' ATIS from the supplied report.
                        res = compose("", result("metar").ToUpper()).ToUpper
                    Else
                        res = result("errorMessage")
                    End If
                    Return res

                Case "generic"
                    '   Attempt to generate the ATIS generic infomation for a specific ICAO
                    Dim result As Dictionary(Of String, String) = validateHTTPRequest(request, New String() {"airport", "mode"}, False, True)
                    If CBool(result("result")) Then
                        Dim _ICAO As String = result("airport").ToUpper()
                        Dim mode As String = result("mode")
                        ' The text is uppercased before playback, so the same string is spoken and
                        ' returned.
                        Dim message As String = compose(_ICAO).ToUpper
                        '   Generate and return text file
                        Select Case mode
                            Case "synth"
                                Acars.SoundPlayer.Say(message, VoiceGender.Female)
                            Case "natural"
                                Acars.SoundPlayer.PlayAtis(message, 0)
                        End Select
                        Return message
                    Else
                        Return result("errorMessage")
                    End If
                Case Else
                    Return "INVALID COMMAND"
            End Select
        Catch ex As Exception
            mySYS.log.addlog("Error Processing ATIS request: " & ex.ToString, clsLog.Level.FATAL, _module)
            Return "SERVICE ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Spaces out every character, so "EGLL" becomes "E G L L " with a trailing space. A Nothing
    ''' input throws, and the function logs and returns "ERROR".
    ''' </summary>
    Private Function ht(ByVal b As String) As String
        Try
            Dim p As String = ""
            For k As Integer = 0 To b.Length - 1
                p = p & b.Substring(k, 1) & " "
            Next
            Return p
        Catch ex As Exception
            mySYS.log.addlog("Decompose: " & ex.ToString, clsLog.Level.FATAL, _module)
            Return "ERROR"
        End Try
    End Function


    Public Function compose(ICAO As String, Optional customMetar As String = Nothing) As String
        Try
            Dim r As String = ""
            ' Only the message of the weather service result is returned; its result code is
            ' ignored here.
            r = mySYS.WeatherService.getATIS(ICAO, customMetar).message
            Return r
        Catch ex As Exception
            mySYS.log.addlog("compose: Unable to create ATIS for (" & ICAO & ") -> " & ex.ToString, clsLog.Level.FATAL, _module)
            ' Callers uppercase this fallback, so clients receive the literal "ERROR".
            Return "ERROR"
        End Try
    End Function

    Public Sub startMonitor(station As String)
        currentStation = station
        Info.status = mdlUtils.STATUS.OK
        Info.engine = _INFO._engine.MONITOR
        '   start runs the first check itself
        If isRunning Then Me.ServiceTask() Else start()
    End Sub

    Public Sub stopMonitor()
        ' Stopping comes first, then a final on-demand lookup is uplinked for the station. The
        ' station is cleared only afterwards, so the final request still has its address.
        If isRunning Then [stop]()
        singleATIS(currentStation)
        currentStation = ""
        currentATIS = ""
        Info.engine = _INFO._engine.IDLE
        Info.status = mdlUtils.STATUS.OK
    End Sub

    Public Overrides Sub ServiceTask()
        autoATIS()
    End Sub

    Public Sub singleATIS(airport As String)
        Dim res As String = ""
        Dim acarsMessage As New clsMessages.DataLinkMessage
        Dim atisData As New ProSimUtilsCore.DATIS

        ' An unknown source leaves the default DATIS marked ERROR, which is sent as "SERVICE
        ' ERROR" with no network source set.
        Select Case mySYS.config.hx("ACARS.SourceATIS")
            Case "VATSIM"
                atisData = mySYS.VATSIM.getATIS(airport)
                acarsMessage.source = clsMessages.DataLinkMessage.messageNetwork.VATSIM
            Case "IVAO"
                atisData = mySYS.IVAO.multiATIS(airport)
                acarsMessage.source = clsMessages.DataLinkMessage.messageNetwork.IVAO
            Case "WEATHER"
                atisData = mySYS.WeatherService.getATIS(airport)
                acarsMessage.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
            Case Else
                atisData.result = ProSimUtilsCore.DATIS.ATISResult.ERROR
        End Select
        acarsMessage.address = airport
        acarsMessage.type = clsMessages.DataLinkMessage.messageType.ATIS
        acarsMessage.queue = clsMessages.DataLinkQueues.ATS
        acarsMessage.status = clsMessages.DataLinkMessage.MessageStatus.NEW

        Select Case atisData.result

            Case ProSimUtilsCore.DATIS.ATISResult.OK
                acarsMessage.textContent = atisData.message

            ' A failed lookup is still uplinked, as a short status text, so the crew always gets a
            ' reply.
            Case ProSimUtilsCore.DATIS.ATISResult.STATION_NOT_FOUND
                acarsMessage.textContent = "STATION NOT FOUND"

            Case Else
                acarsMessage.textContent = "SERVICE ERROR"

        End Select
        acarsMessage.rawContent = acarsMessage.toATISmessage
        acarsMessage.ProSimMessageID = "A9"
        mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, acarsMessage)
        '   Stop monitor
        If isRunning Then stopMonitor()

    End Sub

    Public Sub autoATIS()
        Dim res As String = ""
        Dim acarsMessage As New clsMessages.DataLinkMessage
        Dim atisData As New ProSimUtilsCore.DATIS

        Select Case mySYS.config.hx("ACARS.SourceATIS")
            Case "VATSIM"
                atisData = mySYS.VATSIM.getATIS(currentStation)
                acarsMessage.source = clsMessages.DataLinkMessage.messageNetwork.VATSIM
            Case "IVAO"
                atisData = mySYS.IVAO.multiATIS(currentStation)
                acarsMessage.source = clsMessages.DataLinkMessage.messageNetwork.IVAO
            Case "WEATHER"
                atisData = mySYS.WeatherService.getATIS(currentStation)
                acarsMessage.source = clsMessages.DataLinkMessage.messageNetwork.DATALINK
            Case Else
                atisData.result = ProSimUtilsCore.DATIS.ATISResult.ERROR
        End Select
        acarsMessage.address = currentStation
        acarsMessage.type = clsMessages.DataLinkMessage.messageType.ATIS
        acarsMessage.status = clsMessages.DataLinkMessage.MessageStatus.NEW
        acarsMessage.queue = clsMessages.DataLinkQueues.ATS
        acarsMessage.ProSimMessageID = "A9"

        Select Case atisData.result

            Case ProSimUtilsCore.DATIS.ATISResult.OK
                ' Only a changed ATIS is uplinked, and a change in letter case alone does not
                ' count because of Option Compare Text.
                If atisData.message <> currentATIS Then
                    currentATIS = atisData.message
                    acarsMessage.textContent = atisData.message
                    acarsMessage.rawContent = acarsMessage.toATISmessage
                    mySYS.messages.send2Buffer(clsMessages.bufferQueues.UPLINK, acarsMessage)
                End If

            Case ProSimUtilsCore.DATIS.ATISResult.STATION_NOT_FOUND
                '   Stop monitor
                stopMonitor()

            Case Else
                '   Stop monitor
                stopMonitor()

        End Select
    End Sub
End Class
End Namespace
