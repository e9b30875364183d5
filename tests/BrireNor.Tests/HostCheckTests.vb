Imports System.Net
Imports System.Net.Sockets
Imports BrireNor

Public Class HostCheckTests

    <Fact>
    Public Sub TelNetConnectReachesAListeningPortAndNotAClosedOne()
        ' Port 0 lets the system pick a free port, so the test never clashes with another
        ' listener; the real port is then read back from LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim status As New ClsPrinterStatus()
        Assert.True(status.TelNetConnect("127.0.0.1", port.ToString()))
        ' Once the listener stops, nothing answers on that port, so the same call with the same
        ' arguments must now return False.
        listener.Stop()
        Assert.False(status.TelNetConnect("127.0.0.1", port.ToString()))
    End Sub

    <Fact>
    Public Sub GetAppPathIsTheFolderOfTheLibrary()
        Assert.Equal(IO.Path.GetDirectoryName(GetType(ClsPrinterStatus).Assembly.Location), New ClsPrinterStatus().GetAppPath())
    End Sub

End Class
