Option Compare Text
Imports System.Xml.Linq
Imports System.Web
Imports System.text

Namespace ProSimUtils
Public Class clsHTMLHelper
    Dim body As String = ""
    Dim doc As String = ""
    Public header As New clsHeader

    Public Class clsHeader
        Dim titleTag As String = ""
        Dim head As String = ""

        Public Sub setTitle(title As String)
            titleTag = "<title>" + title + "</title>"
        End Sub

        Public Function getHeader() As String
            head = "<head>" + vbNewLine
            head += titleTag + vbNewLine
            head += "</head>" + vbNewLine

            Return head
        End Function
    End Class

    Public Shared Function linkJS(jsFilePath As String) As String
        Return String.Format("<script type=""text/javascript"" src=""{0}""></script>", jsFilePath)
    End Function

    Public Shared Function linkCSS(cssFilePath As String) As String
        Return String.Format("<link rel=""stylesheet"" href=""{0}"" />", cssFilePath)
    End Function

    Public Function getHtmlDoc() As String
        doc = "<html>" + vbNewLine
        doc += header.getHeader
        doc += body
        doc += "</html>"

        Return doc
    End Function

    Public Sub buildHTMLBody(body As String)
        Dim bodyHTML As String = ""

        bodyHTML = "<body>" + vbNewLine
        bodyHTML += body
        bodyHTML += "</body>" + vbNewLine

        Me.body = bodyHTML
    End Sub

#Region "HTML Elements"

    Public Function hBold(str As String) As String
        hBold = "<b>" + str + "</b>"
    End Function

    Public Function hItalic(str As String) As String
        hItalic = "<i>" + str + "</i>"
    End Function

    Public Function hUnderline(str As String) As String
        hUnderline = "<u>" + str + "</u>"
    End Function

    ''' <summary>
    ''' Return HTML link from text and link
    ''' </summary>
    ''' <param name="_text">Link text</param>
    ''' <param name="_link">Target link</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hAhref(_text As String, _link As String) As String
        Return "<a href=""" + _link + """>" + _text + "</a>"
    End Function

    Public Function hBR() As String
        hBR = "<br />" + vbNewLine
    End Function

#End Region

#Region "HTML Tables"

    ''' <summary>
    ''' Convert Datatable to HTML object
    ''' </summary>
    ''' <param name="table"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function hTable(table As DataTable) As String
        Dim ht As String = ""
        Dim i As Integer = 0

        ht += "<table border=""" + "1""" + ">"
        ht += "<tr>"
        For Each dc As DataColumn In table.Columns
            ht += String.Format("<th>{0}</th>", dc.ColumnName)
        Next
        ht += "</tr>"
        For Each dr As DataRow In table.Rows
            ht += "<tr>"
            For i = 0 To dr.ItemArray.Count - 1
                ht += String.Format("<td>{0}</td>", dr.Item(i))
            Next
            ht += "</tr>"
        Next
        ht += "</table>"

        Return ht
    End Function
#End Region

#Region "XML2HTML"
    ''' <summary>
    ''' Convert array of datarows to UL HTML tag string.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function datarow2HTML(rows() As DataRow, columnName As String) As String
        Try
            Dim s As String = ""

            Dim ul As XElement = New XElement("ul")
            ul.Add(New XAttribute("id", "country-list"))
            Dim i As Integer = 0
            Dim li As XElement = Nothing
            For Each r As DataRow In rows
                i = 0
                For Each c As DataColumn In r.Table.Columns
                    If c.ColumnName.ToLower = columnName.ToLower Then
                        li = New XElement("li", r.Item(i))
                    End If

                    i += 1
                Next
                ul.Add(li)
            Next

            Dim doc As XDocument = New XDocument(ul)

            Return doc.ToString
        Catch ex As Exception
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, CStr(Acars.UnitConverter._unitsTag))
            Return "<error />"
        End Try

    End Function

    ''' <summary>
    ''' Convert array of values to HTML doc for html OL/UL
    ''' </summary>
    ''' <param name="values"></param>
    ''' <param name="parentId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fromArray(values As Array, parentId As String, childClass As String) As String
        'Replace the object with XDocument object with openening + closing tags programmatically
        ' <ol start="1" id="" class="">
        '     <li class="">data</li>
        Dim div As XElement = New XElement("div",
                                            New XAttribute("id", parentId))
        Try
            'For each value in array, create a new item
            Dim item As String
            For Each value As Object In values
                item = CStr(value)
                If item.Trim = "" Then item = vbNewLine

                div.Add(New XElement("div", New XAttribute("class", childClass), _
                                     New XText(item)))
            Next

            Return div.ToString
        Catch ex As Exception
            'Log the exception and returnt the string value of the exception
            'So the user can see it and figure out or send it to us.
            mySYS.log.addlog(ex.ToString, clsLog.Level.FATAL, CStr(Acars.UnitConverter._unitsTag))
            Return ex.ToString
        End Try
    End Function

#End Region

End Class
End Namespace
