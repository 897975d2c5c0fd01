Option Compare Text
Imports System.Web

Namespace ProSimUtils

''' <summary>
''' provides functions for dealing with XML data. in most cases you want to use FSUIPC -> a HTTP/GET Request -> XML response sheme
''' </summary>
''' <remarks>basic XML response will look like:
''' <node1><node2 key="value"/></node1>
''' </remarks>
Public Class XmlResponder
    Public Shared _module As String = "XML"


    ''' <summary>
    ''' XML result
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure xmlResult
        Dim innerXML As XElement
        Dim success As Boolean
        Dim errID As Integer
    End Structure

    ''' <summary>
    ''' sets the inner XML to the tag <query module="alias" parameter=""></query>
    ''' </summary>
    ''' <param name="request">the http request</param>
    ''' <returns>returns the XElement of the query tag</returns>
    ''' <remarks></remarks>
    Private Shared Function querytag(ByVal request As String) As XElement
        Try
            Dim u As New Uri(request)

            'get <query>
            Dim q = New XElement("query")

            'set <query module=?>
            q.Add(New XAttribute("module", u.AbsolutePath.Substring(1)))

            'set attributes
            For Each key In HttpUtility.ParseQueryString(u.Query).AllKeys
                If IsNothing(key) Then Continue For
                q.Add(New XAttribute(key, HttpUtility.ParseQueryString(u.Query).Get(key)))
            Next

            Return q
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, _module)
            Return New XElement("url", New XAttribute("address", request))
        End Try

    End Function

    ''' <summary>
    ''' converts a datarow array into an xml string
    ''' </summary>
    ''' <param name="rows">DataRow[]</param>
    ''' <returns>rows as xml string</returns>
    ''' <remarks></remarks>
    Public Shared Function datarow2XML(ByVal rows As DataRow(), Optional ByVal type As String = "full") As String
        Try
            Dim xml As XElement
            Dim ret As String = ""

            'check if semple or full xml is required
            Select Case type.ToUpper()
                Case "SIMPLE"

                    xml = New XElement("rows")
                    Dim cellCount As Integer = 0

                    For Each row As DataRow In rows
                        cellCount = 0

                        Dim xr As XElement = New XElement("row")

                        For Each col As DataColumn In row.Table.Columns
                            xr.Add(New XAttribute(col.ColumnName, row.Item(cellCount)))

                            cellCount = cellCount + 1
                        Next

                        xml.Add(xr)
                    Next
                Case Else
                    xml = New XElement("root")
                    Dim cellCount As Integer = 0

                    For Each row As DataRow In rows
                        cellCount = 0

                        Dim xrow = New XElement("row")

                        For Each col As DataColumn In row.Table.Columns
                            xrow.Add(New XElement(col.ColumnName, row.Item(cellCount)))

                            cellCount = cellCount + 1
                        Next

                        xml.Add(xrow)
                    Next
            End Select

            ret = New XDocument(xml).ToString

            Return ret
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString(), clsLog.Level.FATAL, _module)
            Return "<error>"
        End Try
    End Function

    ''' <summary>
    ''' returns a XMLResult object from a given datarow
    ''' </summary>
    ''' <param name="rows">DataRow[]</param>
    ''' <returns>xmlResult object</returns>
    ''' <remarks></remarks>
    Public Shared Function fromDatarow(ByVal rows As DataRow(), Optional ByVal type As String = "full") As xmlResult
        Dim result As New xmlResult
        Try
            Dim xml As XElement
            Dim ret As String = ""

            'check if semple or full xml is required
            Select Case type.ToUpper()
                Case "SIMPLE"

                    xml = New XElement("rows")
                    Dim cellCount As Integer = 0

                    For Each row As DataRow In rows
                        cellCount = 0

                        Dim xr As XElement = New XElement("row")

                        For Each col As DataColumn In row.Table.Columns
                            xr.Add(New XAttribute(col.ColumnName, row.Item(cellCount)))

                            cellCount = cellCount + 1
                        Next

                        xml.Add(xr)
                    Next
                Case Else
                    xml = New XElement("rows")
                    Dim cellCount As Integer = 0

                    For Each row As DataRow In rows
                        cellCount = 0

                        Dim xmlRow = New XElement("row")
                        For Each col As DataColumn In row.Table.Columns
                            xmlRow.Add(New XElement(col.ColumnName, row.Item(cellCount)))

                            cellCount = cellCount + 1
                        Next
                        xml.Add(xmlRow)
                    Next
            End Select

            result.innerXML = xml
            result.success = True

            Return result
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString(), clsLog.Level.FATAL, _module)
            result.innerXML = XElement.Parse(fromException(ex, "", False))
            result.success = False
            Return result
        End Try
    End Function

    ''' <summary>
    ''' converts an array into an xml string
    ''' </summary>
    ''' <param name="values">array to parse into xml document</param>
    ''' <returns>xml string</returns>
    ''' <remarks></remarks>
    Public Shared Function array2XML(ByVal values As Array) As String
        Try
            Dim ret As String = ""

            Dim xml As New XElement("root")

            For Each item As String In values
                xml.Add(New XElement("value", item))
            Next

            ret = New XDocument(xml).ToString

            Return ret
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString(), clsLog.Level.FATAL, _module)
            Return "<error>"
        End Try
    End Function


    ''' <summary>
    ''' converts an array into an XMLResult object
    ''' </summary>
    ''' <param name="values">array to parse into xml document</param>
    ''' <returns>instance of xmlResult object containing the XML as content</returns>
    ''' <remarks></remarks>
    Public Shared Function fromArray(ByVal values As Array) As xmlResult
        Dim result As New xmlResult
        Try


            result.innerXML = New XElement("values")

            For Each item As String In values
                result.innerXML.Add(New XElement("value", item))
            Next

            result.success = True

            Return result
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString(), clsLog.Level.FATAL, _module)
            result.innerXML = XElement.Parse(fromException(ex, "", False))
            result.success = False
            Return result
        End Try
    End Function

    ''' <summary>
    ''' converts an XMLResult into an XML Response sheme
    ''' </summary>
    ''' <param name="response">XMLResult</param>
    ''' <param name="HTTPrequest">original http request called</param>
    ''' <returns>XML Response sheme</returns>
    ''' <remarks></remarks>
    Public Shared Function fromXML(ByVal response As xmlResult, ByVal HTTPrequest As String) As String
        Try
            Dim xml As XElement
            Dim xmlResponse As XElement

            xml = New XElement("root", New XAttribute("version", mySYS.config.version.dateVersion))
            xml.Add(New XElement("request", querytag(HTTPrequest)))
            xml.Add(New XElement("success", response.success))

            xmlResponse = New XElement("result")

            xmlResponse = New XElement("result", response.innerXML)
            xml.Add(xmlResponse)

            Return xml.ToString
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString(), clsLog.Level.FATAL, _module)
            Return fromException(ex, HTTPrequest)
        End Try
    End Function


    ''' <summary>
    ''' wrapps a success message into the XML Response sheme
    ''' </summary>
    ''' <param name="HTTPrequest">original http request called</param>
    ''' <param name="resultString">message which should be returned to client</param>
    ''' <returns>XML Response sheme</returns>
    ''' <remarks></remarks>
    Public Shared Function success(ByVal HTTPrequest As String, ByVal resultString As String) As String
        Dim xml As XElement
        Dim xmlResponse As XElement

        xml = New XElement("root", New XAttribute("version", mySYS.config.version.dateVersion))
        xml.Add(New XElement("request", querytag(HTTPrequest)))
        xml.Add(New XElement("success", True))

        xmlResponse = New XElement("result", resultString)
        xml.Add(xmlResponse)

        Return xml.ToString
    End Function

    ''' <summary>
    ''' wrapps an error message into the XML Response sheme
    ''' </summary>
    ''' <param name="errID">id of error message</param>
    ''' <param name="HTTPrequest">original http request called</param>
    ''' <param name="errMsg">optional server based error message</param>
    ''' <param name="errDesc">optional server based error description</param>
    ''' <returns>XML Response sheme</returns>
    ''' <remarks></remarks>
    Public Shared Function fromError(ByVal errID As Integer, ByVal HTTPrequest As String, Optional ByVal errMsg As String = "", Optional ByVal errDesc As String = "") As String
        Dim xml As XElement
        Dim xmlResponse As XElement
        Dim xmlError As XElement

        xml = New XElement("root", New XAttribute("version", mySYS.config.version.dateVersion))

        'add the request <request module="" key=""></request>
        xml.Add(New XElement("request", querytag(HTTPrequest)))

        'declare success
        xml.Add(New XElement("success", False))

        'add result with Error
        xmlResponse = New XElement("result")

        xmlError = New XElement("error")
        If errID = 9999 Then
            xmlError.Add(New XElement("id", 9999))
            xmlError.Add(New XElement("message", errMsg))
            xmlError.Add(New XElement("description", errDesc))
        Else
            If mySYS.status.applicationMessages IsNot Nothing AndAlso mySYS.status.applicationMessages.ContainsKey(errID) Then
                xmlError.Add(New XElement("id", mySYS.status.applicationMessages(errID).id))
                xmlError.Add(New XElement("message", mySYS.status.applicationMessages(errID).message & If(errMsg <> "", vbCrLf & errMsg, "")))
                xmlError.Add(New XElement("description", mySYS.status.applicationMessages(errID).description & If(errDesc <> "", vbCrLf & errDesc, "")))
                If mySYS.status.applicationMessages(errID).clear <> "" Then xmlError.Add(New XElement("clear", mySYS.status.applicationMessages(errID).clear))
            Else
                xmlError.Add(New XElement("id", errID))
                xmlError.Add(New XElement("message", "Unknown error ID"))
                xmlError.Add(New XElement("description", String.Format("The error ID reported by {0} is unknown or not defined", Application.ProductName)))
                xmlError.Add(New XElement("clear", String.Format("Copy this message and send to the developer.")))
            End If
        End If
        xmlResponse.Add(xmlError)
        xml.Add(xmlResponse)

        Return xml.ToString
    End Function

    ''' <summary>
    ''' wrapps an Exception into the XML Response sheme
    ''' </summary>
    ''' <param name="ex">Exception object</param>
    ''' <param name="HTTPrequest">original http request called</param>
    ''' <param name="full">optional parameter to choose whether the root response object should be returned or only the error part</param>
    ''' <returns>XML Response sheme if full, else only error object</returns>
    ''' <remarks></remarks>
    Public Shared Function fromException(ByRef ex As Exception, ByVal HTTPrequest As String, Optional ByVal full As Boolean = True) As String
        Dim xml As XElement
        Dim xmlResponse As XElement
        Dim xmlError As XElement

        xml = New XElement("root", New XAttribute("version", mySYS.config.version.dateVersion))

        xml.Add(New XElement("request", querytag(HTTPrequest)))
        xml.Add(New XElement("success", False))


        xmlResponse = New XElement("result")

        xmlError = New XElement("error")
        xmlError.Add(New XElement("id", "999999"))
        xmlError.Add(New XElement("message", "unknown error"))
        xmlError.Add(New XElement("description", ex.ToString))

        xmlResponse.Add(xmlError)
        xml.Add(xmlResponse)

        If full Then
            Return xml.ToString
        Else
            Return xmlError.ToString
        End If

    End Function

#Region "X(ml)Elements"

    Public Shared Sub writeDataElement(ByRef root As XElement, ByVal element As String, ByVal data As String)
        Try
            If IsNothing(root.Element(element)) Then
                root.Add(New XElement(element, data))
                Exit Sub
            End If

            If IsNothing(data) Then data = ""
            root.Element(element).Value = data

        Catch ex As Exception
            mySYS.log.addlog(String.Format("Unable to write <{0}> to element <{1}>", data, element) & vbCrLf & ex.ToString, clsLog.Level.FATAL, _module)
        End Try
    End Sub

#End Region
End Class

End Namespace
