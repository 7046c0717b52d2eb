Imports System.Runtime.InteropServices
Imports DAP_KeyRing.PasswordGenerator
Imports System.IO
Imports System.Text


''' <summary>
''' The main window for a dedicated game server. It starts the game as a hidden child process and
''' reads its console output. It writes a script add-on that opens a local TCP link back to this
''' form. Every console line is shown here and queued for the remote clients of tServer. Commands
''' from those clients go to the game over the local link, each prefixed with the key.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Shown in the window title, both at load and after a successful launch.
    ''' </summary>
    Dim appVersion As String = "0.062a"

    'REMOTE PORTION
    Dim WithEvents tServer As New tcp_server
    ''' <summary>
    ''' The local link to the add-on. It is created in Form1_Load on myPort but does not connect
    ''' until Button5_Click runs.
    ''' </summary>
    Dim WithEvents tcpWrap As tcp_client
    ''' <summary>
    ''' Set by tmrHideWindow_Tick once the game's main window handle appears.
    ''' </summary>
    Dim game_hWnd As IntPtr
    Dim p3 As New Process
    ''' <summary>
    ''' Declared WithEvents so the process's output and error events reach the handlers below; a new
    ''' instance is made on each launchGame.
    ''' </summary>
    Dim WithEvents gameProcess As System.Diagnostics.Process
    ''' <summary>
    ''' Set to seven seconds after launch; consoleOutput ignores the ready message until this time
    ''' has passed.
    ''' </summary>
    Dim gameReadyAfter As Date
    ''' <summary>
    ''' exitProc only sends quit to the game and closes it when this is True.
    ''' </summary>
    Dim pLaunch As Boolean = False
    Dim sW As IO.StreamWriter
    Dim tSend As Boolean = False
    Dim tExit As Boolean = False
    Dim tCount As Integer = 0
    Dim cMsg As Integer = 0
    ''' <summary>
    ''' Script lines for the add-on; buildAddon resizes it to 15 entries and buildFakeAddon to 3.
    ''' </summary>
    Dim strAddon(1) As String
    ''' <summary>
    ''' Stays Nothing until buildAddon or buildFakeAddon runs, so writeAddon must be called after
    ''' one of them.
    ''' </summary>
    Dim sbAddon As StringBuilder
    ''' <summary>
    ''' Made once at load. It is prefixed to every command sent to the add-on and is substituted for
    ''' each %%KEY%% marker when the script is written.
    ''' </summary>
    Dim myKey As String
    ''' <summary>
    ''' The add-on listens on this port and tcpWrap connects to the same one.
    ''' </summary>
    Dim myPort As Integer
    ''' <summary>
    ''' Lines waiting for remote clients; writeConsole fills it and tmrSendQ_Tick drains it in
    ''' batches.
    ''' </summary>
    Dim sendQueue As New Queue
    ''' <summary>
    ''' Collects bare "% " prompts so they are queued as a prefix of the next real line, not as a
    ''' line of their own.
    ''' </summary>
    Dim superString As String

    'APIStuff for showwindow
    Private Declare Auto Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal nCmdShow As ShowWindowCommand) As Boolean
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Shared Function IsWindow(ByVal hWnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
   Private Shared Function IsIconic(ByVal hwnd As IntPtr) As Boolean
    End Function

    'Const Area
    Const SW_HIDE As Integer = 0
    Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' Values match the nCmdShow codes of ShowWindow; tmrHideWindow_Tick uses Minimize and then
    ''' Hide.
    ''' </summary>
    Private Enum ShowWindowCommand
        Hide = 0
        Show = 5
        Minimize = 6
        Restore = 9
    End Enum

    ' EVENT HANDLER FOR OUTPUT

    Dim hWnd As Integer

    ''' <summary>
    ''' Drops null or empty lines, then hands the rest to consoleOutput, which moves to the UI
    ''' thread.
    ''' </summary>
    Public Sub consoleInputHandler(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)
        If Not String.IsNullOrEmpty(outLine.Data) Then
            consoleOutput(outLine.Data)
        End If
    End Sub
    ''' <summary>
    ''' Extra launch arguments. It only changes when the box is non-empty, so clearing the box keeps
    ''' the previous value.
    ''' </summary>
    Private pExtras As String = ""
    Private _tooltip As New ToolTip
    ''' <summary>
    ''' Used both as the folder name under Add-Ons and as the text searched for in ADD_ON_LIST.cs.
    ''' </summary>
    Dim strAddonName As String = "System_TCPConsole"
    ''' <summary>
    ''' Holds the last text read from ADD_ON_LIST.cs between calls to fixAddon.
    ''' </summary>
    Dim strTextAddon As String
    ''' <summary>
    ''' Set by tmrState_Tick when AUTH is sent and cleared on disconnect; commands from remote
    ''' clients are relayed only while it is True.
    ''' </summary>
    Dim blnAuthed As Boolean = False
    ''' <summary>
    ''' Set by Button5_Click so the ready message cannot start a second connect.
    ''' </summary>
    Dim blnConn As Boolean = False

    ''' <summary>
    ''' Fills in the defaults: game path, two random passwords, a separate random key, a random port
    ''' and the server port read from prefs.cs.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtPath.Text = Application.StartupPath
        txtPass.Text = genTCPKey()
        txtvPass.Text = genTCPKey()
        Me.Text = "Blockland Console Master " & appVersion
        myKey = genTCPKey()
        Dim rndPort As New Random
        ' Random.Next excludes its upper bound, so the port falls between 8003 and 8899.
        myPort = rndPort.Next(8003, 8900)
        ' The add-on's link is plain text
        tcpWrap = New tcp_client("127.0.0.1", myPort)
        _tooltip.SetToolTip(txtpExtras, "Ex: -gamemode GunGame")

        ' Lowercased because getPref compares it against each lowercased line.
        Dim currentPort As String = getPref(txtPath.Text, "$pref::server::port".ToLower)

        ' getPref returns "" when the pref is missing or the file can't be read. For example, a
        ' port of 28000 in prefs.cs shows 25000 here. A non-numeric value makes CInt throw.
        If currentPort <> "" Then
            'Blockland Server Port = Server Remote Port + 3000
            txtServerPort.Text = CInt(currentPort) - 3000
        Else
            txtServerPort.Enabled = True
        End If
    End Sub
    'Stupid control invocation
    ' In case you're reading
    ' This is a great workaround, because THREADING IS FUN AND HARD
    ' A safe way to move accross the thread boundary
    ' I control ALL my control invocation pretty much.  Here we go.

    Private Sub consoleOutput(ByVal outputString As String)
        ' Output events arrive on worker threads. Invoke re-runs this method on the UI thread and
        ' blocks the caller until it finishes.
        If Me.InvokeRequired Then
            Dim d As New consoleOutputDelegate(AddressOf consoleOutput)
            Me.Invoke(d, New Object() {outputString})
        Else
            ' ********** MAIN CODE GOES HERE ***************
            If Not IsNothing(outputString) AndAlso outputString.ToLower.Contains("server is now running") _
                And tcpWrap.State <> tcp_client.ConnectionState.CONNECTED And blnConn = False _
                And Now > gameReadyAfter Then

                writeConsole(vbCrLf & vbCrLf & "% Running Remote Console 0.18b" & vbCrLf & vbCrLf & "% ", True)
                buildFakeAddon()
                fixAddon(txtPath.Text)
                writeAddon(txtPath.Text)

                btnQuit.Enabled = True
                Button3.Enabled = True

                ' Button5_Click connects; tmrState_Tick sends AUTH once the state reads CONNECTED.
                Button5_Click(Me, New EventArgs)

            End If

            ' Keeps only the last 5000 characters. For example, a 5200-character log loses its
            ' first 200.
            If TextBox1.Text.Length > 5000 Then
                TextBox1.Text = TextBox1.Text.Substring(TextBox1.Text.Length - 5000)
            End If
            writeConsole(outputString)
        End If
    End Sub

    ''' <summary>
    ''' Shows the text locally when eLocal is True and always queues it for remote clients. A lone
    ''' "%" is held back: "%" followed by "foo" queues the single line "% foo".
    ''' </summary>
    Public Sub writeConsole(ByVal strText As String, Optional ByVal eLocal As Boolean = True)
        If Trim(strText) = "%" Then
            If eLocal = True Then
                TextBox1.AppendText("" & strText)
            End If
            superString &= "% "

        Else
            If eLocal = True Then
                TextBox1.AppendText("" & strText & Environment.NewLine)
            End If

            sendQueue.Enqueue(superString & strText)
            superString = ""
        End If
    End Sub
    Public Sub consoleOutputHandler(ByVal sendingProcess As Object, ByVal outLine As DataReceivedEventArgs)
        If Not String.IsNullOrEmpty(outLine.Data) Then

            consoleOutput(outLine.Data)

        End If
    End Sub
    ''' <summary>
    ''' Error lines get a prefix and a trailing newline, then take the same path as normal output.
    ''' </summary>
    Private Sub consoleError(ByVal errorString As String)
        If Me.InvokeRequired Then
            Dim d As New consoleErrorDelegate(AddressOf consoleError)
            Me.Invoke(d, New Object() {errorString})
        Else
            writeConsole("Error Output: " & errorString & Environment.NewLine)

        End If
    End Sub
    Private Sub consoleErrorHandler(ByVal sendingProcess As Object, ByVal errLine As DataReceivedEventArgs)
        If Not String.IsNullOrEmpty(errLine.Data) Then
            consoleError(errLine.Data)
        End If
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        exitProc()
    End Sub
    ''' <summary>
    ''' When the game was launched, it sends quit with the key and waits about four seconds while
    ''' still pumping messages. It then waits up to five more seconds and kills the process; an
    ''' exception from Kill is ignored. End then closes the application in every case.
    ''' </summary>
    Sub exitProc()
        If pLaunch = True Then
            tExit = True
            tcpWrap.SendMessage(myKey & " quit();")
            waitfor(1)
            TextBox1.AppendText("CLOSING.....")
            writeConsole("CLOSING.....")
            waitfor(3)
            Try
                gameProcess.WaitForExit(5000)

                gameProcess.Kill()
            Catch ex As Exception

            End Try
            gameProcess.Close()

        End If

        End
    End Sub
    ''' <summary>
    ''' Polls the clock and calls DoEvents until the time passes, so timers, TCP events and clicks
    ''' keep being handled during the wait.
    ''' </summary>
    Sub waitfor(ByVal secs As Double)
        Dim waitTill As Date = Now.AddSeconds(secs)

        Do Until Now > waitTill
            Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' The add-on evaluates any line whose first word equals the key as script, so the typed text
    ''' runs as a console command.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        tcpWrap.SendMessage(myKey & " " & TextBox3.Text)
        TextBox3.Text = ""

    End Sub
    ''' <summary>
    ''' The full script and its entry in the add-on list are written before the process starts, so
    ''' the server loads them at startup.
    ''' </summary>
    Sub launchGame()
        buildAddon()
        fixAddon(txtPath.Text)
        writeAddon(txtPath.Text)


        If txtpExtras.Text <> "" Then
            pExtras = txtpExtras.Text
        End If
        Dim tPath As String = txtPath.Text
        gameProcess = New System.Diagnostics.Process()
        With gameProcess.StartInfo
            .FileName = tPath & "\Blockland.exe"

            ' Starts a dedicated server on a fixed map. The profile path is quoted in case it
            ' contains spaces, and the user's extra arguments are appended last.
            .Arguments = "ptlaaxobimwroe -dedicated -map slatecement -profilePath " & Chr(34) & tPath & Chr(34) & " " & pExtras

            ' Shell execute must be off for the three standard streams to be redirected.
            .UseShellExecute = False
            .CreateNoWindow = True
            .RedirectStandardInput = True
            .RedirectStandardOutput = True
            .RedirectStandardError = True
            .WindowStyle = ProcessWindowStyle.Minimized
        End With
        gameReadyAfter = Now.AddSeconds(7)
        gameProcess.Start()
        pLaunch = True
        ' The asynchronous reads are started after Start; each line then raises the output or
        ' error event on a worker thread.
        gameProcess.BeginErrorReadLine()
        gameProcess.BeginOutputReadLine()
        ' Polls every 100 ms until the game window exists; see tmrHideWindow_Tick.
        tmrHideWindow.Interval = 100
        tmrHideWindow.Enabled = True
        Me.AppendOutputText("Process Started at: " & gameProcess.StartTime.ToString)
    End Sub
    ''' <summary>
    ''' Copies the credentials to tServer and checks that the game executable exists. It then locks
    ''' the port and extras boxes, starts listening for remote clients and launches the game. A
    ''' missing executable returns before anything starts.
    ''' </summary>
    Private Sub btn_Launch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Launch.Click
        Dim tPath As String = txtPath.Text
        Dim tPathEXE As String = tPath & "\Blockland.exe"

        'set it
        tServer.uName = txtUser.Text
        tServer.passW = txtPass.Text

        tServer.vuName = txtvUser.Text
        tServer.vpassW = txtvPass.Text
        If Not System.IO.File.Exists(tPathEXE) Then
            TextBox1.AppendText("Err: Path is not for blockland" & vbCrLf)
            Exit Sub
        Else
            Me.Text = "Blockland Console Master " & appVersion & " - " & txtPath.Text
        End If
        txtServerPort.Enabled = False
        txtpExtras.Enabled = False

        'start up the tcp connection for the game to feed to
        'have to pass event to form from inside tcp thread class.
        tServer.startListen(CInt(txtServerPort.Text))


        btn_Launch.Enabled = False

        Call launchGame()
    End Sub
    ''' <summary>
    ''' Error lines are treated the same as output lines.
    ''' </summary>
    Private Sub gameProcess_ErrorDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles gameProcess.ErrorDataReceived
        AppendOutputText(e.Data)
    End Sub

    Private Sub gameProcess_OutputDataReceived(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs) Handles gameProcess.OutputDataReceived
        AppendOutputText(e.Data)
    End Sub
    ''' <summary>
    ''' From a worker thread this forwards to consoleOutput, not to itself, so game output is also
    ''' checked for the ready message and queued for remote clients. On the UI thread it only
    ''' appends to the local box.
    ''' </summary>
    Private Sub AppendOutputText(ByVal outputString As String)
        ' Need to see if the call is coming from a different thread.
        If Me.InvokeRequired Then
            Dim d As New consoleOutputDelegate(AddressOf consoleOutput)
            Me.Invoke(d, New Object() {outputString})
        Else
            If Trim(outputString) = "%" Then
                TextBox1.AppendText("" & outputString)
            Else
                TextBox1.AppendText("" & outputString & Environment.NewLine)
            End If

        End If
    End Sub
    ''' <summary>
    ''' exitProc ends the application, so closing the window also stops the game.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        exitProc()
    End Sub

    ''' <summary>
    ''' Delegate types that Invoke needs to call the marshalling methods back on the UI thread.
    ''' </summary>
    Private Delegate Sub StringDelegate(ByVal text As String)
    Private Delegate Sub consoleErrorDelegate(ByVal errorString As String)
    Private Delegate Sub consoleOutputDelegate(ByVal outputString As String)

    ''' <summary>
    ''' Receives lines from the add-on link. It moves them to the UI thread and then shows and
    ''' queues them like game output.
    ''' </summary>
    Private Sub setText(ByVal text As String)
        If TextBox1.InvokeRequired Then
            Dim d As New StringDelegate(AddressOf Me.setText)
            Invoke(d, New Object() {text})
        Else
            writeConsole(text)
        End If
    End Sub

    ''' <summary>
    ''' Creates the add-on folder when needed. It replaces each %%KEY%% marker in sbAddon with
    ''' myKey, then overwrites server.cs and description.txt.
    ''' </summary>
    Public Sub writeAddon(ByVal tPath As String)
        'Either overwrite or create the tcp addon
        Dim addDir As String = tPath & "\Add-Ons\" & strAddonName
        Dim addFile As String = "\server.cs"

        If Not Directory.Exists(addDir) Then
            'does not exist, create it
            Directory.CreateDirectory(addDir)
        End If

        sbAddon.Replace("%%KEY%%", myKey)
        System.IO.File.WriteAllText(addDir & addFile, sbAddon.ToString)

        Dim addonText As String = "Title : System TCP Console" & vbCrLf & _
                                  "Author: ElmeRia (1404)" & vbCrLf & _
                                  "Module to enable some functions of remote console."

        System.IO.File.WriteAllText(addDir & "\description.txt", addonText)
    End Sub


    ''' <summary>
    ''' Builds the full add-on script as 15 lines. It holds a key-checked command listener, a
    ''' package that prints tagged lines for chat, the player list and server info, and a final call
    ''' that starts listening on myPort.
    ''' </summary>
    Sub buildAddon()
        sbAddon = New StringBuilder
        ReDim strAddon(14)
        strAddon(0) = "// TCP Module by ElmeRia (1404)"
        strAddon(1) = "new TCPObject(ElmeRiaTCP);"
        ' Each new connection from an IP replaces any earlier one from the same IP. The greeting
        ' sends two framed status lines, 220 and then 200 LOGIN.
        strAddon(2) = "function ElmeRiaTCP::onConnectRequest(%this, %ip, %socket){ " & _
                                "if(isObject(%this.connection[%ip])) {%this.connection[%ip].disconnect(); %this.connection[%ip].delete();} " & _
                                "echo(%this.getName() @ "": Creating connection to"" SPC %ip); " & _
                                "announce(""Remote console connection received from: "" @ %ip); " & _
                                "%this.connection[%ip] = new TCPobject(""ElmeRiaClient"", %socket) { class = ElmeRiaTCP; parent = %this; ip=%ip; authed=0;}; " & _
                                "%this.connection[%ip].send(""||>>MB<<||220 Host: ""@$Pref::Server::Name@"" :: Blockland server!||<<MB>>||\r\n""); " & _
                                "%this.connection[%ip].send(""||>>MB<<||200 LOGIN||<<MB>>||\r\n"");" & _
                                " }".Replace("%%KEY%%", myKey)


        ' The first word of each line is the mode and the rest is the message. An unauthenticated
        ' link must send AUTH with the key or it gets 404 and is dropped; any other first line
        ' gets 500 and is dropped. After AUTH, a line whose mode is the key is echoed and
        ' evaluated. DISCONNECT and DISCONNECT2 drop the link.
        strAddon(3) = "function ElmeRiaClient::onLine(%this, %line){ " & _
                                "%mode = getword(%line, 0); " & _
                                "%msg = strReplace(%line, getword(%line, 0)@"" "", """"); " & _
                                "if (!%this.authed) { " & _
                                "if(%mode$=""AUTH"") { " & _
                                "if(%msg$=""%%KEY%%"") { " & _
                                "%this.authed=1; " & _
                                "echo(""Remote connection Authed""); " & _
                                "} else { " & _
                                "%this.parent.connection[%this.ip].send(""||>>MB<<||404 BADAUTH ""@ %line @""||<<MB>>||\r\n""); " & _
                                "announce(""Remote console disconnect.[auth failed]""); " & _
                                "%this.parent.connection[%this.ip].delete(); " & _
                                "} " & _
                                "} else { " & _
                                "%this.parent.connection[%this.ip].send(""||>>MB<<||500 NOAUTH||<<MB>>||\r\n""); " & _
                                "announce(""Remote console disconnect.[noauth]""); " & _
                                "%this.parent.connection[%this.ip].delete(); " & _
                                "} return; }" & _
                                " switch$(%mode) { " & _
                                "case ""%%KEY%%"": echo(""" & _
                                """ @ %msg); eval(%msg); " & _
                                "case ""DISCONNECT"": " & _
                                "announce(""Remote console connection dropped.""); %this.parent.connection[%this.ip].delete(); " & _
                                "case ""DISCONNECT2"": " & _
                                "announce(""Forced remote console connection disconnect.""); %this.parent.connection[%this.ip].delete(); " & _
                                "default: " & _
                                "echo(""TCP:Message received, unknown command: "" SPC %line);}}" _
                               .Replace("%%KEY%%", myKey)

        ' The overrides sit in a package so their Parent:: calls reach the original functions;
        ' entry 11 closes the package and entry 12 activates it.
        strAddon(4) = "package WebFunctionsA{" & vbTab
        ' Echoes each chat message with a <CHA> tag so it reaches standard output, and from there
        ' the remote clients, before normal handling continues.
        strAddon(5) = "function serverCmdMessageSent(%client,%msg)" & vbTab & "{ " & _
                     "echo(""<CHA>:::"" @ %client.clanPrefix @ %client.name @ %client.clanSuffix @ "":::"" @ %msg);" & vbTab & "Parent::serverCmdMessageSent(%client,%msg);" & vbTab & "}"

        ' Prints the player list between <CHLSTART> and <CHLEND>, one <CHL>:::name:::id line for
        ' each client.
        strAddon(6) = "function webGetUserList()" & _
                      "{" & _
                      "echo(""<CHLSTART>"");" & _
                      "for (%clientIndex = 0 ; %clientIndex < ClientGroup.getCount() ; %clientIndex++)" & _
                      "{" & _
                      "%cl = ClientGroup.getObject(%clientIndex);" & vbTab & _
                      "if(isObject(%cl))echo(""<CHL>:::"" @ %cl.name @ "":::"" @ %cl.bl_id);" & _
                      "}" & _
                      "echo(""<CHLEND>"");" & _
                      "}"
        ' Prints the net name, server name and player count as <PREF> lines.
        strAddon(7) = "function sInfo()" & _
                "{" & _
                "echo(""<PREF>:::$pref::Player::NetName:::"" @ $pref::Player::NetName);" & _
                "echo(""<PREF>:::$Pref::Server::Name:::"" @ $Pref::Server::Name);" & _
                "echo(""<PREF>:::PlayerCount:::"" @ ClientGroup.getCount());" & _
                "}"
        ' Sends a coloured message to every player and echoes it with a <CHR> tag.
        strAddon(8) = "function rChatALL(%who,%msg)" & _
                   "{" & _
                   "messageall('',""<color:FF00FF>""@%who@""<color:FFFFFF>: "" @ %msg);" & _
                   "echo(""<CHR>:::"" @ %who @ "":::"" @ %msg);" & _
                   "}"
        ' When a client joins, info is printed after 2 s and the list after 4 s. Entry 10 does the
        ' same on leave after 1 s and 3 s.
        strAddon(9) = "function GameConnection::autoAdminCheck(%client)" & _
                   "{" & _
                   "schedule(2000,0,""sInfo"");" & _
                   "schedule(4000,0,""webGetUserList"");" & _
                   "return Parent::autoAdminCheck(%client);" & _
                   "}"
        strAddon(10) = "function GameConnection::onClientLeaveGame(%this)" & _
                   "{" & _
                   "schedule(1000,0,""sInfo"");" & _
                   "schedule(3000,0,""webGetUserList"");" & _
                   "return Parent::onClientLeaveGame(%this);" & _
                   "}"

        strAddon(11) = "};"
        strAddon(12) = "activatePackage(WebFunctionsA);"
        strAddon(13) = "function reloadweb(){ exec(""./server.cs"");}"

        ' This is the same port tcpWrap connects to.
        strAddon(14) = "ElmeRiaTCP.listen(" & myPort & ");"

        For I = 0 To UBound(strAddon)
            sbAddon.AppendLine(strAddon(I))
        Next


    End Sub
    ''' <summary>
    ''' Writes a three-line stub with its own new random key and no listener, so the add-on on disk
    ''' no longer opens the link if it is run again.
    ''' </summary>
    Sub buildFakeAddon()
        sbAddon = New StringBuilder
        ReDim strAddon(2)
        strAddon(0) = "// TCP Module by ElmeRia (1404)"
        strAddon(1) = "// This is used for remote console, do not delete or execute!"
        strAddon(2) = "$System::Obj::TCP::PrivateKey=" & Chr(34) & genTCPKey() & Chr(34) & ";"

        For I = 0 To UBound(strAddon)
            sbAddon.AppendLine(strAddon(I))
        Next
    End Sub
    ''' <summary>
    ''' Puts an enable line at the top of ADD_ON_LIST.cs unless the add-on name already appears
    ''' anywhere in it. For a missing list, the file is written with the enable line plus whatever
    ''' text was read last, which is nothing on the first call.
    ''' </summary>
    Sub fixAddon(ByVal tPath As String)
        ' Within try/catch to handle when the user doesn't have permissions.
        Dim tAddon As String = tPath & "\config\server\ADD_ON_LIST.cs"
        Try
            strTextAddon = System.IO.File.ReadAllText(tAddon)

        Catch ex As Exception
            System.Console.WriteLine("The file could not be read:")

            MsgBox(ex.Message)
            ' Only a missing list is written anew: one that is there but can't be read is left as it is
            If System.IO.File.Exists(tAddon) Then Exit Sub
        End Try


        If InStr(strTextAddon, strAddonName) Then
            'System is already enabled, next!
            Exit Sub
        Else
            'The file will be overwritten.
            strTextAddon = "$AddOn__" & strAddonName & " = 1;" & vbCrLf & strTextAddon
            System.IO.File.WriteAllText(tAddon, strTextAddon)
        End If
    End Sub
    ''' <summary>
    ''' Reads prefs.cs, wraps it in &lt;prefs&gt; tags and queues it for remote clients only. On a
    ''' read error the error lines are queued and an empty block is still sent.
    ''' </summary>
    Sub sendPrefs(ByVal tPath As String)
        Dim pPath As String = tPath & "\config\server\prefs.cs"

        ' Within try/catch to handle when the user doesn't have permissions.
        Dim tPrefs As String = ""
        Try
            tPrefs = System.IO.File.ReadAllText(pPath)

        Catch ex As Exception
            writeConsole("The file could not be read:")
            writeConsole(ex.Message)
        End Try

        tPrefs = "<prefs>" & vbCrLf & tPrefs & vbCrLf & "</prefs>"

        writeConsole(tPrefs, False)
    End Sub
    ''' <summary>
    ''' Splits prefs.cs on CRLF and takes every line whose lowercase form contains pref; the last
    ''' match wins. The value after the first "=" is trimmed and has its semicolons and quotes
    ''' removed, so "$Pref::Server::Port = "28000";" gives 28000. A matching line with no "="
    ''' throws.
    ''' </summary>
    Function getPref(ByVal tPath As String, ByVal pref As String) As String
        Dim pPath As String = tPath & "\config\server\prefs.cs"
        Dim tPrefs As String = ""
        Try
            tPrefs = System.IO.File.ReadAllText(pPath)

        Catch ex As Exception
            writeConsole("The file could not be read:")
            writeConsole(ex.Message)
        End Try

        Dim t As String = ""
        Dim tArray() As String = Split(tPrefs, vbCrLf)
        For I = 0 To UBound(tArray)
            If tArray(I).ToLower.Contains(pref) Then
                t = Trim(Split(tArray(I), "=")(1))
                t = t.Replace(";", "")
                t = t.Replace(Chr(34), "")

            End If

        Next


        Return t
    End Function
    ''' <summary>
    ''' Each call returns a new value from the password generator. It is set to exclude symbols,
    ''' allow repeated characters and use bounds of 6 and 8.
    ''' </summary>
    Function genTCPKey()
        Dim objPass As New PasswordGenerator("EN")
        objPass.ExcludeSymbols = True
        objPass.RepeatCharacters = True
        objPass.Minimum = 6
        objPass.Maximum = 8

        Return objPass.Generate()
    End Function

    ''' <summary>
    ''' blnConn is set before connecting so the ready message cannot trigger a second connect.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        blnConn = True
        tcpWrap.Connect("127.0.0.1", myPort)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        tcpWrap.Disconnect()
    End Sub

    'here are other events that the form handles. 
    'the class can just send the string back to the form to handle how it wants
    Private Sub tcpWrap_ConnectionStateChange(ByVal ConnectionStateChange As blThread.tcp_client.ConnectionState) Handles tcpWrap.ConnectionStateChange
        ' A new link to the add-on has to send AUTH again
        If ConnectionStateChange = tcp_client.ConnectionState.DISCONNECTED Then blnAuthed = False
    End Sub

    ''' <summary>
    ''' Raised by tcpWrap for each line from the add-on.
    ''' </summary>
    Private Sub tcpWrap_tcpMsgReceived(ByVal msg As String) Handles tcpWrap.tcpMsgReceived
        Call setText(msg)
    End Sub

    ''' <summary>
    ''' Refreshes the status boxes. On the first tick that sees CONNECTED while blnAuthed is False,
    ''' it sends AUTH once. blnAuthed is set when AUTH is sent, not when the add-on accepts it.
    ''' </summary>
    Private Sub tmrState_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrState.Tick
        lblConnection.Text = tcpWrap.State.ToString

        txtClientCount.Text = tServer.Count

        txtSendQ.Text = sendQueue.Count

        If blnAuthed = False And tcpWrap.State = tcp_client.ConnectionState.CONNECTED Then
            blnAuthed = True
            Call Button7_Click(sender, e)

        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        tcpWrap.SendMessage("AUTH " & myKey)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Call tcpWrap.SendMessage(myKey & " announce(""test!"");")
    End Sub
    ''' <summary>
    ''' Stops itself first. A zero handle means the window does not exist yet, so the timer is
    ''' turned back on to retry in 100 ms. Once a handle is found the window is minimized, hidden
    ''' and its handle kept.
    ''' </summary>
    Private Sub tmrHideWindow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHideWindow.Tick
        tmrHideWindow.Enabled = False
        Dim ph As IntPtr = gameProcess.MainWindowHandle
        If Not ph.Equals(IntPtr.Zero) Then
            tmrHideWindow.Enabled = False
            Call ShowWindow(ph, ShowWindowCommand.Minimize)
            Call ShowWindow(ph, ShowWindowCommand.Hide)
            game_hWnd = ph
        Else
            tmrHideWindow.Enabled = True
        End If
    End Sub
    'Throttles send data based on the size of the queue
    Dim tmpMsg As String = ""
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' The batch size grows with the backlog: over 20 sends 10, 11 to 20 sends 7, 6 to 10 sends 4,
    ''' 3 to 5 sends 2, and 1 or 2 sends 1. The batch is never larger than the queue. Twelve queued
    ''' lines go out as 7, 2, 2 and 1, joined by CRLF with no trailing newline.
    ''' </summary>
    Private Sub tmrSendQ_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSendQ.Tick
        Dim msgCount As Integer = 1
        If sendQueue.Count > 0 Then
            tmpMsg = ""


            If sendQueue.Count > 20 Then
                msgCount = 10
            ElseIf sendQueue.Count > 10 Then
                msgCount = 7
            ElseIf sendQueue.Count > 5 Then
                msgCount = 4
            ElseIf sendQueue.Count > 2 Then
                msgCount = 2
            Else
                msgCount = 1
            End If

            For I = 1 To msgCount
                If I < msgCount Then
                    tmpMsg &= sendQueue.Dequeue & vbCrLf
                Else
                    tmpMsg &= sendQueue.Dequeue

                End If


            Next
            tServer.sendMessage(tmpMsg)
        End If

    End Sub

    ''' <summary>
    ''' Commands from remote clients are dropped until AUTH has been sent. For example, "a" CRLF "b"
    ''' becomes the key and "a", CRLF, then the key and "b".
    ''' </summary>
    Private Sub tServer_tcpMsgReceived(ByVal client As ConnectedClient, ByVal msg As String) Handles tServer.tcpMsgReceived
        If blnAuthed = True Then
            ' A batch holds one command a line, and the add-on wants the key on each line
            tcpWrap.SendMessage(myKey & " " & msg.Replace(vbCrLf, vbCrLf & myKey & " "))
        End If

    End Sub

    ''' <summary>
    ''' Sends prefs.cs to the remote clients only; it is not shown in the local box.
    ''' </summary>
    Private Sub btnSendPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendPrefs.Click
        sendPrefs(txtPath.Text)
    End Sub

    ''' <summary>
    ''' Copies the four credential boxes into tServer, as btn_Launch does, without relaunching
    ''' anything.
    ''' </summary>
    Private Sub btnUserPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserPass.Click
        tServer.uName = txtUser.Text
        tServer.passW = txtPass.Text

        tServer.vuName = txtvUser.Text
        tServer.vpassW = txtvPass.Text
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
