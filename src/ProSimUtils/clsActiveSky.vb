' Answers METAR and TAF requests from a weather snapshot text file in the folder set by
' ACARS.WeatherProgramFolder. getMetar and getTaf both call loadSnapShot. It checks the file
' through validatePath and rereads it only when its last write time changes, keeping the lines in
' asWXContents between calls. Each line splits on "::" into station, METAR and TAF, where "*"
' marks a missing report. Successful replies end with CRLF; failures become fixed UNAVAILABLE
' texts.
Option Compare Text

Imports System.IO
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

Namespace ProSimUtils
Public Class clsActiveSky

    Private fp As String = "ACTIVESKY"
    Private asUsername As String = ""
    Private asFileName As String = "current_wx_snapshot.txt"
    ''' <summary>
    ''' Built once in the constructor from the configured folder and asFileName.
    ''' </summary>
    Private asFilePath As String = ""

    ''' <summary>
    ''' Starts at the default Date value, so the first loadSnapShot always reads the file.
    ''' </summary>
    Private asLastChangeTime As Date
    ''' <summary>
    ''' Cached file lines; stays Nothing until loadSnapShot first reads the file.
    ''' </summary>
    Private asWXContents() As String

    Public Sub New()

        log.addlog("Loading Active Sky...", clsLog.Level.INFO, fp)

        Try
            asFilePath = config.hx("ACARS.WeatherProgramFolder") & "\" & asFileName

            log.addlog("Checking AS Directory...", clsLog.Level.INFO, fp)
            ' Only logs the result; if the folder is missing, GetFiles below throws and the Catch
            ' logs it, but the object is still created.
            If Directory.Exists(config.hx("ACARS.WeatherProgramFolder")) Then
                log.addlog("Directory exists", clsLog.Level.INFO, fp)
            Else
                log.addlog("Directory not found", clsLog.Level.ERROR, fp)
            End If

            For Each f As String In Directory.GetFiles(config.hx("ACARS.WeatherProgramFolder"), "*.txt")
                log.addlog(">> file: " & f, clsLog.Level.DEBUG, fp)
            Next


        Catch ex As Exception

            log.addlog("Unable to load ActiveSky module: " & ex.ToString, clsLog.Level.FATAL, fp)

        End Try

    End Sub

    '// ** INIT METAR AND TAF

    Public Function getMetar(ByVal ICAO As String) As String

        getMetar = ""

        Dim response As String = ""

        Dim metarArray As String()

        Try
            log.addlog("Request METAR: " & ICAO, clsLog.Level.DEBUG, fp)
            If loadSnapShot() Then

                ' Scans every line, so if a station appears twice the last line wins. Option
                ' Compare Text makes the ICAO match case-insensitive, and a line without "::" has
                ' no second field, so it throws into the Catch.
                For Each metarICAO As String In asWXContents
                    metarArray = Regex.Split(metarICAO, "::")
                    If metarArray(0) = ICAO Then
                        If metarArray(1) = "*" Then
                            response = "METAR UNAVAILABLE FOR " & ICAO
                        Else
                            response = metarArray(1)
                        End If
                    End If
                Next
                ' Reached with an empty response when no line matched the station.
                If response = "" Then
                    response = "METAR UNAVAILABLE FOR " & ICAO
                End If
            Else
                response = "METAR SERVICE UNAVAILABLE"
            End If


            log.addlog("Response: " & response, clsLog.Level.DEBUG, fp)

            ' Only this path appends CRLF; the Catch reply has none.
            Return (response & Constants.vbCrLf)

        Catch ex As Exception
            log.addlog("getMetar: " & Constants.vbCrLf & ex.ToString, clsLog.Level.VERB, fp)
            Return "METAR SERVICE UNAVAILABLE"
        End Try


    End Function

    Public Function getTaf(ByVal ICAO As String) As String

        getTaf = ""

        Dim response As String = ""
        Dim tafArray As String()

        Try
            log.addlog("Request TAF: " & ICAO, clsLog.Level.DEBUG, fp)
            If loadSnapShot() Then

                For Each metarICAO As String In asWXContents
                    tafArray = Regex.Split(metarICAO, "::")
                    If tafArray(0) = ICAO Then
                        ' The TAF is the third field; a line with fewer than three fields throws,
                        ' and the Catch returns TAF SERVICE UNAVAILABLE.
                        If tafArray(2) = "*" Then
                            response = "TAF UNAVAILABLE FOR " & ICAO
                        Else
                            response = tafArray(2)
                        End If
                    End If
                Next
                If response = "" Then
                    response = "TAF UNAVAILABLE FOR " & ICAO
                End If
            Else
                response = "TAF SERVICE UNAVAILABLE"
            End If


            log.addlog("Response: " & response, clsLog.Level.DEBUG, fp)

            Return (response & Constants.vbCrLf)

        Catch ex As Exception
            log.addlog("getTAF: " & Constants.vbCrLf & ex.ToString, clsLog.Level.VERB, fp)
            Return "TAF SERVICE UNAVAILABLE"
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the file exists, whether or not it was reread. Returns False when the file
    ''' is missing or reading throws, and any earlier cache is left in place.
    ''' </summary>
    Public Function loadSnapShot() As Boolean

        loadSnapShot = True
        Dim isAvailable As Boolean

        Try
            isAvailable = validatePath()

            If isAvailable Then

                Dim newDate As Date = File.GetLastWriteTime(asFilePath)

                ' Tests for inequality, so a file replaced by one with an older timestamp is also
                ' reloaded.
                If asLastChangeTime <> newDate Then
                    log.addlog("New AS file detected, loading...", clsLog.Level.DEBUG, fp)
                    asWXContents = File.ReadAllLines(asFilePath)
                    asLastChangeTime = newDate
                Else
                    log.addlog("No changes detected in AS file. Using cached file.", clsLog.Level.DEBUG, fp)
                End If

                Return True
            Else
                log.addlog(String.Format("Active Sky path not valid {0}", asFilePath), clsLog.Level.ERROR, fp)
                Return False
            End If


        Catch ex As Exception
            log.addlog("loadSnapShot: " & Constants.vbCrLf & ex.ToString, clsLog.Level.FATAL, fp)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Delegates the existence test to fileExists and, on failure, logs the expected file name and
    ''' folder.
    ''' </summary>
    Private Function validatePath() As Boolean

        validatePath = True

        Try

            log.addlog("Looking for AS file...", clsLog.Level.DEBUG, fp)
            If fileExists(asFilePath) Then
                log.addlog("Active Sky file found!", clsLog.Level.VERB, fp)
                Return True
            Else
                log.addlog(String.Format("Active Sky file ({0}) NOT found in {1}", asFileName, config.hx("ACARS.WeatherProgramFolder")), clsLog.Level.ERROR, fp)
                Return False
            End If

        Catch ex As Exception
            log.addlog("validatePath: " & Constants.vbCrLf & ex.ToString, clsLog.Level.FATAL, fp)
            Return False
        End Try

    End Function


End Class
End Namespace
