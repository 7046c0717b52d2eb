Imports System.Collections.Concurrent
Imports Master = blThread.Form1

''' <summary>
''' The console master's own form, started in this test folder, which the build makes a game folder
''' with the stand-in game in it.
''' </summary>
Public Class MasterTests
    Private ReadOnly gameFolder As String = Application.StartupPath
    Private ReadOnly prefsFile As String = Path.Combine(gameFolder, "config", "server", "prefs.cs")

    ''' <summary>
    ''' Each call makes a new form, and the tests never close it.
    ''' </summary>
    Private Function StartMaster() As Master
        Return OnUi(Function()
                        Dim form As New Master
                        form.Show()
                        Return form
                    End Function)
    End Function

    <Fact>
    Public Sub StartTakesTheRemotePortFromThePrefsOrLeavesItEditable()
        Dim master As Master = StartMaster()
        Assert.Equal(gameFolder, OnUi(Function() master.txtPath.Text))
        ' The port 25000 comes from prefs.cs. The generated admin password must not be the fixed
        ' "elmeria" and must differ from the view-only password.
        Assert.Equal("25000", OnUi(Function() master.txtServerPort.Text))
        Assert.NotEqual("elmeria", OnUi(Function() master.txtPass.Text))
        Assert.NotEqual(OnUi(Function() master.txtPass.Text), OnUi(Function() master.txtvPass.Text))

        ' Finally puts the file back, because the other test and the game read it.
        File.Move(prefsFile, prefsFile & ".away")
        Try
            Dim noPrefs As Master = StartMaster()
            ' Without prefs.cs, the port falls back to 3333, stays editable, and the read error is
            ' shown.
            Assert.Equal("3333", OnUi(Function() noPrefs.txtServerPort.Text))
            Assert.True(OnUi(Function() noPrefs.txtServerPort.Enabled))
            Assert.Contains("The file could not be read:", OnUi(Function() noPrefs.TextBox1.Text))
        Finally
            File.Move(prefsFile & ".away", prefsFile)
        End Try
    End Sub

    <Fact>
    Public Sub LaunchRunsTheGameAndServesRemoteClients()
        Dim master As Master = StartMaster()
        Dim addOn As String = Path.Combine(gameFolder, "Add-Ons", "System_TCPConsole", "server.cs")
        Dim console As Func(Of String) = Function() OnUi(Function() master.TextBox1.Text)

        OnUi(Sub()
                 ' The Add-Ons folder must be refused as not being a game folder.
                 master.txtPath.Text = Path.Combine(gameFolder, "Add-Ons")
                 master.btn_Launch.PerformClick()
             End Sub)
        Assert.Contains("Err: Path is not for blockland", console())

        OnUi(Sub()
                 master.txtPath.Text = gameFolder
                 master.txtpExtras.Text = "-gamemode GunGame"
                 master.btn_Launch.PerformClick()
             End Sub)
        Assert.Contains("ElmeRiaTCP.listen(", File.ReadAllText(addOn))
        Assert.Contains("$AddOn__System_TCPConsole = 1;", File.ReadAllText(Path.Combine(gameFolder, "config", "server", "ADD_ON_LIST.cs")))
        Try
            ' The game echoes "Remote connection Authed" only after an AUTH line with the script's
            ' key. The 40 s allows for the game delaying its "now running" line until about 8 s
            ' after it starts.
            WaitFor(Function() console().Contains("Remote connection Authed"), "the authenticated link to the add-on", 40)
            Assert.Contains("-profilePath " & gameFolder & " -gamemode GunGame", console())
            Assert.True(OnUi(Function() master.Button3.Enabled AndAlso master.btnQuit.Enabled))
            ' Launching must have rewritten the add-on's listen line.
            Assert.DoesNotContain("ElmeRiaTCP.listen(", File.ReadAllText(addOn))

            OnUi(Sub()
                     master.TextBox3.Text = "echo(""hello"");"
                     master.Button3.PerformClick()
                 End Sub)
            ' Multiline $ matches only before "\n", so "\r?" allows for the text box's CRLF line
            ' ends.
            WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(console(), "^hello\r?$", Text.RegularExpressions.RegexOptions.Multiline), "hello from the game")

            ' A remote admin's commands reach the game, and the game's output reaches the client.
            Dim received As New ConcurrentQueue(Of String)
            ' 25000 is the remote port taken from prefs.cs, not the game's console port.
            Dim remote = Login(25000, OnUi(Function() master.txtUser.Text), OnUi(Function() master.txtPass.Text), received)
            WaitFor(Function() received.Contains("<CONNECTED>"), "the remote login")
            WaitFor(Function() OnUi(Function() master.txtClientCount.Text) = "1", "Connected Clients to show 1")
            ' Two commands go in one send, and each output must arrive as its own message.
            remote.SendMessage("echo(""one"");" & vbCrLf & "echo(""two"");")
            WaitFor(Function() received.Contains("one") AndAlso received.Contains("two"), "the batch's output at the client")

            ' Later logins use the new credentials.
            OnUi(Sub()
                     ' tcp_server copies credentials only when it accepts a client, so the first
                     ' remote login stays connected while the next one needs "newPass".
                     master.txtPass.Text = "newPass"
                     master.btnUserPass.PerformClick()
                 End Sub)
            Dim later As New ConcurrentQueue(Of String)
            Login(25000, OnUi(Function() master.txtUser.Text), "newPass", later)
            WaitFor(Function() later.Contains("<CONNECTED>"), "a login with the new password")
        Finally
            OnUi(Sub()
                     master.TextBox3.Text = "quit();"
                     master.Button3.PerformClick()
                 End Sub)
        End Try
    End Sub
End Class
