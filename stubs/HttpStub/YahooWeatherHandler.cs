// Stands in for: the Yahoo weather RSS feed, GET http://xml.weather.yahoo.com/forecastrss?w=<woeid>
// (also weather.yahooapis.com/forecastrss), read by 005 YahooWeather (YahooWeatherModule).
// The feed is built from data/places.xml for the woeid asked for; the forecast days and times
// follow the place's local clock. An unknown woeid gives an error item ("City not found") with no weather in it.
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace HttpStub
{
    /// <summary>
    /// Each feed is built afresh from the fixed place data and the current UTC time, so the weather
    /// never changes between calls, unlike the live feed. Temperatures are always given in
    /// Fahrenheit, and a unit parameter in the query is not read.
    /// </summary>
    class YahooWeatherHandler : Handler
    {
        static readonly XNamespace YWeather = "http://xml.weather.yahoo.com/ns/rss/1.0";
        static readonly XNamespace Geo = "http://www.w3.org/2003/01/geo/wgs84_pos#";
        static readonly CultureInfo En = CultureInfo.InvariantCulture;

        readonly XDocument places = LoadData("places.xml");

        public override bool Accepts(string host, string path)
        {
            return (host == "xml.weather.yahoo.com" || host == "weather.yahooapis.com") && path == "/forecastrss";
        }

        public override Reply Handle(Request request)
        {
            string woeid = (request.Get("w") ?? "").Trim();
            XElement place = places.Root.Elements("place").FirstOrDefault(p => (string)p.Attribute("woeid") == woeid && woeid != "");

            var channel = new XElement("channel");
            var rss = new XElement("rss", new XAttribute("version", "2.0"),
                new XAttribute(XNamespace.Xmlns + "yweather", YWeather.NamespaceName),
                new XAttribute(XNamespace.Xmlns + "geo", Geo.NamespaceName),
                channel);

            if (place == null)
            {
                channel.Add(new XElement("title", "Yahoo! Weather - Error"),
                    new XElement("description", "Yahoo! Weather Error"),
                    new XElement("item", new XElement("title", "City not found"),
                        new XElement("description", "No weather is known for the place " + woeid + ".")));
                return Reply.Xml(new XDocument(rss));
            }

            string name = (string)place.Attribute("name");
            string region = (string)place.Attribute("region");
            string label = name + ", " + (region != "" ? region : (string)place.Attribute("country"));
            string tz = (string)place.Attribute("tz");
            // The local clock is UTC plus the place's fixed utcOffset, so daylight saving is never
            // applied. For example, an offset of -5 at 17:30 UTC gives "12:30 pm".
            DateTime local = DateTime.UtcNow.AddHours((double)place.Attribute("utcOffset"));
            string clock = local.ToString("h:mm ", En) + local.ToString("tt", En).ToLowerInvariant() + " " + tz;
            string stamp = local.ToString("ddd, d MMM yyyy ", En) + clock;
            string link = "http://us.rd.yahoo.com/dailynews/rss/weather/" + label.Replace(", ", "__").Replace(' ', '_')
                + "/*http://weather.yahoo.com/forecast/" + woeid + "_f.html";

            XElement now = place.Element("condition");
            XElement[] days = place.Elements("forecast").ToArray();
            XElement astronomy = place.Element("astronomy");

            // The image address must be the first 'h' of the description and 37 characters long;
            // the condition text sits between the first <b> and the first upper-case <BR />.
            string image = "http://l.yimg.com/a/i/us/we/52/" + (string)now.Attribute("code") + ".gif";
            string description = "\n<img src=\"" + image + "\"/><br />\n"
                + "<b>Current Conditions:</b><br />\n"
                + (string)now.Attribute("text") + ", " + (string)now.Attribute("temp") + " F<BR />\n"
                + "<BR /><b>Forecast:</b><BR />\n"
                + string.Concat(days.Select((d, i) => Day(local, i) + " - " + (string)d.Attribute("text")
                    + ". High: " + (string)d.Attribute("high") + " Low: " + (string)d.Attribute("low") + "<br />\n"))
                + "<br />\n<a href=\"" + link + "\">Full Forecast at Yahoo! Weather</a><BR/><BR/>\n"
                + "(provided by <a href=\"http://www.weather.com\" >The Weather Channel</a>)<br/>\n";

            channel.Add(
                new XElement("title", "Yahoo! Weather - " + label),
                new XElement("link", link),
                new XElement("description", "Yahoo! Weather for " + label),
                new XElement("language", "en-us"),
                new XElement("lastBuildDate", stamp),
                new XElement("ttl", "60"),
                new XElement(YWeather + "location", new XAttribute("city", name), new XAttribute("region", region),
                    new XAttribute("country", (string)place.Attribute("country"))),
                new XElement(YWeather + "units", new XAttribute("temperature", "F"), new XAttribute("distance", "mi"),
                    new XAttribute("pressure", "in"), new XAttribute("speed", "mph")),
                new XElement(YWeather + "astronomy", new XAttribute("sunrise", (string)astronomy.Attribute("sunrise")),
                    new XAttribute("sunset", (string)astronomy.Attribute("sunset"))),
                new XElement("item",
                    new XElement("title", "Conditions for " + label + " at " + clock),
                    new XElement(Geo + "lat", (string)place.Attribute("lat")),
                    new XElement(Geo + "long", (string)place.Attribute("long")),
                    new XElement("link", link),
                    new XElement("pubDate", stamp),
                    new XElement(YWeather + "condition", new XAttribute("text", (string)now.Attribute("text")),
                        new XAttribute("code", (string)now.Attribute("code")), new XAttribute("temp", (string)now.Attribute("temp")),
                        new XAttribute("date", stamp)),
                    new XElement("description", new XCData(description)),
                    days.Select((d, i) => new XElement(YWeather + "forecast",
                        new XAttribute("day", Day(local, i)), new XAttribute("date", local.AddDays(i).ToString("d MMM yyyy", En)),
                        new XAttribute("low", (string)d.Attribute("low")), new XAttribute("high", (string)d.Attribute("high")),
                        new XAttribute("text", (string)d.Attribute("text")), new XAttribute("code", (string)d.Attribute("code")))),
                    new XElement("guid", new XAttribute("isPermaLink", "false"), woeid + "_" + local.ToString("yyyy_MM_dd_HH_mm", En))));
            return Reply.Xml(new XDocument(rss));
        }

        /// <summary>"Mon", "Tue", ... for today plus offset days.</summary>
        static string Day(DateTime today, int offset)
        {
            return today.AddDays(offset).ToString("ddd", En);
        }
    }
}
