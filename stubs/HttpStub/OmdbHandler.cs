// Stands in for: OMDb, GET http://www.omdbapi.com/?t=<title>&r=XML, used by 013 MediaInfo
// (MoviesEngine). The film comes from data/movies.xml by title: <root response="True"> with its
// <movie> element, or <root response="False"> with an error for a title it does not know.
using System.Linq;
using System.Xml.Linq;

namespace HttpStub
{
    class OmdbHandler : Handler
    {
        readonly XDocument movies = LoadData("movies.xml");

        public override bool Accepts(string host, string path)
        {
            return (host == "www.omdbapi.com" || host == "omdbapi.com") && path == "/";
        }

        public override Reply Handle(Request request)
        {
            string title = Key(request.Get("t"));
            if (title == "")
                return Failure("Something went wrong.");
            XElement movie = movies.Root.Elements("movie").FirstOrDefault(m => Key((string)m.Attribute("title")) == title);
            if (movie == null)
                return Failure("Movie not found!");
            return Reply.Xml(new XDocument(new XElement("root", new XAttribute("response", "True"), new XElement(movie))));
        }

        /// <summary>Titles compare without case, punctuation or a leading "the".</summary>
        static string Key(string title)
        {
            string key = Normalize(title);
            return key.StartsWith("the ") ? key.Substring(4) : key;
        }

        static Reply Failure(string error)
        {
            return Reply.Xml(new XDocument(new XElement("root", new XAttribute("response", "False"), new XElement("error", error))));
        }
    }
}
