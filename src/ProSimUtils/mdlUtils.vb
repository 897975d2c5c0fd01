' Provides a module of shared helpers: unit-holding structures, status colouring for labels, hex
' and string conversion, HTTP fetching and query validation, file deletion, culture-aware number
' parsing, a randomised delay, polynomial evaluation and machine identifiers. Most helpers catch
' their own exceptions, log them under the module tag, and return a neutral value (False, 0, 0.0
' or an error string), so callers check return values rather than catching. handleException is the
' common logging path, and dumpException is its file fallback when logging itself fails.
' decimalSeparator is captured once at load and drives convert2local. Option Compare Text makes VB
' string comparisons in this module case-insensitive.
Option Compare Text

Imports Newtonsoft.Json.Linq
Imports System
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Data
Imports System.Globalization
Imports System.Net
Imports FSUIPC
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Management
Imports System.IO.Compression
Imports System.Web
Imports Acars

Namespace ProSimUtils
Public Module mdlUtils

#Region "SIMULATOR"

    ''' <summary>
    ''' Numeric codes that setLabelStatusColor maps to colours. IDLE and any unlisted value fall
    ''' through to the default white background.
    ''' </summary>
    Public Enum STATUS
        IDLE = -1
        OK = 0
        WARN = 1
        FAIL = 2
    End Enum

    ''' <summary>
    ''' Declared without a type, so it is an Object holding the decimal separator of the culture
    ''' active when the module first loads. Later culture changes are not seen.
    ''' </summary>
    Public decimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    Public Enum FlightLoggerEventType
        OOOI
        SENSOR
        ROUTE
    End Enum

    ''' <summary>
    ''' Holds a mass internally in kilograms only. Pounds is derived on every read and converted
    ''' back on every write, so both the operators and mixed-unit arithmetic work in kilograms.
    ''' </summary>
    Public Structure Weight

        Private _kg As Double

        Public Shared Function fromKg(kg As Double) As Weight
            Dim w = New Weight
            w.Kilograms = kg
            Return w
        End Function
        Public Shared Function fromlbs(lbs As Double) As Weight
            Dim w = New Weight
            w.Pounds = lbs
            Return w
        End Function
        Public Shared Operator +(ByVal w1 As Weight, ByVal w2 As Weight) As Weight
            Return Weight.fromKg(w1.Kilograms + w2.Kilograms)
        End Operator
        Public Shared Operator -(ByVal w1 As Weight, ByVal w2 As Weight) As Weight
            Return Weight.fromKg(w1.Kilograms - w2.Kilograms)
        End Operator
        Public Property Kilograms() As Double
            Get
                Return Me._kg
            End Get
            Set(value As Double)
                Me._kg = value
            End Set
        End Property
        Public Property Pounds() As Double
            Get
                ' Example: 100 kg reads back as 220.462262 lbs. Setting 220.462262 lbs stores 100
                ' kg again.
                Return Me._kg * 2.20462262
            End Get
            Set(value As Double)
                Me._kg = value / 2.20462262
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Stores whole degrees Celsius, so each Fahrenheit read or write is rounded to an Integer.
    ''' </summary>
    Public Structure Temperature

        Private _celsius As Integer

        Public Property Celsius() As Integer
            Get
                Return _celsius
            End Get
            Set(ByVal value As Integer)
                _celsius = value
            End Set
        End Property

        Public Property Fahrenheit() As Integer
            Get
                ' The Double result is rounded on return. For example, 21 °C gives 69.8, which
                ' reads as 70 °F.
                Return _celsius * 1.8 + 32
            End Get
            Set(ByVal value As Integer)
                ' Example: setting 70 °F computes 21.11 and stores 21 °C, so a write then read
                ' does not always return the same Fahrenheit value.
                _celsius = (value - 32) / 1.8
            End Set
        End Property

    End Structure

#End Region

    Public Function stripCRLF(ByVal input As String) As String
        Dim result As String = ""
        ' Removes carriage returns, line feeds and tabs, but keeps spaces.
        result = Regex.Replace(input, "[\r\n\t]", "")
        Return result
    End Function

#Region "TCPIP"

    ''' <summary>
    ''' Any failure, such as no network or no name resolution, is reported as not connected rather
    ''' than thrown.
    ''' </summary>
    Public Function isConnected() As Boolean
        '//Returns whether or not we are connected to the specified address
        Try
            Return My.Computer.Network.Ping("www.google.com")
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' _label is late bound and only needs BackColor and ForeColor members. For IDLE or an unknown
    ''' code, it gets white on black text and the icon is left unchanged.
    ''' </summary>
    Public Sub setLabelStatusColor(ByVal _label As Object, ByVal status As Integer, Optional ByRef _icon As PictureBox = Nothing)

        Dim _b = Color.White
        Dim _f = Color.Black
        Select Case status
            Case mdlUtils.STATUS.OK
                _b = Color.Green
                _f = Color.White
                If Not IsNothing(_icon) Then _icon.BackgroundImage = ResourceStrings.StatusOkIcon.ToBitmap()
            Case mdlUtils.STATUS.WARN
                _b = Color.Yellow
                _f = Color.Black
                If Not IsNothing(_icon) Then _icon.BackgroundImage = ResourceStrings.StatusWarnIcon.ToBitmap()
            Case mdlUtils.STATUS.FAIL
                _b = Color.Red
                _f = Color.White
                If Not IsNothing(_icon) Then _icon.BackgroundImage = ResourceStrings.StatusFailIcon.ToBitmap()
        End Select
        With _label
            .BackColor = _b
            .ForeColor = _f
        End With
    End Sub

    ''' <summary>
    ''' Reads two hex digits at a time, so "4142" gives "AB". A trailing odd digit is ignored, and a
    ''' non-hex pair throws from Convert.ToByte, which is not caught here.
    ''' </summary>
    Public Function HexToString(ByVal hex As String) As String

        Dim output As StringBuilder = New StringBuilder(hex.Length \ 2)
        For i As Integer = 0 To hex.Length - 2 Step 2
            output.Append(Chr(Convert.ToByte(hex.Substring(i, 2), 16)))
        Next
        Return output.ToString()
    End Function

    ''' <summary>
    ''' Emits each character's code from Asc in upper-case hex, padded to two digits. For example, a
    ''' tab becomes "09", so output from single-byte characters round-trips through HexToString.
    ''' </summary>
    Public Function StringToHex(ByVal Data As String) As String

        Dim result As String
        result = ""
        While Data.Length > 0
            Dim tmp As String = Hex(Asc(Data.Substring(0, 1).ToString())).PadLeft(2, "0"c)
            Data = Data.Substring(1, Data.Length - 1)
            result = result + tmp
        End While
        Return result

    End Function

    Public Function getHTML(ByVal Address As String, Optional ByVal log As Boolean = True) As String
        Try
            ' An address without a scheme is assumed to be plain HTTP.
            If Not Address.ToLower.StartsWith("http://") AndAlso Not Address.ToLower.StartsWith("https://") Then
                Address = "http://" & Address
            End If
            Dim data As String = ""
            Dim objReader As StreamReader
            Dim wrGETURL As WebRequest
            wrGETURL = WebRequest.Create(Address)

            Dim wrResponse As WebResponse = wrGETURL.GetResponse()
            objReader = New StreamReader(wrResponse.GetResponseStream())

            data = objReader.ReadToEnd()

            objReader.Close()

            If log Then
                mySYS.log.addlog("Request: " & Address, clsLog.Level.DEBUG, _module)
                mySYS.log.addlog("Response: " & data, clsLog.Level.DEBUG, _module)
            End If


            ' On success the raw response body is returned. The two catch branches also return
            ' text, so callers can tell failure only by the content.
            Return data
        Catch ex As System.Net.WebException
            ' Returns the WebException status name plus its message, for example a timeout status
            ' followed by the message text.
            Dim data = ex.Status.ToString & " => " & ex.Message
            mySYS.log.addlog("getHTML (" & Address & "): " & vbNewLine & data, clsLog.Level.ERROR, _module)
            Return data
        Catch ex As Exception
            mySYS.log.addlog("getHTML (" & Address & "): " & vbNewLine & ex.ToString, clsLog.Level.FATAL, _module)
            Return "UNKNOWN ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Returns a dictionary of query values plus "result" ("True" or "False") and "errorMessage".
    ''' errorMessage is Nothing when every mandatory key is present, otherwise one line per missing
    ''' key. Mandatory keys keep the caller's spelling as dictionary keys, while extra keys from
    ''' getAll are upper-cased.
    ''' </summary>
    Public Function validateHTTPRequest(ByVal request As Uri, ByVal keys As String(), Optional getAll As Boolean = False, Optional preserveValueCase As Boolean = True) As Dictionary(Of String, String)
        Dim validList As New Dictionary(Of String, String)
        Dim msg As String
        msg = Nothing
        Try
            Dim result As Boolean = True
            '// validate mandatory parameters
            If Not IsNothing(keys) Then
                For Each key In keys
                    If Not validKey(key, request) Then
                        Dim errMsg = String.Format("Missing or invalid key [{0}] in request [{1}]", key, request.ToString)
                        msg &= errMsg & vbNewLine
                        log.addlog(errMsg, clsLog.Level.ERROR, _module)
                        result = False
                    Else

                        Dim infoMsg = String.Format("Mandatory key [{0}] found in request [{1}]", key, request.ToString)

                        Dim m As String = HttpUtility.ParseQueryString(request.Query).Get(key)

                        validList.Add(key, m)
                    End If
                Next
            End If
            If getAll Then
                ' A bare query item with no "=" is stored by ParseQueryString under a null key,
                ' which the next line skips.
                For Each k As String In HttpUtility.ParseQueryString(request.Query)
                    If IsNothing(k) Then Continue For

                    ' Skips keys already added as mandatory, so they are not added a second time.
                    If validList.ContainsKey(k) Then Continue For
                    Dim m As String = HttpUtility.ParseQueryString(request.Query).Get(k)
                    validList.Add(k.ToUpper, If(preserveValueCase, m, m.ToUpper))

                Next
            End If
            ' The Boolean is stored as its string form, because the dictionary holds strings.
            validList.Add("result", result)
            validList.Add("errorMessage", msg)

            Return validList

        Catch ex As Exception
            ' An exception anywhere, including a duplicate key on Add, replaces the outcome with
            ' "False" and the full exception text.
            validList.Add("result", "False")
            validList.Add("errorMessage", ex.ToString)

            log.addlog("validateHTTPRequest: " & ex.ToString, clsLog.Level.FATAL, _module)
            Return validList
        End Try

    End Function
    Public Function validKey(ByVal _key As String, ByVal request As Uri) As Boolean
        Try
            ' Checks only presence, so a key given as "key=" with an empty value still counts as
            ' valid.
            If Not HttpUtility.ParseQueryString(request.Query).AllKeys.Contains(_key) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            handleException(ex, _module, "validKey: ")
            Return False
        End Try
    End Function

#End Region

#Region "DEBUG"

    ''' <summary>
    ''' Appends to error\dump.txt under the startup folder, creating the folder first. This is the
    ''' last resort when the normal log fails, so its own failure is shown in a message box rather
    ''' than logged.
    ''' </summary>
    Public Sub dumpException(ByVal message As String)
        Try
            Dim Path As String
            Dim FileName As String
            Path = Application.StartupPath
            FileName = "dump.txt"

            If Not IO.Directory.Exists(Application.StartupPath & "\error\") Then
                IO.Directory.CreateDirectory(Application.StartupPath & "\error\")
            End If

            Dim f As New StreamWriter(Path & "\error\" & FileName, True)
            f.WriteLine(message)
            f.Close()
        Catch ex As Exception
            MsgBox("Unable to dump to file -> " & ex.ToString(), vbInformation)
            Return

        End Try

    End Sub

#End Region

#Region "FILE"

    Public Function fileExists(ByVal filePath As String) As Boolean

        If System.IO.File.Exists(filePath) Then
            Return True
        End If

        Return False


    End Function

    ''' <summary>
    ''' Deletes only files directly in the folder, not subfolders. It stops at the first failure,
    ''' and files already deleted stay deleted; fileToDelete then names the file that failed.
    ''' </summary>
    Public Function deleteAllFiles(ByVal path As String) As Boolean

        Dim fileName As String = ""
        Dim fileToDelete As String = ""

        Try
            Dim allFiles As String() = System.IO.Directory.GetFiles(path)
            For Each fileToDelete In allFiles

                log.addlog("Deleting file " & fileToDelete, clsLog.Level.DEBUG, _module)
                System.IO.File.Delete(fileToDelete)
            Next
            Return True

        Catch ex As Exception
            handleException(ex, _module, "deleteAllFiles: Could not delete file (" & fileToDelete & ")")
            Return False
        End Try

    End Function

    Public Function deleteFile(ByVal path As String) As Boolean
        Try
            log.addlog("Deleting file: " & path, clsLog.Level.DEBUG, _module)
            System.IO.File.Delete(path)
            Return True
        Catch ex As Exception
            handleException(ex, _module, "deleteFile: Could not delete file (" & path & ")")
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Directory.Delete without the recursive flag throws on a non-empty folder, so that case
    ''' returns False after logging.
    ''' </summary>
    Public Function deleteDirectory(ByVal path As String) As Boolean
        Try
            log.addlog("Removing directory: " & path, clsLog.Level.DEBUG, _module)
            System.IO.Directory.Delete(path)
            Return True
        Catch ex As Exception
            handleException(ex, _module, "deleteDirectory: Could not remove Directory (" & path & ")")
            Return False
        End Try
    End Function



#End Region

    ''' <summary>
    ''' Logs at FATAL level under the caller's module tag. If logging throws, the exception goes to
    ''' the dump file instead, so this routine never throws to its caller.
    ''' </summary>
    Public Sub handleException(ByVal ex As Exception, ByVal _module As String, Optional ByVal msg As String = "")

        Try
            Dim ss As String = ""
            If msg <> "" Then
                ss = msg & vbNewLine & ex.ToString
            Else
                ss = ex.ToString
            End If
            log.addlog(ss, clsLog.Level.FATAL, _module)


        Catch exc As Exception
            dumpException(exc.ToString)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Tag passed to the log for entries written by this module's own helpers.
    ''' </summary>
    Private _module As String = "UTILITIES"

#Region "SECURITY"

    Public Function IsEmail(ByVal email As String) As Boolean
        ' CONSTANT STRINGS FOR VALIDATION
        Static REGEXP_IS_EMAIL As New Regex("^[_a-z0-9-]+(\.[a-z0-9-]+)*@[a-z0-9-]+(\.[a-z0-9-]+)*(\.[a-z]{2,4})$", RegexOptions.IgnoreCase)
        Return REGEXP_IS_EMAIL.IsMatch(email)
    End Function

#End Region

#Region "MATH"

    ' using knowledge of horner's method to perform a polynomial.
    Public Function solvePoly(ByVal input As Double, ByVal poly() As Double) As Double
        ' Coefficients are lowest degree first: poly(0) is the constant. For example, {7, 1, 1} at
        ' input 2 starts at 1, then 1*2+1 = 3, then 3*2+7 = 13. An empty array throws on the first
        ' index.
        Dim solution As Double

        ' using Horner's method, start with the last value

        ' the last value doesn't get mulitpled by [input] by multiply it elsewhere
        ' e.g. poly[2] = [input]^2 + [input] + 7

        solution = poly(poly.Length - 1)

        ' work from the second highest value, up to the 0th element

        For index = poly.Length - 2 To 0 Step -1
            solution = (solution * input) + poly(index)
        Next index

        Return solution
    End Function

#End Region


#Region "VARIOUS"

    Public Function convert2local(ByVal number As String) As Double
        Try
            If IsNothing(number) Then Return 0.0

            ' Keeps only digits, dots, commas and minus signs, so "12.5 kg" becomes "12.5".
            number = Regex.Replace(number, "[^\d\.\,-]", "")
            If number = "" Then Return 0.0
            Dim result As Double = 0.0

            Dim separatorType = decimalSeparator

            Select Case separatorType
                Case ","
                    ' On comma cultures, dots become commas before the implicit conversion to
                    ' Double, so "12.5" is parsed as 12,5. A separator that is neither case leaves
                    ' the result at 0.0.
                    result = number.Replace(".", ",")
                Case "."
                    result = number
            End Select

            Return result

        Catch ex As Exception
            ' A string that still fails conversion, such as "1.2.3", lands here and yields 0.0.
            log.addlog("convert2local (" & number & "): " & ex.Message, clsLog.Level.FATAL, _module)
            Return 0.0
        End Try


    End Function

    Public Function VHFDelay() As Integer
        Try
            Dim delayInSeconds As Integer
            ' get configured delay time
            Dim maxDelay As Integer
            maxDelay = config.hx("ACARS.COMDelay")

            Dim m1 As Random = New Random()

            ' CInt rounds half to even, so a maximum of 5 gives halfDelay 2 and a range of 3 to 7
            ' seconds, while 10 gives 5 and a range of 5 to 15.
            Dim halfDelay As Integer = CInt(maxDelay / 2)

            ' if max delay configured, use it, else assume no delay.
            If maxDelay <> 0 Then
                ' minimum is [max] minus half this number
                Dim minVal As Integer = maxDelay - halfDelay

                ' maximum is [max] plus half this number
                Dim maxVal As Integer = maxDelay + halfDelay

                ' Random.Next's upper bound is exclusive, hence the +1. A negative maximum makes
                ' minVal exceed maxVal, so Next throws and the catch returns 0.
                delayInSeconds = m1.Next(minVal, maxVal + 1)
                log.addlog("VHF DELAY: " & delayInSeconds & " seconds", clsLog.Level.DEBUG, _module)
                Return delayInSeconds
            Else
                Return 0
            End If

        Catch ex As Exception
            handleException(ex, _module, "VHFDelay: Unable to apply delay")
            Return 0
        End Try
    End Function

#End Region

    Public Function array2string(myArray As BitArray) As String


        If IsNothing(myArray) Then Return False


        Try
            Dim result As String = ""
            Dim x As Integer


            ' Concatenates each bit's Boolean text, so bits {True, False} give "TrueFalse".
            For x = 0 To myArray.Count - 1
                result = result & myArray(x)


            Next

            Return result
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return ""
        End Try

    End Function

    Public Function PrintIndexAndValues(ByVal myArray As System.Array) As String
        Try
            Dim result As String = ""

            Dim i As Integer
            ' Uses the array's own bounds, so non-zero-based arrays work. A multi-dimensional
            ' array makes GetValue throw, and the catch returns "".
            For i = myArray.GetLowerBound(0) To myArray.GetUpperBound(0)
                ' Entries are tab-separated with no line breaks. For example, {5, 6} gives a tab,
                ' "[0]:", a tab, "5", then the same pattern for index 1.
                result += String.Format(vbTab & "[{0}]:" & vbTab & "{1}", i, myArray.GetValue(i))
            Next i

            Return result
        Catch ex As Exception
            log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return ""
        End Try
    End Function


    Public Function getMacAddress() As String
        Dim macAddress As String = String.Empty

        'Create a ManagementClass object
        Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")

        'Create ManagementObjectCollection to loop through
        Dim moc As ManagementObjectCollection = mc.GetInstances()

        For Each mo As ManagementObject In moc
            ' Takes the first adapter, in WMI enumeration order, that has IP enabled. With none,
            ' the result is an empty string.
            If macAddress = String.Empty And CBool(mo.Properties("IPEnabled").Value) Then
                'Get only the first enabled adapter's address
                macAddress = mo.Properties("MacAddress").Value.ToString()
            End If
        Next
        Return macAddress
    End Function

    Public Function getCPU_ID() As String
        Dim cpuID As String = String.Empty

        'Create a ManagementClass object
        Dim mc As New ManagementClass("Win32_Processor")

        'Create ManagementObjectCollection to loop through
        Dim moc As ManagementObjectCollection = mc.GetInstances()

        'Get the ProcessorID from the first CPU
        For Each mo As ManagementObject In moc
            ' Only the first processor instance returned by WMI is used.
            If cpuID = String.Empty Then
                'Get only the first CPU's Product ID
                cpuID = mo.Properties("ProcessorId").Value.ToString()
            End If
        Next
        Return cpuID
    End Function
    ''' <summary>
    ''' Reads the volume serial number, through the late-bound COM FileSystemObject, of the drive
    ''' that holds the application folder.
    ''' </summary>
    Public Function getHDD_SN() As String

        Dim fileSystemObject As Object
        Dim drive As Object
        Dim serialNumber As Long
        fileSystemObject = CreateObject("Scripting.FileSystemObject")
        drive = fileSystemObject.GetDrive(fileSystemObject.GetDriveName(AppDomain.CurrentDomain.BaseDirectory))
        If drive.IsReady Then
            serialNumber = drive.SerialNumber
        Else
            ' Hex of a Long -1 gives "FFFFFFFFFFFFFFFF", which marks a drive that was not ready.
            serialNumber = -1
        End If
        drive = Nothing
        fileSystemObject = Nothing

        Return Hex(serialNumber)
    End Function


End Module
End Namespace
