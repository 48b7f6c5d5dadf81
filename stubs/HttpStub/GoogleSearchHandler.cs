// Stands in for: Google AJAX image and video search, GET http://ajax.googleapis.com/ajax/services/
// search/images?v=1.0&q=<query>&rsz=large|small&start=<n> (and .../search/video?...), used through
// the search client library by 003 MediaSearch, whose results 009 ImageExplorerControl shows.
// Results come from data/search.xml: the entries whose title or tag words match the query's
// words, paged by rsz (small 4, large 8, or 1-8) and start, in the service's JSON form. Image and
// thumbnail addresses point at hosts ImageHandler serves.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace HttpStub
{
    class GoogleSearchHandler : Handler
    {
        static readonly HashSet<string> SmallWords = new HashSet<string>(
            "a an the of and or in on at for to with by is are some me my show find search image picture photo pic video clip".Split(' '));

        readonly XDocument index = LoadData("search.xml");

        public override bool Accepts(string host, string path)
        {
            return host == "ajax.googleapis.com" && (path == "/ajax/services/search/images" || path == "/ajax/services/search/video");
        }

        public override Reply Handle(Request request)
        {
            bool video = request.Path.EndsWith("/video");
            if (request.Get("v") != "1.0") return Error("invalid version");
            string query = request.Get("q") ?? "";
            if (query.Trim() == "") return Error("invalid query");

            string rsz = request.Get("rsz") ?? "small";
            int size;
            if (rsz == "small") size = 4;
            else if (rsz == "large") size = 8;
            else if (!int.TryParse(rsz, out size) || size < 1 || size > 8) return Error("invalid result size");
            int start;
            if (!int.TryParse(request.Get("start") ?? "0", out start) || start < 0 || start >= 64) return Error("out of range start");

            // Score each entry by the query words found among its title and tag words.
            HashSet<string> words = Words(query);
            // Unlike the real service's own ranking, an entry's rank here is the number of
            // distinct query words it shares with its title and tag words. For example, the query
            // "red cars" gives {red, car}, and an entry titled "Red car" tagged "car" scores 2.
            // Entries that score 0 are dropped, and ties keep their order in search.xml.
            var matches = index.Root.Elements(video ? "video" : "image")
                .Select(e => new { e, score = Words((string)e.Attribute("title") + " " + (string)e.Attribute("tags")).Count(words.Contains) })
                .Where(m => m.score > 0)
                .OrderByDescending(m => m.score)
                .Select(m => m.e).Take(64).ToList();
            var page = matches.Skip(start).Take(size).ToList();

            var json = new StringBuilder("{\"responseData\": {\"results\":[");
            json.Append(string.Join(",", page.Select(e => video ? VideoResult(e, words) : ImageResult(e, words))));
            json.Append("],\"cursor\":{\"pages\":[");
            int pages = Math.Min((matches.Count + size - 1) / size, 8);
            json.Append(string.Join(",", Enumerable.Range(0, pages).Select(i => "{\"start\":\"" + i * size + "\",\"label\":" + (i + 1) + "}")));
            string more = video
                ? "http://www.google.com/search?tbo=p&tbs=vid:1&source=uds&start=" + start + "&q=" + Uri.EscapeDataString(query)
                : "http://www.google.com/images?oe=utf8&ie=utf8&source=uds&start=" + start + "&hl=en&q=" + Uri.EscapeDataString(query);
            json.Append("],\"estimatedResultCount\":\"" + matches.Count + "\",\"currentPageIndex\":" + start / size
                + ",\"moreResultsUrl\":" + Str(more) + "}}, \"responseDetails\": null, \"responseStatus\": 200}");
            return Reply.Text(json.ToString(), "text/javascript; charset=utf-8");
        }

        static string ImageResult(XElement e, HashSet<string> words)
        {
            string name = (string)e.Attribute("name");
            string title = (string)e.Attribute("title");
            string url = "http://images.example.com/" + name + ".jpg";
            return "{" + Field("GsearchResultClass", "GimageSearch")
                + "," + Field("width", ImageHandler.FullImage.Width) + "," + Field("height", ImageHandler.FullImage.Height)
                + "," + Field("imageId", name)
                + "," + Field("tbWidth", ImageHandler.Thumbnail.Width) + "," + Field("tbHeight", ImageHandler.Thumbnail.Height)
                + "," + Field("unescapedUrl", url) + "," + Field("url", url)
                + "," + Field("visibleUrl", "images.example.com")
                + "," + Field("title", Bold(title, words)) + "," + Field("titleNoFormatting", title)
                + "," + Field("originalContextUrl", "http://images.example.com/" + name + ".html")
                + "," + Field("content", Bold(title, words)) + "," + Field("contentNoFormatting", title)
                + "," + Field("tbUrl", "http://t0.gstatic.com/images?q=tbn:" + name) + "}";
        }

        static string VideoResult(XElement e, HashSet<string> words)
        {
            string name = (string)e.Attribute("name");
            string title = (string)e.Attribute("title");
            DateTime published = DateTime.ParseExact((string)e.Attribute("published"), "yyyy-MM-dd", CultureInfo.InvariantCulture);
            return "{" + Field("GsearchResultClass", "GvideoSearch")
                + "," + Field("title", Bold(title, words)) + "," + Field("titleNoFormatting", title)
                + "," + Field("content", Bold(title, words))
                + "," + Field("url", "http://videos.example.com/watch?v=" + name)
                + "," + Field("published", published.ToString("r", CultureInfo.InvariantCulture))
                + "," + Field("publisher", "videos.example.com")
                + "," + Field("duration", (string)e.Attribute("duration"))
                + "," + Field("tbWidth", ImageHandler.VideoThumbnail.Width) + "," + Field("tbHeight", ImageHandler.VideoThumbnail.Height)
                + "," + Field("tbUrl", "http://videos.example.com/thumbs/" + name + ".jpg")
                + "," + Field("playUrl", "http://videos.example.com/v/" + name + "?autoplay=1")
                + "," + Field("videoType", "Google")
                + "," + Field("author", (string)e.Attribute("author"))
                + "," + Field("viewCount", (string)e.Attribute("views"))
                + "," + Field("rating", (string)e.Attribute("rating")) + "}";
        }

        /// <summary>The words that count: lower case, a plural "s" dropped, small words left out.</summary>
        static HashSet<string> Words(string text)
        {
            return new HashSet<string>(Normalize(text).Split(' ').Select(Stem).Where(w => w != "" && !SmallWords.Contains(w)));
        }

        static string Stem(string word)
        {
            if (word.Length > 4 && word.EndsWith("ies")) return word.Substring(0, word.Length - 3) + "y";
            if (word.Length > 3 && word.EndsWith("s") && !word.EndsWith("ss")) return word.Substring(0, word.Length - 1);
            return word;
        }

        /// <summary>The title with the matching words in &lt;b&gt;, as the service marked them.</summary>
        static string Bold(string title, HashSet<string> words)
        {
            return string.Join(" ", title.Split(' ').Select(w => words.Contains(Stem(Normalize(w))) ? "<b>" + w + "</b>" : w));
        }

        static Reply Error(string details)
        {
            return Reply.Text("{\"responseData\": null, \"responseDetails\": " + Str(details) + ", \"responseStatus\": 400}",
                "text/javascript; charset=utf-8");
        }

        // Numbers go out as strings, as the service sent them ("width":"640").
        static string Field(string name, object value)
        {
            return Str(name) + ":" + Str(Convert.ToString(value, CultureInfo.InvariantCulture));
        }

        /// <summary>A JSON string; like the service, &lt; &gt; &amp; = ' are written as \u escapes.</summary>
        static string Str(string s)
        {
            var sb = new StringBuilder("\"");
            foreach (char c in s)
            {
                if (c == '"' || c == '\\') sb.Append('\\').Append(c);
                else if (c < 0x20 || c == '<' || c == '>' || c == '&' || c == '=' || c == '\'') sb.AppendFormat("\\u{0:x4}", (int)c);
                else sb.Append(c);
            }
            return sb.Append('"').ToString();
        }
    }
}
