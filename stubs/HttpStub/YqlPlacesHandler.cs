// Stands in for: the YQL geo.places lookup, GET http://query.yahooapis.com/v1/public/yql
// ?q=select * from geo.places where text="<place text>"&format=xml, used by 005 YahooWeather's
// settings page (YahooWeatherPage) to find a woeid. Places come from data/places.xml; a place
// matches when its name or one of its aliases occurs as whole words in the text. No match gives
// an empty <results/>, with no place element.
using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace HttpStub
{
    /// <summary>
    /// YQL ran arbitrary queries, but this handler answers only the one form the regex accepts and
    /// returns a 400 error for anything else. A place matches by whole words of its name or
    /// aliases, and every match is reported as a Town.
    /// </summary>
    class YqlPlacesHandler : Handler
    {
        static readonly XNamespace Yahoo = "http://www.yahooapis.com/v1/base.rng";
        static readonly XNamespace Where = "http://where.yahooapis.com/v1/schema.rng";
        static readonly Regex Query = new Regex("^\\s*select\\s+\\*\\s+from\\s+geo\\.places\\s+where\\s+text\\s*=\\s*[\"']([^\"']*)[\"']\\s*$",
            RegexOptions.IgnoreCase);

        readonly XDocument places = LoadData("places.xml");

        public override bool Accepts(string host, string path)
        {
            return host == "query.yahooapis.com" && path == "/v1/public/yql";
        }

        public override Reply Handle(Request request)
        {
            Match m = Query.Match(request.Get("q") ?? "");
            if (!m.Success)
                return Reply.Xml(new XDocument(new XElement("error",
                    new XAttribute(XNamespace.Xmlns + "yahoo", Yahoo.NamespaceName), new XAttribute(Yahoo + "lang", "en-US"),
                    new XElement("description", "Query syntax error(s): this stand-in knows only select * from geo.places where text=\"...\""))), 400);

            string text = " " + Normalize(m.Groups[1].Value) + " ";
            var found = places.Root.Elements("place").Where(p =>
                (((string)p.Attribute("name")) + "|" + ((string)p.Attribute("aliases") ?? ""))
                    .Split('|').Select(Normalize).Any(n => n != "" && text.Contains(" " + n + " "))).ToList();

            var results = new XElement("results", found.Select(p => new XElement(Where + "place",
                new XAttribute(XNamespace.Xml + "lang", "en-US"),
                new XAttribute(Yahoo + "uri", "http://where.yahooapis.com/v1/place/" + (string)p.Attribute("woeid")),
                new XElement(Where + "woeid", (string)p.Attribute("woeid")),
                new XElement(Where + "placeTypeName", new XAttribute("code", "7"), "Town"),
                new XElement(Where + "name", (string)p.Attribute("name")),
                new XElement(Where + "country", new XAttribute("code", (string)p.Attribute("countryCode")), new XAttribute("type", "Country"),
                    (string)p.Attribute("country")),
                new XElement(Where + "admin1", new XAttribute("type", "State"), (string)p.Attribute("admin1")),
                new XElement(Where + "centroid",
                    new XElement(Where + "latitude", (string)p.Attribute("lat")),
                    new XElement(Where + "longitude", (string)p.Attribute("long"))))));

            return Reply.Xml(new XDocument(new XElement("query",
                new XAttribute(XNamespace.Xmlns + "yahoo", Yahoo.NamespaceName),
                new XAttribute(Yahoo + "count", found.Count),
                new XAttribute(Yahoo + "created", DateTime.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'")),
                new XAttribute(Yahoo + "lang", "en-US"),
                results)));
        }
    }
}
