Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module Helpers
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
End Module
