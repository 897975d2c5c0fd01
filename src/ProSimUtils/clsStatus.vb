' Loads application messages from config\ApplicationMessages.xml under the startup folder into a
' dictionary keyed by id, and keeps a separate set of active message ids that can be rendered as
' XML. The constructor runs the load and only warns with a message box on failure, so
' applicationMessages can stay Nothing. toXML looks messages up through the shared mySYS.status
' instance, not through its enclosing object.
Option Compare Text

Imports System.Xml

Namespace ProSimUtils
Public Class clsStatus
    ''' <summary>
    ''' Filled by loadMessagesFile; it stays Nothing if the file is missing at the first load.
    ''' </summary>
    Public applicationMessages As Dictionary(Of Integer, ProSimUtilsCore.applicationMessage)
    Private Shared _module As String = "STATUS"
    Public messages As New _messages
    Public Sub New()
        'load messages file
        If Not loadMessagesFile() Then
            ' The If has an empty body, so the constructor carries on whichever button is clicked;
            ' the failure details are only in the log.
            If MsgBox("UNABLE TO LOAD MESSAGES FILE." & vbCrLf & "Check the log for further details.", MsgBoxStyle.Critical) = MsgBoxResult.Ok Then
            End If
        End If

    End Sub
    Public Function loadMessagesFile() As Boolean
        Try
            mySYS.log.addlog("Loading Application messages...", clsLog.Level.INFO, _module)
            Dim strMessagesFile As String = System.Windows.Forms.Application.StartupPath & "\config\ApplicationMessages.xml"
            ' A missing file logs an ERROR and returns False without touching any dictionary
            ' loaded earlier.
            If fileExists(strMessagesFile) Then
                Dim strMessages As String = System.IO.File.ReadAllText(strMessagesFile)

                ' The dictionary is replaced before parsing starts, so a parse error leaves it
                ' empty or only partly filled.
                applicationMessages = New Dictionary(Of Integer, ProSimUtilsCore.applicationMessage)
                applicationMessages.Clear()
                Dim query = XDocument.Parse(strMessages).
                    Element("Messages").
                    Elements()
                Dim messages As List(Of XElement) = query.ToList()
                For Each message As XElement In messages

                    ' Indexer assignment means a repeated id overwrites the earlier entry instead
                    ' of throwing; attribute values are converted implicitly to the constructor's
                    ' parameters, and a missing clear attribute becomes an empty string.
                    applicationMessages(message.Attribute("id")) = New ProSimUtilsCore.applicationMessage(
                        message.Attribute("id"),
                        message.Attribute("type"),
                        message.Attribute("message"),
                        message.Attribute("description"),
                         If(IsNothing(message.Attribute("clear")), "", message.Attribute("clear"))
                        )

                Next

                mySYS.log.addlog("...done!", clsLog.Level.INFO, _module)
                Return True
            Else
                mySYS.log.addlog("Messages File not found!", clsLog.Level.ERROR, _module)
                Return False
            End If

        Catch ex As Exception
            ' Any exception in reading, parsing or converting ends here, logged at FATAL, and the
            ' method returns False.
            mySYS.log.addlog("Unable to load Messages file: " & ex.ToString, clsLog.Level.FATAL, _module)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the ids of currently raised messages in insertion order, with no duplicates.
    ''' </summary>
    Public Class _messages
        Private mylist As New ArrayList

        Public Sub AddId(id As Integer)
            If Not mylist.Contains(id) Then
                mylist.Add(id)
            End If
        End Sub

        Public Sub unset(id As Integer)
            If mylist.Contains(id) Then
                mylist.Remove(id)
            End If
        End Sub

        ''' <summary>
        ''' Returns the live list itself, so changes made by the caller change this set.
        ''' </summary>
        Public Function items() As ArrayList
            Return mylist
        End Function

        Public Function toXML() As XElement
            Dim xe As XElement
            Dim x As XElement

            xe = <messages/>
            For Each message As Integer In mylist
                ' Ids without a dictionary entry, or with no dictionary loaded, still produce a
                ' message element; e.g. ids 5 and 42 with only 5 defined give two elements, the
                ' second with Id 9999 and a description naming 42.
                If mySYS.status.applicationMessages IsNot Nothing AndAlso mySYS.status.applicationMessages.ContainsKey(message) Then
                    x = <message type=<%= mySYS.status.applicationMessages(message).type.ToString %>>
                            <Id><%= mySYS.status.applicationMessages(message).id %></Id>
                            <Message><%= mySYS.status.applicationMessages(message).message %></Message>
                            <Description><%= mySYS.status.applicationMessages(message).description %></Description>
                            <Clear><%= mySYS.status.applicationMessages(message).clear %></Clear>

                        </message>
                Else
                    x = <message type="ERROR">
                            <Id>9999</Id>
                            <Message>Error ID not found.</Message>
                            <Description><%= String.Format("The error ID Nº {0} was not found in the application messages dictionary.", message) %></Description>
                            <Clear>Contact the developer</Clear>
                        </message>

                End If

                xe.Add(x)

            Next

            Return xe

        End Function

        Public Sub New()

        End Sub

    End Class

End Class
End Namespace
