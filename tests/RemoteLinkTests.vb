Imports System.Collections.Concurrent
Imports blThread
Imports Client = Blockland_Remote_Client.tcp_client

''' <summary>The remote client's tcp_client against the master's tcp_server on this machine.</summary>
Public Class RemoteLinkTests
    ''' <summary>
    ''' Each test gets a new server on a new port, so Count sees only that test's clients.
    ''' </summary>
    Private ReadOnly server As New tcp_server
    Private ReadOnly port As Integer = FreePort()
    Private ReadOnly atServer As New ConcurrentQueue(Of String)

    ''' <summary>
    ''' Credentials are set before startListen because each client gets them when it is accepted.
    ''' </summary>
    Public Sub New()
        server.uName = "Admin"
        server.passW = "secret"
        server.vuName = "User"
        server.vpassW = "viewOnly"
        AddHandler server.tcpMsgReceived, Sub(c, msg) atServer.Enqueue(msg)
        server.startListen(port)
    End Sub

    <Fact>
    Public Sub AdminLoginIsConnectedAndItsCommandReachesTheMaster()
        Dim received As New ConcurrentQueue(Of String)
        Dim link As Client = Login(port, "Admin", "secret", received)
        WaitFor(Function() received.Contains("<CONNECTED>"), "<CONNECTED>")
        link.SendMessage("echo(""hello"");")
        WaitFor(Function() atServer.Contains("echo(""hello"");"), "the command at the master")
        Assert.Equal(1, server.Count)
    End Sub

    <Fact>
    Public Sub ViewOnlyLoginOnlyWatches()
        Dim received As New ConcurrentQueue(Of String)
        Dim link As Client = Login(port, "User", "viewOnly", received)
        ' The view-only pair gets the "-VONLY" form of the login reply.
        WaitFor(Function() received.Contains("<CONNECTED>-VONLY"), "<CONNECTED>-VONLY")
        link.SendMessage("quit();")
        WaitFor(Function() received.Contains("ERR: READ ONLY!"), "ERR: READ ONLY!")
        ' The refused command never reached tcpMsgReceived.
        Assert.Empty(atServer)
        ' Count reaches 0 only once the disconnect arrives as DISCONNECT or TCPERROR.
        OnUi(Sub() link.Disconnect())
        WaitFor(Function() server.Count = 0, "the view-only client to be dropped")
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedAndDropped()
        Dim received As New ConcurrentQueue(Of String)
        Dim link As Client = Login(port, "Admin", "wrong", received)
        ' On a failed login the client receives DISCONNECT, the server drops it, and it never gets
        ' "<CONNECTED>".
        WaitFor(Function() received.Contains("DISCONNECT"), "DISCONNECT")
        WaitFor(Function() server.Count = 0, "the client to be dropped")
        WaitFor(Function() link.State = Client.ConnectionState.DISCONNECTED, "the client's DISCONNECTED state")
        Assert.DoesNotContain("<CONNECTED>", received)
    End Sub

    <Fact>
    Public Sub LongBatchesArriveWholeAndInOrder()
        Dim received As New ConcurrentQueue(Of String)
        Login(port, "Admin", "secret", received)
        WaitFor(Function() received.Contains("<CONNECTED>"), "<CONNECTED>")
        ' 30 sends carry 10 CRLF-joined lines each. 301 is "<CONNECTED>" plus 300 lines, and
        ' Skip(1) drops that first message before comparing the order.
        Dim lines = Enumerable.Range(1, 300).Select(Function(i) "console line " & i & " of the game's output").ToList()
        For batch As Integer = 0 To 29
            server.sendMessage(String.Join(vbCrLf, lines.Skip(batch * 10).Take(10)))
        Next
        WaitFor(Function() received.Count = 301, "300 lines", 60)
        Assert.Equal(lines, received.Skip(1))
    End Sub
End Class
