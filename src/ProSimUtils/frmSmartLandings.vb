' Fetches FMS data as XML from a local HTTP endpoint and shows the content of the first origin
' element in a message box. Any failure is shown as its exception message instead.
Option Compare Text

Imports System.Xml

Namespace ProSimUtils
Public Class frmSmartLandings

    Private Sub vSmartLandings_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim gender As String = "Male"
        Dim serverIp As String = "127.0.0.1"
        Dim fsConnected As Boolean = False
        Dim proSimConnected As Boolean = False

        If gender = "Male" Then
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load("http://127.0.0.1:8080/xml?query=fms")
            Dim nodes As XmlNodeList = doc.GetElementsByTagName("origin")
            ' An empty node list returns Nothing for index 0, so a reply without an origin element
            ' raises a NullReferenceException, which the Catch below reports.
            MsgBox(nodes(0).InnerXml)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
End Namespace
