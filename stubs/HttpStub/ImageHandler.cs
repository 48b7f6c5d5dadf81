// Stands in for: the image hosts that the other stand-in answers point to: the Yahoo weather
// condition images (l.yimg.com, 005), the search thumbnails (t0-t3.gstatic.com) and full images
// (images.example.com) and video thumbnails (videos.example.com/thumbs/) of the Google search
// results (003, 009), and OMDb posters (ia.media-imdb.com, 013). Each answer is a blank
// placeholder drawn at request: a plain size per host, a pale colour taken from the address,
// 24-bit colour (so the viewer can draw its numbers on it), GIF/PNG/JPEG by the file extension.
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace HttpStub
{
    class ImageHandler : Handler
    {
        public static readonly Size Condition = new Size(52, 52);
        public static readonly Size Thumbnail = new Size(150, 112);
        public static readonly Size FullImage = new Size(640, 480);
        public static readonly Size VideoThumbnail = new Size(120, 90);
        public static readonly Size Poster = new Size(300, 444);

        // host, path prefix, size
        static readonly object[][] Hosts =
        {
            new object[] { "l.yimg.com", "/a/i/us/we/52/", Condition },
            new object[] { "t0.gstatic.com", "/images", Thumbnail },
            new object[] { "t1.gstatic.com", "/images", Thumbnail },
            new object[] { "t2.gstatic.com", "/images", Thumbnail },
            new object[] { "t3.gstatic.com", "/images", Thumbnail },
            new object[] { "images.example.com", "/", FullImage },
            new object[] { "videos.example.com", "/thumbs/", VideoThumbnail },
            new object[] { "ia.media-imdb.com", "/images/M/", Poster },
        };

        static object[] Find(string host, string path)
        {
            return Hosts.FirstOrDefault(h => (string)h[0] == host && path.StartsWith((string)h[1]));
        }

        public override bool Accepts(string host, string path)
        {
            return Find(host, path) != null;
        }

        public override Reply Handle(Request request)
        {
            var size = (Size)Find(request.Host, request.Path)[2];
            string address = request.Host + request.Path + "?" + string.Join("&", request.Query.Select(q => q.Key + "=" + q.Value));
            uint hash = 2166136261;
            foreach (char c in address) hash = (hash ^ c) * 16777619;
            Color colour = Color.FromArgb(170 + (int)(hash % 80), 170 + (int)(hash / 80 % 80), 170 + (int)(hash / 6400 % 80));

            string path = request.Path.ToLowerInvariant();
            ImageFormat format = path.EndsWith(".gif") ? ImageFormat.Gif : path.EndsWith(".png") ? ImageFormat.Png : ImageFormat.Jpeg;
            string type = format == ImageFormat.Gif ? "image/gif" : format == ImageFormat.Png ? "image/png" : "image/jpeg";

            using (var bitmap = new Bitmap(size.Width, size.Height, PixelFormat.Format24bppRgb))
            using (var ms = new MemoryStream())
            {
                using (Graphics g = Graphics.FromImage(bitmap)) g.Clear(colour);
                bitmap.Save(ms, format);
                return new Reply { ContentType = type, Body = ms.ToArray() };
            }
        }
    }
}
