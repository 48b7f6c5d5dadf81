/*
 * Registers five movie question terms and one gear with the engine, and answers each question by
 * looking up a film through MoviesEngine. Every handler takes the same path: it takes the title
 * from the caller's message after the matched pattern value, runs one synchronous search, and
 * builds a SynResponse whose description is the title plus a topic. It then fills the message from
 * a MediaInfo text template chosen by found or notFound, and replies to the caller. Any exception
 * is logged under the method's name, and in that case no reply is sent.
 */
using System;
using Syn.Engine;
namespace MediaInfo
{
	public class MediaInfo : SynPlugin
	{
		/// <summary>
		/// Terms are registered first, then the gear. If one call throws, the catch logs it and
		/// every registration after it is skipped.
		/// </summary>
		public override void Initialize()
		{ 
			try
			{ 
				Engine.AddAutoParser(new MoviePlotTerm());
				Engine.AddAutoParser(new MovieActorTerm());
				Engine.AddAutoParser(new MovieReleaseTerm());
				Engine.AddAutoParser(new MovieWriterTerm());
				Engine.AddAutoParser(new MovieRatingTerm());
				Engine.AddGear(new MovieGear());
			} catch (Exception ex) {
				SynLogger.Log(this, "Initialize", ex);
			}
		}

		/// <summary>
		/// The five term classes differ only in their type, which is the parameter type of the
		/// matching MovieGear handler. Each constructor loads the same MediaInfo pattern set.
		/// </summary>
		public class MoviePlotTerm : SynData 
		{ 
			public MoviePlotTerm()
			{ 
				Data.LoadPatterns("MediaInfo");
			}
		}
		public class MovieActorTerm : SynData 
		{ 
			public MovieActorTerm()
			{ 
				Data.LoadPatterns("MediaInfo");
			}
		}
		public class MovieReleaseTerm : SynData 
		{ 
			public MovieReleaseTerm()
			{ 
				Data.LoadPatterns("MediaInfo");
			}
		}
		public class MovieWriterTerm : SynData 
		{ 
			public MovieWriterTerm()
			{ 
			Data.LoadPatterns("MediaInfo");
			}
		}
		public class MovieRatingTerm : SynData 
		{ 
			public MovieRatingTerm()
			{ 
				Data.LoadPatterns("MediaInfo");
			}
		}
		public class MovieGear : SynGear
		{  
			public void FindPlot(MoviePlotTerm cmd)
			{ 
				try
				{ 
				string subject = SynText.TextAfter(cmd.Data.Caller.Message,cmd.Data.Match.Value);
					
				// MoviesEngine has no fields, so creating one per request shares no state between
				// handlers or calls.
				MoviesEngine movies = new MoviesEngine();
				MoviesEngineResult movieData = movies.Search(subject);
				
					SynResponse response = new SynResponse();
					response.Description = subject + " Plot";

					// The poster is attached only when the search succeeded and PosterPath is
					// non-empty. Otherwise the response carries text alone.
					if (movieData.Success)
                    {  
						response.Message = SynText.Generate("MediaInfo", "findMoviePlot:found",subject,movieData.Plot);
                        if (movieData.HasImage)
                        {
                            response.ImagePath = movieData.PosterPath;
                        }

						cmd.Data.Caller.Respond(response);
                    }
					else
					{ 
					// After a failed search the result still holds its constructor defaults, so
					// the Plot passed to the notFound template is an empty string rather than
					// null.
					response.Message = SynText.Generate("MediaInfo", "findMoviePlot:notFound",subject,movieData.Plot);
						cmd.Data.Caller.Respond(response);
					}
				} catch (Exception ex) {
					SynLogger.Log(this, "FindPlot", ex);
				}	
			}
			/// <summary>
			/// Same flow as FindPlot, but it sends Actors, the attribute text exactly as returned
			/// in one string, to the template.
			/// </summary>
			public void FindActor(MovieActorTerm cmd)
			{ 
				try
				{ 
				string subject = SynText.TextAfter(cmd.Data.Caller.Message,cmd.Data.Match.Value);
					
				MoviesEngine movies = new MoviesEngine();
				MoviesEngineResult movieData = movies.Search(subject);
				
					SynResponse response = new SynResponse();
					response.Description = subject + " Actors";

					 if (movieData.Success)
                    {  
                        response.Message = SynText.Generate("MediaInfo", "findMovieActor:found",subject,movieData.Actors);
                        if (movieData.HasImage)
                        {
                            response.ImagePath = movieData.PosterPath;
                        }

                        cmd.Data.Caller.Respond(response);
                    }
					else
					{ 
                        response.Message = SynText.Generate("MediaInfo", "findMovieActor:notFound", subject, movieData.Actors);
						cmd.Data.Caller.Respond(response);
					}
				} catch (Exception ex) {
					SynLogger.Log(this, "FindActor", ex);
				}	
			}
			
			//release
			public void FindRelease(MovieReleaseTerm cmd)
			{ 
				try
				{ 
				string subject = SynText.TextAfter(cmd.Data.Caller.Message,cmd.Data.Match.Value);
									
				MoviesEngine movies = new MoviesEngine();
				MoviesEngineResult movieData = movies.Search(subject);
				
					SynResponse response = new SynResponse();
					response.Description = subject + " Release Date";

					 if (movieData.Success)
                    {
                        response.Message = SynText.Generate("MediaInfo", "findMovieRelease:found", subject, movieData.Released);
                        if (movieData.HasImage)
                        {
                            response.ImagePath = movieData.PosterPath;
                        }

                        cmd.Data.Caller.Respond(response);
                    }
					else
					{ 
                        response.Message = SynText.Generate("MediaInfo", "findMovieRelease:notFound",subject,movieData.Released);
						cmd.Data.Caller.Respond(response);
					}
				} catch (Exception ex) {
					SynLogger.Log(this, "FindRelease", ex);
				}	
			}
			/// <summary>
			/// Same flow as FindPlot, with Writer as the value sent to the template.
			/// </summary>
			public void FindWriter(MovieWriterTerm cmd)
			{ 
				try
				{ 
				string subject = SynText.TextAfter(cmd.Data.Caller.Message,cmd.Data.Match.Value);
					
				MoviesEngine movies = new MoviesEngine();
				MoviesEngineResult movieData = movies.Search(subject);
				
					SynResponse response = new SynResponse();
					response.Description = subject + " Writer";

					 if (movieData.Success)
                    {
                        response.Message = SynText.Generate("MediaInfo", "findMovieWriter:found", subject, movieData.Writer);
                        if (movieData.HasImage)
                        {
                            response.ImagePath = movieData.PosterPath;
                        }

                        cmd.Data.Caller.Respond(response);
                    }
					else
					{ 
                        response.Message = SynText.Generate("MediaInfo", "findMovieWriter:notFound", subject, movieData.Writer);
						cmd.Data.Caller.Respond(response);
					}
				} catch (Exception ex) {
					SynLogger.Log(this, "FindWriter", ex);
				}	
			}
			/// <summary>
			/// Unlike the other handlers, a successful search still counts as notFound when
			/// TotalRating is zero. That happens when MetaScore and ImdbRating both kept their
			/// default 0 because their attributes were missing or unparsable.
			/// </summary>
			public void FindRating(MovieRatingTerm cmd)
			{ 
				try
				{
					string subject = SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value);

					MoviesEngine movies = new MoviesEngine();
					MoviesEngineResult movieData = movies.Search(subject);

					SynResponse response = new SynResponse();
					response.Description = subject + " Ratings";

					if (movieData.Success && movieData.TotalRating != 0)
					{
						// Both numbers reach the template as integer strings, and ImdbRating is
						// tenfold. A metascore of 74 and an IMDb rating of 7.8 arrive as "74" and
						// "78". If only one parsed, the other shows as "0".
						response.Message = SynText.Generate("MediaInfo", "findMovieRating:found", subject, movieData.MetaScore.ToString(), movieData.ImdbRating.ToString());
						if (movieData.HasImage)
						{
							response.ImagePath = movieData.PosterPath;
						}

						cmd.Data.Caller.Respond(response);
					}
					else
					{
						// The notFound template receives only the title, with no rating arguments.
						response.Message = SynText.Generate("MediaInfo", "findMovieRating:notFound", subject);
						cmd.Data.Caller.Respond(response);
					}
				} catch (Exception ex) {
					SynLogger.Log(this, "FindRating", ex);
				}
			}
		}
	}
}
