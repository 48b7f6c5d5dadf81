// Stands in for: no service by itself. This is the common part of the handlers, one per retired
// web service: the parsed request, the reply, and where the data files are.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace HttpStub
{
    /// <summary>One retired service. Program asks each handler in turn whether it takes a request.</summary>
    abstract class Handler
    {
        /// <summary>True when this handler serves the given host (lower case) and path.</summary>
        public abstract bool Accepts(string host, string path);

        public abstract Reply Handle(Request request);

        /// <summary>A data file of this server: bin/HttpStub/data/NAME next to the exe.</summary>
        protected static XDocument LoadData(string name)
        {
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HttpStub", "data", name);
            return XDocument.Load(path);
        }

        /// <summary>Lower case, letters and digits only, single spaces.</summary>
        public static string Normalize(string text)
        {
            var sb = new StringBuilder();
            foreach (char c in (text ?? "").ToLowerInvariant())
                sb.Append(char.IsLetterOrDigit(c) ? c : ' ');
            return string.Join(" ", sb.ToString().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
        }
    }

    /// <summary>The request as the plug-in sent it: the original host, path and query.</summary>
    class Request
    {
        public string Method;
        public string Host;      // lower case, without port
        public string Path;      // as sent, still escaped
        public Dictionary<string, string> Query = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public HttpListenerRequest Raw;   // for handlers that read a body (e.g. a form POST)

        public string Get(string name)
        {
            string value;
            return Query.TryGetValue(name, out value) ? value : null;
        }

        /// <summary>
        /// As a proxy target the request line holds the absolute URL ("GET http://host/path?q");
        /// a direct request holds only the path and the host comes from the Host header.
        /// </summary>
        public static Request From(HttpListenerRequest raw)
        {
            var r = new Request { Method = raw.HttpMethod, Raw = raw };
            string target = raw.RawUrl ?? "/";
            string host = raw.Headers["Host"] ?? "";
            int scheme = target.IndexOf("://", StringComparison.Ordinal);
            if (scheme > 0 && scheme < 8)
            {
                string rest = target.Substring(scheme + 3);
                int slash = rest.IndexOfAny(new[] { '/', '?' });
                host = slash < 0 ? rest : rest.Substring(0, slash);
                target = slash < 0 ? "/" : rest.Substring(slash);
                if (target.StartsWith("?")) target = "/" + target;
            }
            int colon = host.IndexOf(':');
            r.Host = (colon < 0 ? host : host.Substring(0, colon)).ToLowerInvariant();
            int q = target.IndexOf('?');
            r.Path = q < 0 ? target : target.Substring(0, q);
            if (q >= 0)
            {
                foreach (string pair in target.Substring(q + 1).Split('&'))
                {
                    if (pair.Length == 0) continue;
                    int eq = pair.IndexOf('=');
                    string name = Decode(eq < 0 ? pair : pair.Substring(0, eq));
                    if (!r.Query.ContainsKey(name)) r.Query[name] = eq < 0 ? "" : Decode(pair.Substring(eq + 1));
                }
            }
            return r;
        }

        /// <summary>Form/query decoding: '+' is a space, %XX is a UTF-8 byte.</summary>
        public static string Decode(string s)
        {
            return Uri.UnescapeDataString(s.Replace('+', ' '));
        }
    }

    /// <summary>What goes back: status, content type and body.</summary>
    class Reply
    {
        public int Status = 200;
        public string ContentType = "text/plain; charset=utf-8";
        public byte[] Body = new byte[0];

        public static Reply Text(string text, string contentType, int status = 200)
        {
            return new Reply { Status = status, ContentType = contentType, Body = new UTF8Encoding(false).GetBytes(text) };
        }

        /// <summary>An XML document as UTF-8 with its declaration.</summary>
        public static Reply Xml(XDocument doc, int status = 200)
        {
            var settings = new XmlWriterSettings { Encoding = new UTF8Encoding(false), Indent = true };
            using (var ms = new MemoryStream())
            {
                using (var w = XmlWriter.Create(ms, settings)) doc.Save(w);
                return new Reply { Status = status, ContentType = "text/xml; charset=UTF-8", Body = ms.ToArray() };
            }
        }

        public static Reply NotFound(string what)
        {
            return Text("Not found: " + what + "\n", "text/plain; charset=utf-8", 404);
        }
    }
}
