using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace SynPluginsCs.Tests
{
    /// <summary>Starts the HTTP stand-in (bin/HttpStub.exe) on a free port for the run and points http_proxy at it,
    /// as the start command does, so that the plug-ins' fixed web addresses reach it.</summary>
    public static class HttpStub
    {
        private static Process server;

        public static void Start()
        {
            if (server != null) return;
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            var info = new ProcessStartInfo("mono", "\"" + Path.Combine(Path.GetDirectoryName(typeof(HttpStub).Assembly.Location), "HttpStub.exe") + "\" " + port)
            { UseShellExecute = false, RedirectStandardOutput = true };
            server = Process.Start(info);
            server.StandardOutput.ReadLine();
            AppDomain.CurrentDomain.ProcessExit += (s, e) => server.Kill();
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" + port + "/");
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + port + "/");
        }
    }
}
