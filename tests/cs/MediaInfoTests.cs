using System.Linq;
using Syn.Engine;
using Xunit;
using static SynPluginsCs.Tests.Host;

namespace SynPluginsCs.Tests
{
    public class MediaInfoTests
    {
        /// <summary>Types the question and returns the one response it got.</summary>
        private static SynResponse Ask(string question)
        {
            // Type returns only message texts, so the full response, with its image path and
            // description, is then taken from the end of the engine's list.
            Assert.Single(Type(question));
            return Engine.Responses.Last();
        }

        [Fact]
        public void PlotOfAFilmComesWithItsPoster()
        {
            var response = Ask("what is the plot of Inception");
            Assert.Equal("The plot of Inception: A thief who steals corporate secrets through dream-sharing technology is given the task of planting an idea into the mind of a C.E.O.", response.Message);
            // A found plot carries the poster's address as its image, and its description joins
            // the title and the kind of answer.
            Assert.Equal("http://ia.media-imdb.com/images/M/tt1375666_SX300.jpg", response.ImagePath);
            Assert.Equal("Inception Plot", response.Description);

            response = Ask("tell me the plot of Flying Teapots");
            Assert.Equal("I could not find the plot of Flying Teapots.", response.Message);
            // A plot that is not found has no poster; the check accepts either null or empty.
            Assert.True(string.IsNullOrEmpty(response.ImagePath));
        }

        [Fact]
        public void ActorsOfAFilm()
        {
            Assert.Equal(new[] { "The actors in The Matrix: Keanu Reeves, Laurence Fishburne, Carrie-Anne Moss, Hugo Weaving." }, Type("who acted in The Matrix"));
            // The extra words "the movie" are dropped from the title that the reply repeats.
            Assert.Equal(new[] { "I could not find the actors in Silent Lighthouse." }, Type("who starred in the movie Silent Lighthouse"));
        }

        [Fact]
        public void ReleaseDateOfAFilm()
        {
            // Likewise, "the film" is not part of the title in the reply.
            Assert.Equal(new[] { "Casablanca was released on 23 Jan 1943." }, Type("what is the release date of the film Casablanca"));
            Assert.Equal(new[] { "I could not find the release date of Paper Comets." }, Type("release date of Paper Comets"));
        }

        [Fact]
        public void WriterOfAFilm()
        {
            Assert.Equal(new[] { "Toy Story was written by John Lasseter, Pete Docter, Andrew Stanton, Joe Ranft." }, Type("who wrote Toy Story"));
            Assert.Equal(new[] { "I could not find the writer of Marble Harbour." }, Type("who wrote Marble Harbour"));
        }

        [Fact]
        public void RatingsScaleTheImdbRatingBeforeMakingItWhole()
        {
            var response = Ask("ratings of Inception");
            // Both scores come in one sentence on a scale of 100, and the description again joins
            // the title and the kind of answer.
            Assert.Equal("Inception has a Metascore of 74 and an IMDb rating of 88, both out of 100.", response.Message);
            Assert.Equal("Inception Ratings", response.Description);
            Assert.Equal(new[] { "I could not find the ratings of Velvet Meridian." }, Type("what are the ratings of Velvet Meridian"));
        }
    }
}
