' Accepts TCP clients on the configured port, wraps each one in a clsConnectedClient, and routes
' their pipe-separated packets by the first field. The constructor starts the listener and a
' background accept loop. Each client's dataReceived event goes to ReceivedData, which handles
' CONNECT (naming), DISCONNECT (removal) and DATA (acknowledgement), then raises this class's own
' events. sendToClient finds targets by name. Option Compare Text makes the verb match and the
' name lookups case-insensitive.
Option Compare Text
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading


Namespace ProSimUtils
Public Class clsPSUServer

    Private Shared NAME_CLASS As String = "SERVER"

    Private mTcpListener As TcpListener
    Private mListenThread As System.Threading.Thread

    ''' <summary>
    ''' The accept thread, packet handlers and public callers all touch this list, and each access
    ''' locks on the list itself.
    ''' </summary>
    Private mConnectedClients As New List(Of clsConnectedClient)

    Public Sub New()

        mySYS.log.addlog("Loading application server", clsLog.Level.INFO, NAME_CLASS)

        mTcpListener = New TcpListener(IPAddress.Any, mySYS.config("General.APPPort"))
        ' The listener is started before the accept thread exists, so AcceptTcpClient never runs
        ' on an unstarted listener.
        mTcpListener.Start()

        mListenThread = New Thread(New ThreadStart(AddressOf ListenForClients))
        ' A background thread does not keep the process alive once the foreground threads end.
        mListenThread.IsBackground = True
        mListenThread.Start()

    End Sub

    ''' <summary>
    ''' Builds the copy under the lock, so callers can iterate it without holding the lock.
    ''' </summary>
    Public Function listOfConnectedClients() As List(Of String)
        Dim ret As New List(Of String)
        SyncLock mConnectedClients
            For Each c In mConnectedClients
                ret.Add(c.clientName)
            Next
        End SyncLock
        Return ret
    End Function

    Private Sub ListenForClients()
        While True
            ' This blocks until a connection arrives, and the loop has no exit.
            Dim client As TcpClient = mTcpListener.AcceptTcpClient()
            Dim newClientConnected As New clsConnectedClient(client)
            ' The handler is attached and the client is listed before start() is called.
            AddHandler newClientConnected.dataReceived, AddressOf ReceivedData
            SyncLock mConnectedClients
                mConnectedClients.Add(newClientConnected)
            End SyncLock
            newClientConnected.start()
        End While
    End Sub
    Public Sub removeClient(client As clsConnectedClient)
        ' remove client object from connected clients list
        SyncLock mConnectedClients
            ' The Contains guard turns a repeated removal into a no-op, so stop() is not called
            ' twice along this path.
            If mConnectedClients.Contains(client) Then
                mySYS.log.addlog("Closing client : " & client.clientName, clsLog.Level.DEBUG, NAME_CLASS)
                client.stop()
                mConnectedClients.Remove(client)
            End If
        End SyncLock
    End Sub


    Public Event clientConnected(ByVal clientName As String)
    Public Event clientDisconnected(ByVal clientName As String)
    Public Event dataReceived(ByVal clientName As String, ByVal dataPacket As String)

    Private Sub ReceivedData(sender As clsConnectedClient, jsonDataPacket As String)

        ' For example, "CONNECT|PANEL1" splits into ds(0)="CONNECT" and ds(1)="PANEL1".
        Dim ds As String() = jsonDataPacket.Split("|")

        mySYS.log.addlog(jsonDataPacket, clsLog.Level.DEBUG, NAME_CLASS)

        ' PACKET FORMAT : | VERB | data...
        Select Case ds(0)
            Case "CONNECT"
                ' message from client is | CONNECT | CLIENTNAME
                If FindClientByName(ds(1)) Is Nothing Then
                    sender.clientName = ds(1)
                    mySYS.log.addlog("Client name: " & sender.clientName, clsLog.Level.DEBUG, NAME_CLASS)
                    ' send back the name to the client
                    sender.SendMessage(sender.clientName)
                    RaiseEvent clientConnected(sender.clientName)
                End If

            Case "DISCONNECT"
                ' message is | DISCONNECT
                removeClient(sender)
                RaiseEvent clientDisconnected(sender.clientName)

            Case "DATA"
                ' message is | DATA | ... data here
                ' send acknoledgement
                sender.SendMessage("ACK")
                ' The raw packet is forwarded whole, with its "DATA|" prefix still on it.
                RaiseEvent dataReceived(sender.clientName, jsonDataPacket)

        End Select
    End Sub

    Private Function FindClientByName(n As String) As clsConnectedClient
        Dim r As clsConnectedClient
        SyncLock mConnectedClients
            For Each c In mConnectedClients
                If c.clientName = n Then
                    r = c
                    Return r
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    Public Function sendToClient(clientName As String, dataPacket As String) As String
        Dim client As clsConnectedClient

        client = FindClientByName(clientName)

        If IsNothing(client) Then Return "CLIENT NOT CONNECTED"

        ' A dropped connection is found only here, when a send is attempted, and it is then
        ' removed.
        If client.mClient.Connected = False Then
            ' client got disconnected, remove it from list
            removeClient(client)
            Return "CLIENT NO LONGER CONNECTED"
        End If

        client.SendMessage(dataPacket)

        client = Nothing
        Return "OK"
    End Function

End Class
End Namespace
