' Renders a text template read from the templates folder beside the executable, filling it with
' values from a variable dictionary. The constructor loads the file and runs doRender, which reads
' a header element on the first line. processElement then replaces each XML-like element with what
' processOutput produces for it, and doProcessVars finally swaps ${name} tokens for dictionary
' values. processOutput hands output values to doProcessOutValue, which evaluates a function call
' or a two-operand expression through doArithmetics, and doProcessVar looks up bare names. mOutput
' is the shared buffer that these steps read and rewrite in turn, and its final content is exposed
' by output.
Option Compare Text
Imports System.Text.RegularExpressions

Namespace ProSimUtils
''' <summary>
''' Because of Option Compare Text, every = and &lt;&gt; between strings in this class ignores case,
''' so format="RAW" and equals="on" against ON both match; Regex calls and Dictionary lookups are
''' not affected by it.
''' </summary>
Public Class clsTemplate

    ''' <summary>
    ''' Tag passed with every log entry so messages from this class can be told apart.
    ''' </summary>
    Dim ModuleName As String = "TEMPLATE"
    ''' <summary>
    ''' Refers to the caller's dictionary object itself, and every bare-name and ${} lookup in the
    ''' class reads from it.
    ''' </summary>
    Dim mVars As Dictionary(Of String, String)
    ''' <summary>
    ''' Working buffer shared by doRender and processElement: it holds the template body during
    ''' rendering and, after the constructor, the finished text.
    ''' </summary>
    Dim mOutput As String = ""
    ''' <summary>
    ''' Column count that caption alignment pads to; the header's width attribute overrides it.
    ''' </summary>
    Dim mWidth As Integer = 24
    ''' <summary>
    ''' Rendering mode from the header: "txt" rewrites elements in place and keeps the text around
    ''' them, "raw" keeps only element results; any other value leaves elements untouched.
    ''' </summary>
    Dim mFormat As String = "txt"
    ''' <summary>
    ''' Matches either a paired element &lt;name ...&gt;content&lt;/name&gt;, where \2 ties the
    ''' closing tag to the opening name, or a self-closing &lt;name .../&gt;; groups 1-5 and 6-8
    ''' belong to the two forms. Neither attributes nor content may contain &lt; or &gt;, so an
    ''' element with child tags cannot match until its children have been replaced, which is why txt
    ''' mode repeats passes.
    ''' </summary>
    Dim mRegElement As String = "(<(\w+)([\s\w\.\:\""\=\$\{\}\+\-\*\/\&\(\)\,]*)>)([\s\w\.\:\""\=\$\{\}\+\-\*\/\&\(\)\,]*)(<\/\2>){1}|(<(\w+)([\s\w\.\:\""\=\$\{\}\+\-\*\/\&\(\)\,]+)\/>)"
    ''' <summary>
    ''' A single name="value" pair, using the element character set without the colon.
    ''' </summary>
    Dim mRegAttributes As String = "\w+\=\""[\s\w\.\=\$\{\}\+\-\*\/\&\(\)\,]*\"""
    ''' <summary>
    ''' A ${name} token; group 1 is the name, which may contain dots.
    ''' </summary>
    Dim mRegVars As String = "\$\{([\w\.]+)\}"
    ''' <summary>
    ''' An operand: a run of word characters and dots, so both variable names and decimals such as
    ''' 1.5 match whole.
    ''' </summary>
    Dim mRegArguments As String = "[\w\.]+"
    ''' <summary>
    ''' Either name(expression), with the name in group 1 and the expression in group 2, or a bare
    ''' expression in group 3. Spaces are outside both sets, so in "fuel + 2" only "fuel" is
    ''' matched.
    ''' </summary>
    Dim mRegOutFunctions As String = "(\w+)\(([\w\.\+\-\*\/]+)\)|([\w\.\+\-\*\/]+)"
    ''' <summary>
    ''' A run of operator characters, so "*-" is read as one operator and falls into the invalid
    ''' case in doArithmetics.
    ''' </summary>
    Dim mRegOpperators As String = "[\+\-\*\/]+"

    ''' <summary>
    ''' All rendering happens here, with mVars set before processTemplate runs; output afterwards
    ''' only returns the stored text.
    ''' </summary>
    Public Sub New(ByVal templateName As String, ByRef tplVars As Dictionary(Of String, String))
        mySYS.log.addlog("Loading template " & templateName, clsLog.Level.INFO, ModuleName)

        mVars = tplVars
        mOutput = processTemplate(templateName)
    End Sub

    ''' <summary>
    ''' A missing file is not reported to the caller as an error: the message itself becomes the
    ''' rendered text. Any exception while reading or rendering is logged as fatal and yields an
    ''' empty string.
    ''' </summary>
    Private Function processTemplate(templateName As String) As String
        Try
            Dim templateFile As String
            Dim templatePath As String = Application.StartupPath & "/templates/" & templateName

            If Not IO.File.Exists(templatePath) Then
                Dim msg As String = String.Format("Template {0} not found", templateName)
                mySYS.log.addlog(msg, clsLog.Level.ERROR, ModuleName)
                Return msg
            End If

            templateFile = IO.File.ReadAllText(templatePath)

            mySYS.log.addlog("Sending to template processor.", clsLog.Level.DEBUG, ModuleName)

            Return doRender(templateFile)
        Catch ex As Exception
            mySYS.log.addlog("TEMPLATE CRITICAL ERROR: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The header must be a complete element alone on the first line, e.g. &lt;template
    ''' format="raw" width="32"/&gt;; an unclosed &lt;template&gt; fails XElement.Parse and the
    ''' result is "TEMPLATE ERROR". If the first line is some other element, mOutput stays empty and
    ''' so does the result. processElement works through mOutput and its return value is not used;
    ''' ${} tokens still in the text after that are resolved last.
    ''' </summary>
    Private Function doRender(templateString As String) As String
        Dim element As String = Nothing

        'check for basic information
        Try
            mySYS.log.addlog("Processing template...", clsLog.Level.DEBUG, ModuleName)
            'remove sub-elements
            element = templateString.Split(vbLf)(0).Trim
            ' Trim also drops a trailing carriage return, so files with CR LF line ends parse.
            Dim tplElement As XElement = XElement.Parse(element)

            'Ddtermine Format
            If tplElement.Name.LocalName.ToLower = "template" Then
                If Not IsNothing(tplElement.Attribute("format")) Then
                    ' Without the attribute the default "txt" stays.
                    mFormat = tplElement.Attribute("format")
                End If
                mySYS.log.addlog(String.Format("Setting template type to {0}", mFormat), clsLog.Level.DEBUG, ModuleName)

                ' Strips the header: . does not cross line breaks, so each match runs from
                ' "<template" to the last > on its line plus the whitespace after it; the pattern
                ' is case-sensitive and applies to every line, not only the first.
                mOutput = Regex.Replace(templateString, "<template.*>{1}\s*", "")

                'template width
                If Not IsNothing(tplElement.Attribute("width")) Then
                    ' A non-numeric width throws here and the whole render becomes "TEMPLATE
                    ' ERROR".
                    mWidth = tplElement.Attribute("width")
                End If
                mySYS.log.addlog(String.Format("Setting template width to {0}", mWidth), clsLog.Level.DEBUG, ModuleName)
            End If

            'process elements
            processElement(mOutput)

            'replace variables
            Return doProcessVars(mOutput)

        Catch ex As Exception
            mySYS.log.addlog("Error processing template element(" & element & "): " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
            Return "TEMPLATE ERROR"
        End Try
    End Function

    ''' <summary>
    ''' In txt mode each matched element text in mOutput is replaced by processOutput's result, and
    ''' the method calls itself until no element matches, so nesting resolves from the inside out.
    ''' Example: &lt;if variable="gear" equals="down"&gt;Gear &lt;output
    ''' value="gear"/&gt;&lt;/if&gt; first has only the output replaced, which leaves the if's
    ''' content tag-free; the second pass then resolves the if. Raw mode makes one pass over
    ''' templateString and keeps only element results.
    ''' </summary>
    Private Function processElement(Optional templateString As String = "") As String
        Dim lastElement As String = Nothing

        Dim resultString As String
        Try
            mySYS.log.addlog("Processing template elements...", clsLog.Level.DEBUG, ModuleName)

            'reset output
            If mFormat = "raw" Then
                ' templateString still holds the body, because doRender evaluated the argument
                ' before this reset.
                mOutput = ""
            End If

            'process template elements
            Dim results As MatchCollection = Regex.Matches(If(mFormat = "raw", templateString, mOutput), mRegElement, RegexOptions.IgnoreCase)

            For Each elementMatch As Match In results
                lastElement = elementMatch.Value
                Dim element As XElement = XElement.Parse(lastElement)
                mySYS.log.addlog(String.Format("New element <{0}> found, processing >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>", element.Name.LocalName), clsLog.Level.DEBUG, ModuleName)
                'handle format accordingly
                Select Case mFormat.ToLower
                    Case "raw"
                        ' Text between elements is dropped; only what the elements produce is
                        ' appended, in match order.
                        mOutput = mOutput & processOutput(element)
                    Case "txt"
                        ' String.Replace changes every copy of the same element text at once, so
                        ' later identical matches find nothing left to replace, though
                        ' processOutput still runs for each of them, which matters for variable
                        ' elements.
                        mOutput = mOutput.Replace(elementMatch.ToString, processOutput(element))
                End Select
            Next

            'process other elements:
            If Regex.Matches(mOutput, mRegElement, RegexOptions.IgnoreCase).Count > 0 And mFormat = "txt" Then
                mySYS.log.addlog("Recursive Call", clsLog.Level.DEBUG, ModuleName)
                ' The argument stays empty because txt mode matches against mOutput, not
                ' templateString.
                mOutput = processElement()
            End If

            'remove multiple cr-lf characters for raw format
            If mFormat.ToLower = "raw" Then
                ' With every line break removed, raw output comes out as a single line.
                mOutput = Regex.Replace(mOutput, "[\n\r]+", "")
            End If

            resultString = mOutput

            Return resultString
        Catch ex As Exception
            mySYS.log.addlog("Error processing template: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
            mySYS.log.addlog("Last Element: " & lastElement, clsLog.Level.FATAL, ModuleName)
            ' doRender ignores this value at the top level and keeps mOutput as far as it got;
            ' from a recursive call, the text is assigned to mOutput.
            Return "TEMPLATE ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Deletes every span matching &lt;.*&gt;, from a &lt; to the last &gt; on the same line,
    ''' reusing each matched text as the pattern for Regex.Replace. On an error the step is logged
    ''' and execution resumes at the following statement.
    ''' </summary>
    Private Function doRemove(templateString As String) As String
        Dim resultString As String = templateString

        On Error GoTo ErrHandler
        mySYS.log.addlog("Processing invalid elements", clsLog.Level.DEBUG, ModuleName)
        Dim regInvalidElements As String = "<.*>{1}"
        For Each invalidMatch As Match In Regex.Matches(templateString, regInvalidElements)
            mySYS.log.addlog(String.Format("Invalid element found: {0} Deleting...", invalidMatch.ToString), clsLog.Level.DEBUG, ModuleName)
            resultString = Regex.Replace(resultString, invalidMatch.ToString, "")
        Next

        Return resultString

ErrHandler:
        mySYS.log.addlog("Error processing invalid elements: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
        Resume Next
    End Function

    ''' <summary>
    ''' Attributes are handled in document order, and each step works on the running resultString,
    ''' so order matters: in a caption, attr must follow text, and in an output, format and padding
    ''' must follow value. On an error the step is logged and execution continues at the next
    ''' statement, with resultString as it was.
    ''' </summary>
    Private Function processOutput(element As XElement) As String
        Dim resultString As String = ""
        Dim blnTrim As Boolean

        On Error GoTo ErrHandler
        mySYS.log.addlog("Processing element: " & element.ToString, clsLog.Level.DEBUG, ModuleName)
        ' The combined text of the element, which by now already includes the rendered results of
        ' any inner elements.
        Dim value As String = element.Value
        Dim name As String = element.Name.LocalName

        Select Case name.ToLower
            Case "caption"
                For Each attribute As XAttribute In element.Attributes
                    Select Case attribute.Name

                        'output attributes
                        Case "text"
                            resultString = attribute.Value
                            mySYS.log.addlog(String.Format("Text In: {0}", resultString), clsLog.Level.DEBUG, ModuleName)
                        Case "attr"
                            ' attr looks like "R,-": a side letter, then one fill character
                            ' (space, - or .). The regex is case-sensitive; when it does not
                            ' match, the empty groups compare equal to Nothing and the defaults,
                            ' centred with spaces, apply.
                            Dim varAlign As Match = Regex.Match(attribute.Value, "(L|C|R),(\s|\-|\.)")
                            Dim alignment As String = varAlign.Groups(1).ToString
                            Dim placeholder As String = varAlign.Groups(2).ToString
                            Dim inputstring As String = resultString
                            alignment = If(alignment = Nothing, "C", alignment)
                            placeholder = If(placeholder = Nothing, " ", placeholder)

                            Select Case alignment
                                Case "R"
                                    ' With width 24, "ABC" and "R,-" give 21 dashes then ABC. Text
                                    ' longer than the width makes the count negative, StrDup
                                    ' throws, and the text is kept unpadded.
                                    resultString = StrDup(mWidth - inputstring.Length, placeholder) & inputstring
                                Case "L"
                                    resultString = inputstring & StrDup(mWidth - inputstring.Length, placeholder)
                                Case "C"
                                    ' Int floors the half, so an odd gap loses one column: 24 - 3
                                    ' = 21, spacing 10, result 23 characters.
                                    Dim spacing As Integer = Int((mWidth - inputstring.Length) / 2)
                                    resultString = StrDup(spacing, placeholder) & inputstring & StrDup(spacing, placeholder)
                            End Select
                            mySYS.log.addlog(String.Format("Attr: {0} Text In: {1} Text Out. {2}", attribute.Value, inputstring, resultString), clsLog.Level.DEBUG, ModuleName)
                    End Select
                Next
            Case "output"
                For Each attribute As XAttribute In element.Attributes
                    Select Case attribute.Name

                        'output attributes
                        Case "value"
                            mySYS.log.addlog("processing value...", clsLog.Level.DEBUG, ModuleName)

                            resultString = doProcessOutValue(attribute.Value)


                            mySYS.log.addlog(String.Format("Value In: {0} Value Out: {1}", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)

                        Case "format"
                            mySYS.log.addlog(String.Format("Format: {0}", attribute.Value), clsLog.Level.DEBUG, ModuleName)
                            Dim formatstring As String = attribute.Value
                            ' The implicit conversion uses the current culture. If resultString is
                            ' not a number the conversion fails, and execution resumes on the next
                            ' line with tempdouble still 0, so zero is what gets formatted.
                            Dim tempdouble As Double = resultString
                            ' formatstring is a .NET numeric format; 1234.56 with "0" gives 1235.
                            resultString = tempdouble.ToString(formatstring)
                            mySYS.log.addlog(String.Format("Format: {0}({1}) = {2}", formatstring, tempdouble, resultString), clsLog.Level.DEBUG, ModuleName)
                        Case "prefix"
                            ' Prefix and suffix go through doProcessVars, so they take ${name}
                            ' tokens, whereas value takes bare names.
                            resultString = doProcessVars(attribute.Value) & resultString
                            mySYS.log.addlog(String.Format("Prefix In: {0} Value Out: {1}", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)
                        Case "suffix"
                            resultString = resultString & doProcessVars(attribute.Value)
                            mySYS.log.addlog(String.Format("Suffix In: {0} Value Out: {1}", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)
                        Case "padleft"
                            ' PadLeft and PadRight take a total width; text already that long is
                            ' unchanged.
                            resultString = resultString.PadLeft(attribute.Value)
                            mySYS.log.addlog(String.Format("Pad left value: {0} Out: ""{1}""", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)

                        Case "padright"
                            resultString = resultString.PadRight(attribute.Value)
                            mySYS.log.addlog(String.Format("Pad right value: {0} Out: ""{1}""", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)
                        Case "left"
                            Dim textLength As Integer = resultString.Length
                            ' left and right only cut text longer than the limit; shorter text
                            ' passes through.
                            If textLength > attribute.Value Then
                                resultString = Left(resultString, attribute.Value)
                            End If
                            mySYS.log.addlog(String.Format("Left value: {0} Out: ""{1}""", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)
                        Case "right"
                            Dim length As Integer = resultString.Length
                            If length > attribute.Value Then
                                resultString = Right(resultString, attribute.Value)
                            End If
                            mySYS.log.addlog(String.Format("Right value: {0} Out: ""{1}""", attribute.Value, resultString), clsLog.Level.DEBUG, ModuleName)
                    End Select
                Next

                'Variables
            Case "variable"
                If Not IsNothing(element.Attribute("name")) And Not IsNothing(element.Attribute("value")) Then
                    ' The new entry goes to the global pfpxVars table while this class reads
                    ' through mVars, so later ${} lookups see it only when the caller passed that
                    ' same dictionary. An existing name is kept, not overwritten, and the element
                    ' itself renders as empty text.
                    If mySYS.PFPX.pfpxVars.ContainsKey(element.Attribute("name")) = True Then
                        mySYS.log.addlog(String.Format("Variable {0} already exists", element.Attribute("name").Value), clsLog.Level.WARN, ModuleName)
                    Else
                        mySYS.PFPX.pfpxVars.Add(element.Attribute("name").Value, element.Attribute("value").Value)
                        mySYS.log.addlog(String.Format("Creating Variable {0} = {1}", element.Attribute("name").Value, element.Attribute("value").Value), clsLog.Level.DEBUG, ModuleName)
                    End If

                End If

                'Control Structures
            Case "if"
                If Not IsNothing(element.Attribute("variable")) Then
                    ' variable is a bare name; an unknown name reads as empty, so equals="" holds
                    ' for it.
                    Dim varValue As String = doProcessVar(element.Attribute("variable").Value)
                    'if has equals or notEquals attribute select path
                    If Not IsNothing(element.Attribute("equals")) Then
                        ' When both equals and notEquals are present, either one being met keeps
                        ' the content; with neither, or when no condition holds, the element
                        ' renders empty.
                        If varValue = element.Attribute("equals") Then
                            resultString = value
                        End If
                    End If
                    If Not IsNothing(element.Attribute("notEquals")) Then
                        If varValue <> element.Attribute("notEquals") Then
                            resultString = value
                        End If
                    End If
                End If

                'special element: trim
            Case "trim"
                ' Content made only of whitespace becomes Nothing, which acts as empty text where
                ' it is inserted; any other content is returned unchanged, whitespace included.
                blnTrim = Regex.Replace(value, "\s", "").Length = 0
                If blnTrim Then
                    resultString = Nothing
                    mySYS.log.addlog(String.Format("Trimming..."), clsLog.Level.DEBUG, ModuleName)
                Else
                    resultString = value
                End If
            Case Else
                'ignore unknown elements
                mySYS.log.addlog(String.Format("Unknown element: {0}", element.ToString()), clsLog.Level.WARN, ModuleName)
                ' Unknown elements are removed from the output.
                Return ""
        End Select

        Return resultString

ErrHandler:
        mySYS.log.addlog("Error processing element: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
        Resume Next
    End Function

    ''' <summary>
    ''' Evaluates an output value: name(expression) for round, lb or concat, or else a bare
    ''' expression or name. Only the first match in varValue is used, and when nothing matches, the
    ''' input is returned unchanged.
    ''' </summary>
    Private Function doProcessOutValue(varValue As String) As String
        On Error GoTo ErrHandler
        'process functions
        Dim varString As String = varValue
        Dim funcMatch As Match = Regex.Match(varValue, mRegOutFunctions)
        If funcMatch.Success Then

            'function found and may be preceeded by arguments
            If funcMatch.Groups(1).Success Then

                'math function(s)
                mySYS.log.addlog("Function: " & funcMatch.Groups(1).Value, clsLog.Level.DEBUG, ModuleName)
                Dim varName As String = funcMatch.Groups(1).Value
                ' Only the first operator run is used to pick the operation.
                Dim opperator As Match = Regex.Match(funcMatch.Groups(2).Value, mRegOpperators)
                Dim matches As MatchCollection = Regex.Matches(funcMatch.Groups(2).Value, mRegArguments)

                Select Case varName
                    Case "round"
                        'round function
                        varString = doArithmetics(funcMatch.Groups(2).Value, opperator.Success)
                        ' Math.Round with no mode rounds halves to even, so 2.5 gives 2 and 3.5
                        ' gives 4; the Double becomes text again through implicit conversion.
                        varString = Math.Round(Convert.ToDouble(varString.Replace(".", decimalSeparator)), 0)
                    Case "lb"
                        'kilograms to pounds function
                        varString = doArithmetics(funcMatch.Groups(2).Value, opperator.Success)
                        ' The argument is evaluated as in round, then passed to
                        ' Acars.UnitConverter.KgToLb.
                        varString = Acars.UnitConverter.KgToLb(Convert.ToDouble(varString.Replace(".", decimalSeparator)))
                    Case "concat"
                        'concat function
                        'only additions for now
                        If opperator.Value = "+" Then
                            Dim strOut As String = ""

                            For Each arg As Match In matches

                                ' Each operand goes through doProcessVar, so only names present in
                                ' mVars contribute and a literal adds nothing. Example:
                                ' concat(a+b) with a = "FL" and b = "350" gives "FL350".
                                strOut = strOut & doProcessVar(arg.Value)

                            Next
                            varString = strOut
                        Else
                            ' Any operator other than a single +, including none at all, rejects
                            ' the whole call.
                            mySYS.log.addlog("Invalid concatenation: " & varValue, clsLog.Level.ERROR, ModuleName)
                            varString = ""
                        End If
                    Case Else
                        mySYS.log.addlog("INVALID FUNCTION: " & varName, clsLog.Level.ERROR, ModuleName)
                        varString = ""
                End Select
            Else
                'math expressions not enveloped in a function
                'I need to get the operator and the arguments
                Dim opperator As Match = Regex.Match(funcMatch.Groups(3).Value, mRegOpperators)
                Dim matches As MatchCollection = Regex.Matches(funcMatch.Groups(3).Value, mRegArguments)

                ' A value with no operator becomes a name lookup, so value="5" yields an empty
                ' string unless 5 is a key in mVars.
                varString = doArithmetics(funcMatch.Groups(3).Value, opperator.Success)
            End If

        Else
            'this should never happen

            mySYS.log.addlog("Invalid output value: " & varValue, clsLog.Level.ERROR, ModuleName)

        End If

        Return varString

ErrHandler:
        mySYS.log.addlog("Error processing function: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
        Resume Next
    End Function

    ''' <summary>
    ''' Each operand that is not numeric is treated as a variable name and substituted into
    ''' varstring; the text is then split at the operator and only parts 0 and 1 are used, so
    ''' "a+b+c" adds a and b. Example: fuel = 1000 turns "fuel*1.5" into "1000*1.5", giving "1500".
    ''' When blnExecute is false, varstring is looked up as a single name.
    ''' </summary>
    Private Function doArithmetics(varstring As String, blnExecute As Boolean) As String
        Try
            Dim resultString As String = ""

            If blnExecute Then
                Dim opMatch As Match = Regex.Match(varstring, mRegOpperators)
                Dim args As MatchCollection = Regex.Matches(varstring, mRegArguments)
                For Each arg As Match In args
                    ' The operand text serves as a regex pattern, and every place it occurs in
                    ' varstring is replaced.
                    If Not IsNumeric(arg.Value) Then varstring = Regex.Replace(varstring, arg.Value, doProcessVar(arg.Value))
                Next

                If opMatch.Success Then
                    Dim varArguments As String() = varstring.Split(opMatch.Value)
                    'math stuff
                    Dim result As Double

                    Select Case opMatch.Value

                        Case "+"
                            result = Convert.ToDouble(varArguments(0).Replace(".", decimalSeparator)) + Convert.ToDouble(varArguments(1).Replace(".", decimalSeparator))
                            resultString = result.ToString
                        Case "-"
                            result = Convert.ToDouble(varArguments(0).Replace(".", decimalSeparator)) - Convert.ToDouble(varArguments(1).Replace(".", decimalSeparator))
                            resultString = result.ToString
                        Case "/"
                            result = Convert.ToDouble(varArguments(0).Replace(".", decimalSeparator)) / Convert.ToDouble(varArguments(1).Replace(".", decimalSeparator))
                            resultString = result.ToString
                        Case "*"
                            result = Convert.ToDouble(varArguments(0).Replace(".", decimalSeparator)) * Convert.ToDouble(varArguments(1).Replace(".", decimalSeparator))
                            resultString = result.ToString
                        ' Mixed runs such as "*-" land here and leave the result empty.
                        Case Else
                            mySYS.log.addlog("Invalid arithmetic opperand: " & varstring, clsLog.Level.ERROR, ModuleName)
                    End Select
                    mySYS.log.addlog(String.Format("Operation: {0} {1} {2} = {3}", varArguments(0), opMatch, varArguments(1), resultString), clsLog.Level.DEBUG, ModuleName)
                End If
            Else
                'no artithmetics, just an argument
                resultString = doProcessVar(varstring)
            End If

            Return resultString
        Catch ex As Exception
            mySYS.log.addlog("doArithmetics: " & ex.ToString, clsLog.Level.FATAL, ModuleName)
            ' Any exception, such as a missing second operand in "fuel+", yields 0, which becomes
            ' "0" as the String result.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the mVars value of a bare name, or an empty string with a warning when the name is
    ''' absent. The name is used as the regex pattern over itself and matches the whole name, so the
    ''' replacement is the full value. No return type is declared, so the result is typed Object.
    ''' </summary>
    Private Function doProcessVar(varname As String)
        On Error GoTo ErrHandler
        Dim resultString As String = varname
        If mVars.ContainsKey(varname) Then
            mySYS.log.addlog(String.Format("Variable {0} = {1}", varname, mVars.Item(varname)), clsLog.Level.DEBUG, ModuleName)
            resultString = Regex.Replace(resultString, varname, mVars.Item(varname))

        Else
            mySYS.log.addlog(String.Format("Variable {0} not found", varname), clsLog.Level.WARN, ModuleName)
            resultString = Regex.Replace(resultString, varname, "")

        End If

        Return resultString

ErrHandler:
        mySYS.log.addlog("Error parsing var: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
        Resume Next
    End Function

    ''' <summary>
    ''' Replaces each ${name} token with its mVars value, or removes it when the name is absent.
    ''' Example: "FL${alt}" with alt = "350" gives "FL350". A name used twice is fully replaced on
    ''' its first visit, so the second match changes nothing; text without tokens is returned as
    ''' given.
    ''' </summary>
    Private Function doProcessVars(varString As String) As String
        On Error GoTo ErrHandler
        Dim resultString As String = varString

        'search and replace vars
        Dim varMatches As MatchCollection = Regex.Matches(varString, mRegVars)

        If varMatches.Count = 0 Then
            mySYS.log.addlog("No variables found.", clsLog.Level.DEBUG, ModuleName)
            Return resultString
        Else
            mySYS.log.addlog("Multiple variables found.", clsLog.Level.DEBUG, ModuleName)
        End If

        Dim varname As String = ""
        For Each var As Match In varMatches
            varname = var.Groups(1).ToString

            If mVars.ContainsKey(varname) Then
                mySYS.log.addlog(String.Format("Variable {0} = {1}", varname, mVars.Item(varname)), clsLog.Level.DEBUG, ModuleName)
                resultString = Regex.Replace(resultString, "\$\{" & varname & "\}", mVars.Item(varname))

            Else
                mySYS.log.addlog(String.Format("Variable {0} not found", varname), clsLog.Level.WARN, ModuleName)
                resultString = Regex.Replace(resultString, "\$\{" & varname & "\}", "")

            End If
        Next
        mySYS.log.addlog(String.Format("In: {0} Out: {1}", varString, resultString), clsLog.Level.DEBUG, ModuleName)

        Return resultString

ErrHandler:
        mySYS.log.addlog("Error processing vars: " & vbNewLine & Err.GetException.ToString(), clsLog.Level.FATAL, ModuleName)
        Resume Next
    End Function


    ''' <summary>
    ''' Holds the rendered text, the not-found message, "TEMPLATE ERROR" or an empty string,
    ''' depending on how rendering went; reading it does not render again.
    ''' </summary>
    Public ReadOnly Property output As String
        Get
            Return mOutput
        End Get
    End Property
End Class
End Namespace
