Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Serves the remote clients: accepts them on a port, hands each ConnectedClient the credentials
''' in force and a fresh nonce, sends it the login challenge, passes on what it sends, and sends the
''' console output to all of them. A client that leaves is dropped.
''' </summary>
Public Class tcp_server
    Private listener As TcpListener
    Private ReadOnly clients As New List(Of ConnectedClient)
    Private strUser As String, strPass As String
    Private strvUser As String, strvPass As String

    Public Event tcpMsgReceived(ByVal client As ConnectedClient, ByVal msg As String)

    Public Sub startListen(ByVal port As Integer)
        listener = New TcpListener(IPAddress.Any, port)
        listener.Start()
        Dim acceptThread As New Thread(AddressOf doAccept)
        acceptThread.IsBackground = True
        acceptThread.Start()
    End Sub

    Private Sub doAccept()
        Do
            Dim client As New ConnectedClient(listener.AcceptTcpClient())
            client.uName = strUser
            client.passW = strPass
            client.vuName = strvUser
            client.vpassW = strvPass
            client.nonce = Guid.NewGuid().ToString("N")
            AddHandler client.dataReceived, AddressOf clientDataReceived
            SyncLock clients
                clients.Add(client)
            End SyncLock
            client.SendMessage("!AUTH!=" & client.nonce)
        Loop
    End Sub

    Private Sub clientDataReceived(ByVal client As ConnectedClient, ByVal message As String)
        If message = "DISCONNECT" OrElse message = "TCPERROR" Then
            SyncLock clients
                clients.Remove(client)
            End SyncLock
            client.Dispose()
        Else
            RaiseEvent tcpMsgReceived(client, message)
        End If
    End Sub

    ''' <summary>Sends the message to every connected client.</summary>
    Public Sub sendMessage(ByVal msg As String)
        Dim receivers() As ConnectedClient
        SyncLock clients
            receivers = clients.ToArray()
        End SyncLock
        For Each client As ConnectedClient In receivers
            client.SendMessage(msg)
        Next
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            SyncLock clients
                Return clients.Count
            End SyncLock
        End Get
    End Property

    WriteOnly Property uName As String
        Set(value As String)
            strUser = value
        End Set
    End Property

    WriteOnly Property passW As String
        Set(value As String)
            strPass = value
        End Set
    End Property

    WriteOnly Property vuName As String
        Set(value As String)
            strvUser = value
        End Set
    End Property

    WriteOnly Property vpassW As String
        Set(value As String)
            strvPass = value
        End Set
    End Property
End Class
