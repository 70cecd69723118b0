Imports System.Net
Imports System.Net.Sockets

''' <summary>The TC server stand-in (stubs/TCServer) run as a tester runs it, on a free port.</summary>
Class TCServerProcess
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Sub New(ParamArray streams() As String)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TCServer.exe")
        Server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port & " " & String.Join(" ", streams.Select(Function(s) """" & s & """"))) With {
                               .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True})
        Assert.StartsWith("TC server stand-in", Server.StandardError.ReadLine())
    End Sub

    ''' <summary>One line of JSON, as typed into the stand-in.</summary>
    Sub Send(ByVal line As String)
        Server.StandardInput.WriteLine(line)
        Server.StandardInput.Flush()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
    End Sub
End Class
