// Stand-in for the Google.API.Search client library (GoogleSearchAPI): image and video search against the
// Google AJAX search service's own addresses, paged until the asked number of results or no more.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Web.Script.Serialization;

namespace Google.API.Search
{
    public interface ITbImage
    {
        string Url { get; }
    }

    public interface IImageResult
    {
        /// <summary>The full image's address (unescapedUrl).</summary>
        string Url { get; }
        ITbImage TbImage { get; }
    }

    public interface IVideoResult
    {
        /// <summary>The video page's address (url).</summary>
        string Url { get; }
        ITbImage TbImage { get; }
    }

    internal class TbImage : ITbImage
    {
        public string Url { get; set; }
    }

    internal class SearchResult : IImageResult, IVideoResult
    {
        public string Url { get; set; }
        public ITbImage TbImage { get; set; }
    }

    /// <summary>Shared paging over http://ajax.googleapis.com/ajax/services/search/&lt;service&gt;.</summary>
    internal static class SearchClient
    {
        internal static List<SearchResult> Search(string referrer, string service, string urlField, string keyword, int count)
        {
            var results = new List<SearchResult>();
            while (results.Count < count)
            {
                // Large pages (8) while more than 4 are wanted, else small ones (4); start moves on by what came back.
                string size = count - results.Count > 4 ? "large" : "small";
                string address = "http://ajax.googleapis.com/ajax/services/search/" + service + "?v=1.0&q="
                    + Uri.EscapeDataString(keyword) + "&rsz=" + size + "&start=" + results.Count;
                var request = (HttpWebRequest)WebRequest.Create(address);
                request.Referer = referrer ?? "";
                string text;
                using (var response = request.GetResponse())
                using (var reader = new StreamReader(response.GetResponseStream()))
                    text = reader.ReadToEnd();
                var json = (Dictionary<string, object>)new JavaScriptSerializer().DeserializeObject(text);
                // The service sends its status as a number or a numeric string; 400 means past the last result.
                int status = Convert.ToInt32(json["responseStatus"]);
                if (status == 400) break;
                if (status != 200) throw new WebException("Search failed (" + status + "): " + json["responseDetails"]);
                var page = ((Dictionary<string, object>)json["responseData"])["results"] as object[];
                if (page == null || page.Length == 0) break;
                results.AddRange(page.Cast<Dictionary<string, object>>()
                    .Select(r => new SearchResult { Url = (string)r[urlField], TbImage = new TbImage { Url = (string)r["tbUrl"] } }));
            }
            return results.Take(count).ToList();
        }
    }

    public class GimageSearchClient
    {
        private readonly string referrer;

        public GimageSearchClient(string referrer) { this.referrer = referrer; }

        public IList<IImageResult> Search(string keyword, int resultCount) =>
            SearchClient.Search(referrer, "images", "unescapedUrl", keyword, resultCount).Cast<IImageResult>().ToList();
    }

    public class GvideoSearchClient
    {
        private readonly string referrer;

        public GvideoSearchClient(string referrer) { this.referrer = referrer; }

        public IList<IVideoResult> Search(string keyword, int resultCount) =>
            SearchClient.Search(referrer, "video", "url", keyword, resultCount).Cast<IVideoResult>().ToList();
    }
}
