<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the map stand-in once for all tests and keeps each URL that reaches it.
Module MapStandIn
    Public ReadOnly Requests As New List(Of String)
    Private proxyAddress As String

    Public Sub Proxy()
        If proxyAddress Is Nothing Then
            ' Listening on port 0 lets the system pick a free port, which is then released so the
            ' server can bind it.
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            proxyAddress = "http://127.0.0.1:" & port
            Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MapServer.exe") & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler server.OutputDataReceived, Sub(sender, e)
                                                      SyncLock Requests
                                                          If e.Data IsNot Nothing Then Requests.Add(Uri.UnescapeDataString(e.Data))
                                                      End SyncLock
                                                  End Sub
            server.BeginOutputReadLine()
            ' The first output line is the server's listening message, so waiting for it keeps
            ' tests from asking before the server listens; that line stays in Requests until a
            ' test clears the list.
            Do While Requests.Count = 0
                Threading.Thread.Sleep(100)
            Loop
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() server.Kill()
            ' Set in this process's environment, it reaches Form1 here and is inherited by the
            ' programs the tests start.
            Environment.SetEnvironmentVariable("http_proxy", proxyAddress)
        End If
    End Sub
End Module
