/*
 * Looks up a title on the OMDb web service and copies the XML reply into a MoviesEngineResult.
 * Search builds the query URL, loads the XML and reads the response flag on the root element. When
 * that flag is true, it copies each attribute of the movie element into the result.
 * MoviesEngineResult starts every string empty and every number at zero, and a failure at any step
 * leaves those defaults in place instead of throwing.
 */
using System;
using System.Drawing;
using System.Xml;


namespace MediaInfo
{
	public class MoviesEngine
	{
		public MoviesEngine()
		{
		}
		public MoviesEngineResult Search(string movieTitle)
		{
			MoviesEngineResult result = new MoviesEngineResult();
			try
			{
                // Encoding keeps spaces and symbols in the title from breaking the query string;
                // for example, a space becomes "+".
                string movieTitleEncode = System.Web.HttpUtility.UrlEncode(movieTitle);
				string requestString = "http://www.omdbapi.com/?t=" + movieTitleEncode + "&r=XML";
				
				XmlDocument xmlResponse = new XmlDocument();
				// XmlDocument.Load fetches the URL itself, so this call blocks on the network. Any
				// network or parse error jumps to the outer catch and returns a result with
				// Success false.
				xmlResponse.Load(requestString);

				XmlElement root = (XmlElement)(xmlResponse.GetElementsByTagName("root").Item(0));

                // Convert.ToBoolean accepts "True" or "False" in any case. Any other text throws
                // and ends in the outer catch with Success false.
                bool success = Convert.ToBoolean(root.GetAttribute("response"));

                // From here on, root names the movie element, not the document root.
                root = (XmlElement)root.GetElementsByTagName("movie").Item(0);

				if (success)
				{
					// Success is set before any field is read, so it stays true even if the reads
					// below fail and leave defaults.
					result.Success = true;

					// Each try block covers one group, so a failure leaves only that group's
					// fields at their defaults. XmlElement.GetAttribute returns an empty string
					// for a missing attribute, so these string fields never become null.
					try
					{
						result.Type = MoviesEngineResult.ResultType.Movies;                        

						result.Actors = root.GetAttribute("actors"); 
						result.Awards = root.GetAttribute("awards"); 
						result.Country = root.GetAttribute("country");  
						result.Genre = root.GetAttribute("genre"); 
						result.ImdbID = root.GetAttribute("imdbID");
						result.Language = root.GetAttribute("language");
						result.Plot = root.GetAttribute("plot"); 
						result.Rated = root.GetAttribute("rated");
						result.Released = root.GetAttribute("released");
						result.Runtime = root.GetAttribute("runtime");
						result.Title = root.GetAttribute("title");
						result.Writer = root.GetAttribute("writer");
					} catch { }
					try
					{
                        // The rating is scaled by ten before it is made whole, so "7.8" gives 78.
                        // A missing or unparsable value leaves the default 0.
                        result.ImdbRating = Convert.ToInt32(Convert.ToDouble(root.GetAttribute("imdbRating")) * 10);
					} catch { }
					try
					{
                        // Thousands separators are removed first, so "1,234,567" becomes 1234567.
                        // Empty text or a value beyond int range throws and leaves 0.
                        result.ImdbVotes = Convert.ToInt32(root.GetAttribute("imdbVotes").Replace(",", ""));
					} catch { }
					try
					{
						// A non-numeric metascore throws and leaves 0, which FindRating then shows
						// as "0".
						result.MetaScore = Convert.ToInt32(root.GetAttribute("metascore"));
					} catch { }
					try
					{
						result.PosterPath = root.GetAttribute("poster");
					} catch { }
					try
					{
						// Only a plain integer year parses; anything else leaves 0.
						result.Year =  Convert.ToInt32(root.GetAttribute("year"));
					} catch { }
				}
			} catch { }
			return result;
		}
	}
	public class MoviesEngineResult
    {
        public enum ResultType
        {
            Movies,
            Series,
            Episode

        }
		/// <summary>
		/// These defaults give non-null strings and zero numbers, so even a failed search yields a
		/// result callers can read without null checks. The one exception is Poster, which starts
		/// null.
		/// </summary>
		public MoviesEngineResult()
		{
            this.Success = false;
					this.Title = "";
					this.Year = 0;
					this.Released = "";
					this.Rated = "";
					this.Runtime = "";
					this.Genre = "";
					this.Writer = "";
					this.Actors = "";
					this.Plot = "";
					this.Language = "";
					this.Country = "";
					this.Awards = "";
					this.Poster = null;
					this.MetaScore = 0;
					this.ImdbRating = 0;
					this.ImdbVotes = 0;
					this.ImdbID = "";
					this.PosterPath = "";
					this.Type = MoviesEngineResult.ResultType.Movies;
		}
        public string Title { get; set; }
		public int Year { get; set; }
		public string Rated { get; set; }
		public string Released { get; set; }
		public string Runtime { get; set; }
		public string Genre { get; set; }
		public string Writer { get; set; }
		public string Actors { get; set; }
		public string Plot { get; set; }
		public string Language { get; set; }
		public string Country { get; set; }
		public string Awards { get; set; }
		public Image Poster { get; set; }
		public int MetaScore { get; set; }
		public int ImdbRating { get; set; }
		public string PosterPath { get; set; }
		public int ImdbVotes { get; set; }
		public string ImdbID { get; set; }
		/// <summary>
		/// Sum of MetaScore and the tenfold ImdbRating; for example, 74 + 78 = 152. With
		/// non-negative values it is zero only when both are zero.
		/// </summary>
		public int TotalRating
		{
			get { return MetaScore + ImdbRating;}
		}
		/// <summary>
		/// True whenever PosterPath is non-empty; the path is not checked for a reachable image.
		/// </summary>
		public bool HasImage
		{
			get
			{
				return !string.IsNullOrEmpty(PosterPath);
			}
		}
		public bool Success { get; set; }
		public ResultType Type { get; set; }
	}
}
