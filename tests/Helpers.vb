Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

' The forms share one UI thread, and the game folder is shared: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Helpers
    Private pump As Control
    Private ReadOnly pumpLock As New Object

    ''' <summary>A port that nothing on this machine listens on now.</summary>
    Public Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Waits until the condition holds, and fails the test after the time given.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String, Optional ByVal seconds As Integer = 15)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > deadline Then Assert.Fail("Timed out waiting for " & what)
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Runs the code on the tests' one UI thread, which has a message loop as each program has, so
    ''' that the forms' timers tick and their Invoke calls are served.
    ''' </summary>
    Public Function OnUi(Of T)(ByVal code As Func(Of T)) As T
        SyncLock pumpLock
            If pump Is Nothing Then
                Dim ready As New ManualResetEventSlim
                Dim uiThread As New Thread(Sub()
                                               pump = New Control
                                               pump.CreateControl()
                                               Dim handle As IntPtr = pump.Handle
                                               ready.Set()
                                               Application.Run()
                                           End Sub)
                uiThread.IsBackground = True
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
                ready.Wait()
            End If
        End SyncLock
        Return CType(pump.Invoke(code), T)
    End Function

    Public Sub OnUi(ByVal code As Action)
        OnUi(Function()
                 code()
                 Return True
             End Function)
    End Sub

    ''' <summary>Logs in to a master's port with the remote client's link; what it receives is queued.</summary>
    Public Function Login(ByVal port As Integer, ByVal user As String, ByVal pass As String, ByVal received As ConcurrentQueue(Of String)) As Blockland_Remote_Client.tcp_client
        ' Made on the UI thread, as in the program, so that its disconnect timer ticks.
        Dim link As Blockland_Remote_Client.tcp_client = OnUi(Function() New Blockland_Remote_Client.tcp_client)
        AddHandler link.tcpMsgReceived, Sub(msg) received.Enqueue(msg)
        link.uName = user
        link.passW = pass
        link.Connect("127.0.0.1", port)
        Return link
    End Function

    ''' <summary>
    ''' Presses each key in turn in the box, raising its KeyDown and KeyUp events as the keyboard
    ''' does, and gives what the box holds after each key.
    ''' </summary>
    Public Function PressKeys(ByVal box As Control, ByVal ParamArray keys() As Keys) As String()
        Return keys.Select(Function(key)
                               For Each handler As String In {"OnKeyDown", "OnKeyUp"}
                                   GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(key)})
                               Next
                               Return box.Text
                           End Function).ToArray
    End Function
End Module
