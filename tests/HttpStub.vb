Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Starts the HTTP stand-in (bin/HttpStub.exe) on a free port for the run and points http_proxy at
''' it, as the start command does, so that the plug-ins' fixed web addresses reach it.
''' </summary>
Public Module HttpStub

    Private _server As Process

    Public Sub Start()
        If _server IsNot Nothing Then Return
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(HttpStub).Assembly.Location), "HttpStub.exe") & """ " & port)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        _server = Process.Start(info)
        _server.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() _server.Kill()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port & "/")
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port & "/")
    End Sub

End Module
