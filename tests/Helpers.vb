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

    ''' <summary>Presses a key in the box: its KeyDown and KeyUp events, as the keyboard raises them.</summary>
    Public Sub PressKey(ByVal box As Control, ByVal key As Keys)
        For Each handler As String In {"OnKeyDown", "OnKeyUp"}
            GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(key)})
        Next
    End Sub
End Module
