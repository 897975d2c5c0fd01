' Serves the airport monitor page. LoadProfile checks a requested profile name, loads that
' profile's airportmonitor.xml into a shared dictionary of uppercase
' AIRPORTMONITOR.ELEMENT.ATTRIBUTE keys, and returns its airportmonitor.html with ${KEY}
' placeholders filled from that dictionary. The definitions must load before substitution because
' the dictionary is shared static state, replaced on each load. ProcessHTTPRequest is a separate
' command endpoint that validates a flight request and answers with text.
Option Compare Text

Imports System.Web
Imports System.Text.RegularExpressions

Namespace ProSimUtils
Public Class clsAirportMonitor

    Public Shared _module As String = "AIRPORTMONITOR"

    ''' <summary>
    ''' Ends with a backslash so a profile name can be appended directly, unlike profileRoot below,
    ''' which adds its own separator.
    ''' </summary>
    Public Shared profilePath As String = Application.StartupPath & "\www\airportmonitor\"

    ''' <summary>
    ''' Shared by all requests and rebuilt by each _loadDefinitions call.
    ''' </summary>
    Private Shared _profile As Dictionary(Of String, String)


    Public Shared Function ProcessHTTPRequest(ByVal request As Uri) As String

        Try
            Dim Command As String = HttpUtility.ParseQueryString(request.Query).Get("command")
            Dim resp As String = ""


            ' A missing command gives Nothing here, ToLower throws, and the catch answers "NOK".
            Select Case Command.ToLower
                Case "flight"

                    ' When validation fails, the validator's errorMessage becomes the response.
                    Dim req As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, New String() {"icao", "iata", "airline", "flightnumber", "std", "destinationiata", "destinationname"}, False, True)

                    If req("result") = "true" Then


                        Return "NOK"


                    Else
                        'invalid request
                        Return req("errorMessage")
                    End If

                Case Else

                    Return "NOK"
            End Select

        Catch ex As Exception
            log.addlog("Error processing gateMonitor control: " & ex.ToString, clsLog.Level.FATAL, _module)
            Return "NOK"
        End Try
    End Function
    Public Shared Function LoadProfile(ByVal request As Uri) As String

        Dim errorMessage As String = ""


        Try
            Dim req As Dictionary(Of String, String) = mdlUtils.validateHTTPRequest(request, New String() {"profile"}, False, True)

            If req("result") = False Then
                'invalid request
                Return "INVALID REQUEST: " & req("errorMessage")

            End If

            Dim profile As String = req("profile")

            Dim profileRoot As String = String.Format("{0}\airportmonitor", clsWebServer.wwwPath)
            ' The profile must resolve inside both profilePath and wwwPath\airportmonitor; a name
            ' such as "..\other" resolves to a sibling folder and gets INVALID PROFILE.
            If Not _isInsideFolder(profilePath, profilePath & profile) OrElse Not _isInsideFolder(profileRoot, profileRoot & "\" & profile) Then
                'invelid profile
                Return "INVALID PROFILE: " & profile.ToUpper
            End If

            ' The directory test uses profilePath, while the xml and html files are read under
            ' clsWebServer.wwwPath.
            If IO.Directory.Exists(profilePath & profile) Then
                'load the definitions file
                Dim dfile As String = String.Format("{0}\airportmonitor\{1}\airportmonitor.xml", clsWebServer.wwwPath, profile)
                If IO.File.Exists(dfile) = True Then
                    ' Errors in _loadDefinitions are rethrown and end in the catch below, which
                    ' returns "ERROR: " plus the exception text.
                    _loadDefinitions(dfile)

                Else
                    'definitions file not found
                    Return "DEFINITION FILE NOT FOUND: " & dfile
                End If

                'load the layout file
                Dim file As String = String.Format("{0}\airportmonitor\{1}\airportmonitor.html", clsWebServer.wwwPath, profile)
                If IO.File.Exists(file) = True Then

                    If _profile.Count = 0 Then
                        'if definitions are not loaded
                        Return ""

                    Else
                        Return _processorDirectives(IO.File.ReadAllText(file), _profile)
                    End If
                Else
                    'file not found
                    Return "FILE NOT FOUND: " & file

                End If

            Else
                'invelid profile
                Return "INVALID PROFILE: " & profile.ToUpper

            End If

        Catch ex As Exception
            log.addlog("Error loading profile. " & ex.ToString, clsLog.Level.FATAL, _module)
            Return "ERROR: " & ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Both paths go through GetFullPath, lose trailing separators and get exactly one back. Base
    ''' C:\www\am therefore does not match C:\www\am2, since "C:\www\am\" is not a prefix of
    ''' "C:\www\am2\". A candidate equal to the base, as with an empty profile, passes, and case is
    ''' ignored.
    ''' </summary>
    Private Shared Function _isInsideFolder(ByVal baseFolder As String, ByVal candidate As String) As Boolean
        Dim seps() As Char = {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar}
        Dim b As String = IO.Path.GetFullPath(baseFolder).TrimEnd(seps) & IO.Path.DirectorySeparatorChar
        Dim c As String = IO.Path.GetFullPath(candidate).TrimEnd(seps) & IO.Path.DirectorySeparatorChar
        Return c.StartsWith(b, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function _processorDirectives(ByVal profile As String, ByVal variables As Dictionary(Of String, String)) As String
        Try

            Dim result As String = profile

            'find all occurecnes of ${xxx} which are to be substituted with values of variable xxx
            Dim matches As MatchCollection = Regex.Matches(profile, "\${([\w.]+)}")

            If matches.Count > 0 Then
                For Each m As Match In matches

                    Dim key As String = m.Groups(1).Value

                    If variables.ContainsKey(key) = True Then
                        ' The backslash makes the match's leading $ literal in the pattern, and
                        ' doubling $ in the value stops Replace reading it as a group reference,
                        ' so "$5" is inserted as is. One Replace swaps every copy of that
                        ' placeholder. Lookup uses the Dictionary's default case-sensitive
                        ' comparer, not Option Compare Text, so placeholders must be uppercase
                        ' like the keys; unknown ones stay in the output.
                        result = Regex.Replace(result, "\" & m.Value, variables(key).Replace("$", "$$"))
                    End If

                Next

            End If

            Return result

        Catch ex As Exception
            ' On error, the exception text is returned as the page content.
            Return ex.ToString
        End Try
    End Function

    Private Shared Sub _loadDefinitions(ByVal path As String)
        Try

            Dim x As String = IO.File.ReadAllText(path)

            _profile = New Dictionary(Of String, String)
            _profile.Clear()


            ' "<?xml version=""1.0""?><airportmonitor><variables airportName="""" /><layout background="" /></airportmonitor>"

            Dim elements As List(Of XElement) = XDocument.Parse(x).Element("airportmonitor").Elements.ToList


            For Each element As XElement In elements
                log.addlog(String.Format("Loading gate monitor element: {0}", element.ToString), clsLog.Level.DEBUG, _module)

                'add attributes of each element to gatemonitor profile dictionary variable
                For Each at As XAttribute In element.Attributes()

                    ' For example, <variables airportName="X"/> becomes
                    ' AIRPORTMONITOR.VARIABLES.AIRPORTNAME = "X". Only attributes of the root's
                    ' direct children are read, and a repeated element/attribute pair overwrites
                    ' the earlier value.
                    _profile(String.Format("AIRPORTMONITOR.{0}.{1}", element.Name.ToString.ToUpper, at.Name.ToString.ToUpper)) = at.Value


                Next


            Next


        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Throw
        End Try

    End Sub
End Class
End Namespace
