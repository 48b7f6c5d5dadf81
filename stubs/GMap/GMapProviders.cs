// Stand-in for GMap.NET (GMap.NET.MapProviders): the map providers, known by name; they serve no tiles here.
using System.Collections.Generic;
using System.Linq;

namespace GMap.NET.MapProviders
{
    public class GMapProvider
    {
        internal GMapProvider(string name) { Name = name; }
        public string Name { get; }
    }

    public static class GMapProviders
    {
        private static readonly List<GMapProvider> list = new[] { "BingMap", "GoogleMap", "OpenStreetMap", "CzechMap", "YahooMap" }
            .Select(name => new GMapProvider(name)).ToList();

        /// <summary>The provider of that name; null when there is none.</summary>
        public static GMapProvider TryGetProvider(string name) => list.FirstOrDefault(p => p.Name == name);
    }
}
