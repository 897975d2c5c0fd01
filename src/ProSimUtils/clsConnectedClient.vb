Option Compare Text
Imports System
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace ProSimUtils
Public Class clsConnectedClient

    Public mClient As TcpClient

    Private mClientName As String

    Private mThread As System.Threading.Thread

    Const MesgDelimiter As Char = vbCr ' arbitrary symbol

    Public Event dataReceived(ByVal sender As clsConnectedClient, ByVal message As String)

    Public Sub New(client As TcpClient)
        Me.mClient = client
        mThread = New Thread(New ThreadStart(AddressOf ReadFromConnectedClient))
        mThread.IsBackground = True
    End Sub

    'reads once the server handles what it reads
    Public Sub start()
        mThread.Start()
    End Sub

    Public Sub [stop]()
        If mClient IsNot Nothing Then mClient.Close()
        mThread = Nothing
        mClient = Nothing
    End Sub

    Public Property clientName() As String
        Set(value As String)
            mClientName = value
        End Set
        Get
            Return mClientName
        End Get
    End Property

    Private Sub ReadFromConnectedClient()
        ' reads data from server, dispatches to parent server for response

        Try
            Dim bytesRead As Integer
            Dim buffer(255) As Byte
            Dim encMsg As String
            Dim decoder As Decoder = System.Text.Encoding.UTF8.GetDecoder()
            Dim chars(System.Text.Encoding.UTF8.GetMaxCharCount(buffer.Length)) As Char
            Dim sb As New System.Text.StringBuilder

            While True

                bytesRead = mClient.GetStream().Read(buffer, 0, 255)

                If bytesRead > 0 Then
                    ' process one message (or more) or concatenate partial message
                    encMsg = New String(chars, 0, decoder.GetChars(buffer, 0, bytesRead, chars, 0))
                    If encMsg.IndexOf(MesgDelimiter) > -1 Then
                        ' message end delimiter found
                        ' we may receive a partial message, a complete message or several messages
                        ' ex:
                        ' "msg1"
                        ' "part of a msg or a complete msg or some complete msgs and a partial msg."
                        Dim msgs() As String = encMsg.Split(MesgDelimiter)
                        ' the first message may be partial
                        sb.Append(msgs(0))
                        RaiseEvent dataReceived(Me, sb.ToString())
                        sb = New System.Text.StringBuilder ' start a new string builder to reset it
                        If msgs.Length = 2 Then
                            ' this means the partial message was complete (just missing the final separator)
                            sb.Append(msgs(1))
                        Else
                            ' at least one more full message
                            ' dispatch all complete messages
                            For a = 1 To msgs.GetUpperBound(0) - 1
                                RaiseEvent dataReceived(Me, msgs(a))
                            Next
                            ' save the last (may be partial) message
                            sb.Append(msgs(msgs.GetUpperBound(0)))
                        End If

                    Else
                        ' old message, keep accumulating
                        sb.Append(encMsg)
                    End If
                Else
                    ' connection closed by the remote side
                    Exit While
                End If

            End While

        Catch ex As Exception
        End Try
        'the socket closed: the server drops the client as on DISCONNECT (unless it already did)
        If mClient IsNot Nothing Then RaiseEvent dataReceived(Me, "DISCONNECT")

    End Sub

    Public Sub SendMessage(msg As String)
        Try
            SyncLock mClient.GetStream()
                Dim writer As New StreamWriter(mClient.GetStream())

                writer.Write(msg)
                writer.Flush()
            End SyncLock
        Catch f As Exception
            mySYS.log.addlog(f.ToString(), clsLog.Level.ERROR, "SERVER")
        End Try

    End Sub

End Class
End Namespace
