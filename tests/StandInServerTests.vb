' The standards a state is downloaded by: the real proxy against the stand-in server under Mono.
Public Class StandInServerTests

    ''' <summary>Starts the stand-in server on a free port with its data in the given folder.</summary>
    Friend Shared Function StartServer(data As String, ByRef port As Integer) As Diagnostics.Process
        ' Port 0 lets the OS pick a free port; the listener is stopped so the server can bind that
        ' port.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()

        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandInServer.exe")
        ' Paths are quoted so that folders with spaces reach the server as single arguments.
        Dim psi As New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & port & " """ & data & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim server As Diagnostics.Process = Diagnostics.Process.Start(psi)
        ' Blocks until the server prints its first line, so no request is sent before it listens.
        Assert.StartsWith("Listening on", server.StandardOutput.ReadLine())
        Return server
    End Function

    Friend Shared Sub StopServer(server As Diagnostics.Process, data As String)
        server.Kill()
        ' Waits for the exit after Kill before deleting the data folder the server used.
        server.WaitForExit()
        server.Dispose()
        Directory.Delete(data, True)
    End Sub

    <Fact>
    Public Sub TheProxyListsTheStatesTheServerHoldsAndTheirZipDownloads()
        Dim data As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(data, "standards"))
        ' An empty zip: just its end-of-central-directory record.
        Dim zip() As Byte = New Byte(21) {}
        zip(0) = &H50 : zip(1) = &H4B : zip(2) = 5 : zip(3) = 6
        ' The file name AL.zip is what the server lists as state code AL; these bytes are compared
        ' later with the download.
        File.WriteAllBytes(Path.Combine(data, "standards", "AL.zip"), zip)

        Dim port As Integer
        Dim server As Diagnostics.Process = StartServer(data, port)
        Try
            Dim ws As New SyraTix.WSStandards.StandardsDownload
            ws.Url = "http://127.0.0.1:" & port & "/standardsdownload.asmx"
            Assert.Equal({"AL"}, ws.AvailableStandards().Select(Function(s) s.StateCode))
            Using web As New Net.WebClient
                ' DownloadPath gives a URL, which is fetched over plain HTTP; the bytes must match
                ' the file exactly.
                Assert.Equal(zip, web.DownloadData(ws.DownloadPath("AL")))
            End Using
        Finally
            StopServer(server, data)
        End Try
    End Sub

End Class
