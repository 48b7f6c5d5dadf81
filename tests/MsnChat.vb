Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The MSN stand-in's chat port for the run: a free one, set as MSNPSHARP_PORT before the host loads, and a
''' chat on it, as another terminal would open.
''' </summary>
Public Module MsnChat

    Public Property Port As Integer

    Public Sub ChoosePort()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Environment.SetEnvironmentVariable("MSNPSHARP_PORT", Port.ToString)
    End Sub

    ''' <summary>Opens a chat on the port; reading waits at most 10 seconds.</summary>
    Public Function Open() As TcpClient
        Dim client As New TcpClient("127.0.0.1", Port)
        client.ReceiveTimeout = 10000
        Return client
    End Function

End Module
