Imports System.Collections.Concurrent
Imports System.Text.RegularExpressions
Imports blThread
Imports Blockland_Remote_Client.My

''' <summary>
''' The remote client's own Form1 and chat window, as the program makes them, logged in over a
''' real link to the master's tcp_server. What the tests send stands for the game's output.
''' </summary>
Public Class ClientTests
    Implements IDisposable

    Private ReadOnly server As New tcp_server
    Private ReadOnly atServer As New ConcurrentQueue(Of String)
    Private ReadOnly client As Blockland_Remote_Client.Form1
    Private ReadOnly chat As Blockland_Remote_Client.chatForm

    ''' <summary>
    ''' Runs before each test, since xUnit makes a new instance for each one. The credentials are
    ''' set before startListen because doAccept copies them into each client at the moment it
    ''' accepts it.
    ''' </summary>
    Public Sub New()
        Dim port As Integer = FreePort()
        server.uName = "Admin"
        server.passW = "secret"
        ' The queue gets only what tcp_server passes on, which is everything except DISCONNECT and
        ' TCPERROR. It is concurrent because the handler runs on the server's threads while the
        ' test reads it on its own thread.
        AddHandler server.tcpMsgReceived, Sub(c, msg) atServer.Enqueue(msg)
        server.startListen(port)
        ' Only the port and password are typed in, so the login depends on the form's own user
        ' name and server fields matching "Admin" and this machine.
        client = OnUi(Function()
                          Dim form As Blockland_Remote_Client.Form1 = MyProject.Forms.Form1
                          form.Show()
                          form.txtPort.Text = CStr(port)
                          form.txtPass.Text = "secret"
                          form.Button1.PerformClick()
                          Return form
                      End Function)
        ' This is the default chatForm instance, and Dispose clears it together with Form1.
        chat = OnUi(Function() MyProject.Forms.chatForm)
        ' The constructor returns only once the client's "sInfo();" has passed the server's
        ' filter, so every test starts already logged in.
        WaitFor(Function() atServer.Contains("sInfo();"), "the client's sInfo();")
    End Sub

    ''' <summary>
    ''' Setting a My.Forms default instance to Nothing disposes that form, so the next test gets new
    ''' windows.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub()
                 MyProject.Forms.chatForm = Nothing
                 MyProject.Forms.Form1 = Nothing
             End Sub)
    End Sub

    ''' <summary>
    ''' Controls are read on the thread that made them, so this goes through OnUi.
    ''' </summary>
    Private Function Console() As String
        Return OnUi(Function() client.TextBox1.Text)
    End Function

    <Fact>
    Public Sub LoginFillsTheServerInfoAndDisconnectEndsIt()
        Assert.Matches("\d+:\d+:\d+ <CONNECTED>", Console())
        server.sendMessage("<PREF>:::$pref::Player::NetName:::Host" & vbCrLf & "<PREF>:::$Pref::Server::Name:::Stand-in" & vbCrLf & "<PREF>:::PlayerCount:::2")
        WaitFor(Function() OnUi(Function() client.lblUserCount.Text) = "2 users online", "the player count")
        Assert.Equal("Host", OnUi(Function() client.getPref("$pref::player::netname")))
        Assert.Equal("HostStand-in", OnUi(Function() client.lblServerName.Text))
        Assert.Equal("Blockland Remote Console Client - v0.062a - HostStand-in", OnUi(Function() client.Text))
        Assert.Equal("Chat Interface - HostStand-in", OnUi(Function() chat.Text))
        Assert.Equal("CONNECTED", OnUi(Function() client.lblState.Text))
        Assert.False(OnUi(Function() client.txtServer.Enabled Or client.txtPort.Enabled))
        Assert.DoesNotContain("<PREF>", Console())

        ' The count drops to 0 only if the client's disconnect reaches tcp_server as DISCONNECT or
        ' TCPERROR, the only messages that remove it from the list.
        OnUi(Sub() client.Button2.PerformClick())
        WaitFor(Function() OnUi(Function() client.lblState.Text = "DISCONNECTED" And client.txtServer.Enabled And client.txtPort.Enabled), "DISCONNECTED")
        WaitFor(Function() server.Count = 0, "the master to drop the client")
    End Sub

    <Fact>
    Public Sub CommandsGoOutTheHistoryWalksAndOutputShows()
        ' Enter and the send button both send.
        OnUi(Sub()
                 client.TextBox2.Text = "echo(1);"
                 PressKeys(client.TextBox2, Keys.Enter)
                 client.TextBox2.Text = "echo(2);"
                 client.btn_SendMessage2.PerformClick()
             End Sub)
        WaitFor(Function() atServer.Contains("echo(1);") AndAlso atServer.Contains("echo(2);"), "both commands at the master")

        ' Up shows the newest command, "echo(2);", and then "echo(1);". A third Up stays on the
        ' oldest, "echo(1);". Down goes back to "echo(2);", and Down past the newest leaves the
        ' box empty.
        Assert.Equal({"echo(2);", "echo(1);", "echo(1);", "echo(2);", ""},
                     OnUi(Function() PressKeys(client.TextBox2, Keys.Up, Keys.Up, Keys.Up, Keys.Down, Keys.Down)))

        ' With the time-stamp box still checked, the line starts with h:m:s.
        server.sendMessage("stamped")
        WaitFor(Function() Regex.IsMatch(Console(), "^\d+:\d+:\d+ stamped", RegexOptions.Multiline), "the time-stamped line")
        OnUi(Sub() client.chk_timeStamp.Checked = False)
        ' Once the box is unchecked, the line appears exactly as it was sent.
        server.sendMessage("<CHA>:::Bob:::raw")
        WaitFor(Function() Regex.IsMatch(Console(), "^<CHA>:::Bob:::raw", RegexOptions.Multiline), "the raw line")

        OnUi(Sub() client.btn_Cleartext.PerformClick())
        Assert.Equal("", Console())
    End Sub

    <Fact>
    Public Sub ChatWindowListsUsersShowsAndSendsChat()
        OnUi(Sub() client.btnChat.PerformClick())
        WaitFor(Function() atServer.Contains("webGetUserList();"), "the user list request")
        ' Each "<CHL>:::name:::id" line must become "name(id)", listed in the order it arrived.
        server.sendMessage("<CHLSTART>" & vbCrLf & "<CHL>:::Bob:::1404" & vbCrLf & "<CHL>:::Alice:::2718" & vbCrLf & "<CHLEND>")
        WaitFor(Function() OnUi(Function() chat.lstUsers.Items.Count) = 2, "the user list")
        Assert.Equal({"Bob(1404)", "Alice(2718)"}, OnUi(Function() chat.lstUsers.Items.Cast(Of String).ToArray))

        server.sendMessage("<CHA>:::Bob:::hi")
        server.sendMessage("<CHR>:::(R) Remote User:::hello")
        WaitFor(Function() OnUi(Function() chat.txtOutput.Text).Contains("(R) Remote User: hello"), "the chat lines")
        Assert.Matches("^Bob: hi\r?\n", OnUi(Function() chat.txtOutput.Text))
        ' A <CHA> line is coloured Gold and a <CHR> line Purple. Calling OnUi from inside OnUi
        ' runs directly, because Invoke on the owning thread does not queue.
        Assert.Equal(Color.Gold.ToArgb, OnUi(Function() ColorAt(0)))
        Assert.Equal(Color.Purple.ToArgb, OnUi(Function() ColorAt(OnUi(Function() chat.txtOutput.Text.IndexOf("(R)")))))
        Assert.DoesNotContain("<CHA>", Console())

        OnUi(Sub()
                 chat.txtsend.Text = "hey"
                 PressKeys(chat.txtsend, Keys.Enter)
                 chat.txtsend.Text = "you"
                 chat.btnSendChat.PerformClick()
             End Sub)
        ' Each chat line goes out as rChatAll with the fixed sender "(R) Remote User".
        WaitFor(Function() atServer.Contains("rChatAll(""(R) Remote User"",""hey"");") AndAlso
                           atServer.Contains("rChatAll(""(R) Remote User"",""you"");"), "both chat lines at the master")
        ' Up gives "hey" rather than the later "you", and Down clears the box.
        Assert.Equal({"hey", ""}, OnUi(Function() PressKeys(chat.txtsend, Keys.Up, Keys.Down)))
    End Sub

    ''' <summary>
    ''' This changes the text box's selection and must run on the UI thread.
    ''' </summary>
    Private Function ColorAt(ByVal index As Integer) As Integer
        chat.txtOutput.Select(index, 1)
        Return chat.txtOutput.SelectionColor.ToArgb
    End Function
End Class
