' Reads a TOPCAT database file line by line and gathers the trimmed lines under the [General]
' header into one LF-joined text. It hands that text to _general, which picks Name, Version,
' Created, LastChange and Creator out of key=value lines. status tells whether reading and parsing
' finished without an exception.
Option Compare Text
Namespace ProSimUtils
Public Class clsTOPCATDatabase

    Public Structure _general
        Public status As Boolean
        Public Name As String
        Public Version As String
        Public Created As String
        Public LastChange As String
        Public Creator As String
        Public Sub New(section)
            Try
                ' Keys match without case under Option Compare Text. Only the text between the
                ' first and second "=" is kept, so "Version=1=2" gives "1". Unknown keys and the
                ' trailing empty line are skipped.
                For Each line As String In section.split(vbLf)
                    Select Case line.Split("=")(0)
                        Case "Name"
                            Me.Name = (line.Split("=")(1)).Trim(vbLf, vbCr, vbTab)
                        Case "Version"
                            Me.Version = line.Split("=")(1).Trim(vbLf, vbCr, vbTab)
                        Case "Created"
                            Me.Created = line.Split("=")(1).Trim(vbLf, vbCr, vbTab)

                        Case "LastChange"
                            Me.LastChange = line.Split("=")(1).Trim(vbLf, vbCr, vbTab)

                        Case "Creator"
                            Me.Creator = line.Split("=")(1).Trim(vbLf, vbCr, vbTab)
                    End Select

                Next
                Me.status = True
            Catch ex As Exception
                handleException(ex, "TOPCAT.DATABASE", "GENERAL:NEW")
                Me.status = False
            End Try
        End Sub
    End Structure
    Private section As String
    Public general As _general
    Private databasePath As String

    Public Sub New(ByVal dbfile As String)
        Dim header As String = ""
        databasePath = dbfile
        section = ""
        Try
            For Each li As String In System.IO.File.ReadAllLines(databasePath)
                ' Any line starting with a bracket switches the current section, so collecting
                ' stops at the next header.
                If li.Trim.StartsWith("[") Then
                    header = li.Trim
                ElseIf header = "[General]" Then
                    section &= li.Trim & vbLf
                End If
            Next
            general = New _general(section)
        Catch ex As Exception
            handleException(ex, "TOPCAT.DATABASE", "NEW")
            general.status = False
        End Try
    End Sub

End Class
End Namespace
