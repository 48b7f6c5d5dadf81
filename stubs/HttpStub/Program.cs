// Stands in for: the retired web services the plug-ins call at fixed addresses, as one HTTP
// server. With http_proxy=http://127.0.0.1:<port>/ Mono's WebRequest sends every request here,
// with the original absolute URL, and Program hands it to the handler of that host and path.
// Usage: mono HttpStub.exe <port>. Prints one line when listening, logs each request to stderr,
// runs until killed.
using System;
using System.Net;
using System.Threading;

namespace HttpStub
{
    static class Program
    {
        // One handler per service, each in its own file. A new service is one more entry here.
        static readonly Handler[] Handlers =
        {
            new YahooWeatherHandler(),   // xml.weather.yahoo.com, weather.yahooapis.com /forecastrss
            new YqlPlacesHandler(),      // query.yahooapis.com /v1/public/yql (geo.places)
            new OmdbHandler(),           // www.omdbapi.com /?t=...&r=XML
            new GoogleSearchHandler(),   // ajax.googleapis.com /ajax/services/search/images|video
            new ImageHandler(),          // the image hosts the answers above point to
            new PandorabotsHandler(),    // www.pandorabots.com /pandora/talk-xml (form POST)
        };

        static int Main(string[] args)
        {
            int port;
            if (args.Length != 1 || !int.TryParse(args[0], out port) || port < 1 || port > 65535)
            {
                Console.Error.WriteLine("usage: mono HttpStub.exe <port>");
                return 2;
            }

            // Mono's HttpListener matches a prefix against the host of the request's URL, which for
            // a proxied request is the original host (e.g. xml.weather.yahoo.com), so only the
            // wildcard host takes them. It listens on all interfaces; Serve answers loopback only.
            var listener = new HttpListener();
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Start();
            Console.WriteLine("HttpStub listening on http://127.0.0.1:" + port + "/");
            Console.Out.Flush();

            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Serve(context));
            }
        }

        static void Serve(HttpListenerContext context)
        {
            Request request = null;
            Reply reply;
            try
            {
                request = Request.From(context.Request);
                if (!IPAddress.IsLoopback(context.Request.RemoteEndPoint.Address))
                    reply = Reply.Text("Forbidden\n", "text/plain", 403);
                else
                {
                    reply = null;
                    foreach (Handler h in Handlers)
                        if (h.Accepts(request.Host, request.Path)) { reply = h.Handle(request); break; }
                    if (reply == null) reply = Reply.NotFound(request.Host + request.Path);
                }
            }
            catch (Exception ex)
            {
                reply = Reply.Text("Error: " + ex.Message + "\n", "text/plain", 500);
                Console.Error.WriteLine("  " + ex);
            }

            try
            {
                context.Response.StatusCode = reply.Status;
                context.Response.ContentType = reply.ContentType;
                context.Response.ContentLength64 = reply.Body.Length;
                context.Response.OutputStream.Write(reply.Body, 0, reply.Body.Length);
                context.Response.OutputStream.Close();
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("  write failed: " + ex.Message);
            }
            Console.Error.WriteLine("{0:HH:mm:ss} {1} {2} -> {3} ({4} bytes)", DateTime.Now,
                context.Request.HttpMethod, context.Request.RawUrl, reply.Status, reply.Body.Length);
        }
    }
}
