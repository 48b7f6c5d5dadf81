// Stand-in for the host engine's utility library (Syn.Utility): the helper MediaSearch and ImageExplorerControl call.
using System.Drawing;
using System.IO;
using System.Net;

namespace Syn.Utility
{
    public static partial class SynFunctionUtility
    {
        /// <summary>Downloads the image at the address.</summary>
        public static Image GetImageFromURL(string url)
        {
            using (var client = new WebClient())
                return Image.FromStream(new MemoryStream(client.DownloadData(url)));
        }
    }
}
