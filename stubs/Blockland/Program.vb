' Stand-in for the game's dedicated server (Blockland.exe), a host program that is not rebuilt
' here. It does what the console master needs of the game: it prints start-up lines, loads the
' add-ons enabled in config/server/ADD_ON_LIST.cs, serves the TCP console add-on's port as that
' add-on's script does, says "Server is now running", and runs the few calls this project sends.
' Its game folder is the path that the console master gives after -profilePath (else its own
' folder); its players are listed in players.txt there.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program
    Private gameFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly prefs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly functions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly consoleLock As New Object

    Sub Main(ByVal args As String())
        Dim started As Date = Now
        Dim profilePath As Integer = Array.IndexOf(args, "-profilePath")
        If profilePath >= 0 AndAlso profilePath + 1 < args.Length Then gameFolder = args(profilePath + 1)
        Echo("Blockland dedicated server (stand-in)")
        Echo("Arguments: " & String.Join(" ", args))
        For Each line As String In File.ReadAllLines(Path.Combine(gameFolder, "config", "server", "prefs.cs"))
            Dim pref As Match = Regex.Match(line, "^\s*(\$[\w:]+)\s*=\s*""(.*)"";")
            If pref.Success Then prefs(pref.Groups(1).Value) = pref.Groups(2).Value
        Next
        Echo("Loading Add-Ons...")
        For Each line As String In File.ReadAllLines(Path.Combine(gameFolder, "config", "server", "ADD_ON_LIST.cs"))
            Dim addOn As Match = Regex.Match(line, "^\s*\$AddOn__(\w+)\s*=\s*1\s*;")
            If addOn.Success Then loadAddOn(addOn.Groups(1).Value)
        Next
        Echo("Starting dedicated server on port " & prefs("$Pref::Server::Port"))
        ' The console master ignores this line until 7 s after it started the game.
        Thread.Sleep(Math.Max(0, CInt(8000 - (Now - started).TotalMilliseconds)))
        Echo("Dedicated server is now running.")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Sub Echo(ByVal text As String)
        SyncLock consoleLock
            Console.WriteLine(text)
            Console.Out.Flush()
        End SyncLock
    End Sub

    Sub loadAddOn(ByVal name As String)
        Dim script As String = Path.Combine(gameFolder, "Add-Ons", name, "server.cs")
        If Not File.Exists(script) Then
            Echo("Add-On " & name & " has no server.cs")
            Return
        End If
        Echo("Loading Add-On: " & name)
        Dim text As String = File.ReadAllText(script)
        For Each defined As Match In Regex.Matches(text, "function\s+([\w:]+)\s*\(")
            functions.Add(defined.Groups(1).Value)
        Next
        Dim listen As Match = Regex.Match(text, "(\w+)\.listen\((\d+)\);")
        Dim key As Match = Regex.Match(text, "%msg\$=""([^""]*)""")
        If listen.Success AndAlso key.Success Then
            Dim listener As New TcpListener(IPAddress.Loopback, CInt(listen.Groups(2).Value))
            listener.Start()
            Dim acceptThread As New Thread(Sub() acceptConsole(listener, listen.Groups(1).Value, key.Groups(1).Value))
            acceptThread.IsBackground = True
            acceptThread.Start()
        End If
    End Sub

    Sub acceptConsole(ByVal listener As TcpListener, ByVal objectName As String, ByVal key As String)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim connection As New Thread(Sub() serveConsole(client, objectName, key))
            connection.IsBackground = True
            connection.Start()
        Loop
    End Sub

    ''' <summary>What the add-on's onConnectRequest and onLine do for one connection.</summary>
    Sub serveConsole(ByVal client As TcpClient, ByVal objectName As String, ByVal key As String)
        Dim ip As String = CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString
        Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
        Dim reader As New StreamReader(client.GetStream())
        Echo(objectName & ": Creating connection to " & ip)
        Echo("Remote console connection received from: " & ip)
        writer.Write("||>>MB<<||220 Host: " & prefs("$Pref::Server::Name") & " :: Blockland server!||<<MB>>||" & vbCrLf)
        writer.Write("||>>MB<<||200 LOGIN||<<MB>>||" & vbCrLf)
        Dim authed As Boolean = False
        Try
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Dim mode As String = line.Split(" "c)(0)
                Dim msg As String = line.Replace(mode & " ", "")
                If Not authed Then
                    If Not mode.Equals("AUTH", StringComparison.OrdinalIgnoreCase) Then
                        writer.Write("||>>MB<<||500 NOAUTH||<<MB>>||" & vbCrLf)
                        Echo("Remote console disconnect.[noauth]")
                        Exit Do
                    ElseIf Not msg.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                        writer.Write("||>>MB<<||404 BADAUTH " & line & "||<<MB>>||" & vbCrLf)
                        Echo("Remote console disconnect.[auth failed]")
                        Exit Do
                    End If
                    authed = True
                    Echo("Remote connection Authed")
                ElseIf mode.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                    Echo(msg)
                    runScript(msg)
                ElseIf mode.Equals("DISCONNECT", StringComparison.OrdinalIgnoreCase) Then
                    Echo("Remote console connection dropped.")
                    Exit Do
                ElseIf mode.Equals("DISCONNECT2", StringComparison.OrdinalIgnoreCase) Then
                    Echo("Forced remote console connection disconnect.")
                    Exit Do
                Else
                    Echo("TCP:Message received, unknown command:  " & line)
                End If
            Loop
        Catch ex As IOException
        End Try
        client.Close()
    End Sub

    ''' <summary>Runs calls of the form name(arg, ...); with string or bare arguments.</summary>
    Sub runScript(ByVal script As String)
        Dim calls As MatchCollection = Regex.Matches(script, "\s*([\w:]+)\s*\(((?:\s*(?:""(?:\\.|[^""\\])*""|'[^']*'|[^,()""';]+)\s*,?)*)\)\s*;?")
        Dim position As Integer = 0
        For Each c As Match In calls
            If c.Index <> position Then Exit For
            position += c.Length
            Dim args As New List(Of String)
            For Each arg As Match In Regex.Matches(c.Groups(2).Value, """((?:\\.|[^""\\])*)""|'([^']*)'|([^,\s][^,]*)")
                args.Add(If(arg.Groups(1).Success, Regex.Unescape(arg.Groups(1).Value), (arg.Groups(2).Value & arg.Groups(3).Value).Trim))
            Next
            callFunction(c.Groups(1).Value, args)
        Next
        If position < script.Trim.Length Then Echo("Syntax error in input: " & script.Substring(position))
    End Sub

    Sub callFunction(ByVal name As String, ByVal args As List(Of String))
        Select Case name.ToLower
            Case "echo", "announce"
                Echo(String.Concat(args))
            Case "quit"
                Echo("Shutting down the server.")
                Environment.Exit(0)
            Case Else
                If functions.Contains(name) Then
                    callAddOnFunction(name.ToLower, args)
                Else
                    Echo("<input> (0): Unknown command " & name & ".")
                End If
        End Select
    End Sub

    ''' <summary>The functions of the TCP console add-on, as its script echoes them.</summary>
    Sub callAddOnFunction(ByVal name As String, ByVal args As List(Of String))
        Dim players As String() = File.ReadAllLines(Path.Combine(gameFolder, "players.txt")).Where(Function(p) p <> "").ToArray
        Select Case name
            Case "sinfo"
                Echo("<PREF>:::$pref::Player::NetName:::" & prefs("$pref::Player::NetName"))
                Echo("<PREF>:::$Pref::Server::Name:::" & prefs("$Pref::Server::Name"))
                Echo("<PREF>:::PlayerCount:::" & players.Length)
            Case "webgetuserlist"
                Echo("<CHLSTART>")
                For Each player As String In players
                    Echo("<CHL>:::" & player.Replace(vbTab, ":::"))
                Next
                Echo("<CHLEND>")
            Case "rchatall"
                Echo("<CHR>:::" & args(0) & ":::" & args(1))
            Case Else
                ' Add-on functions other than these three only print this line in this stub, while
                ' the game itself would run the function's body from the add-on's server.cs.
                Echo(name & ": not run by the stand-in.")
        End Select
    End Sub
End Module
