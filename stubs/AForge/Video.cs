// Stand-in for AForge.NET 2.2 video (AForge.Video, AForge.Video.DirectShow, AForge.Controls): the cameras are stand-ins
// listed in Cameras.txt in the host's settings folder, each showing a drawn scene with a face that moves now and then.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AForge.Video;
using Syn.Engine;

namespace AForge.Video
{
    /// <summary>A source of video frames, which the player asks for the next one while it runs.</summary>
    public interface IVideoSource
    {
        bool IsRunning { get; }
        void Start();
        void SignalToStop();
        Bitmap NextFrame();
    }
}

namespace AForge.Video.DirectShow
{
    /// <summary>The device categories.</summary>
    public static class FilterCategory
    {
        public static readonly Guid VideoInputDevice = new Guid("860BB310-5D01-11d0-BD3B-00A0C911CE86");
    }

    /// <summary>A device: its name and the moniker that opens it.</summary>
    public class FilterInfo
    {
        public FilterInfo(string name, string monikerString) { Name = name; MonikerString = monikerString; }
        public string Name { get; }
        public string MonikerString { get; }
    }

    /// <summary>
    /// The cameras attached now: one name a line in Cameras.txt in the host's settings folder, read anew each time, so that
    /// editing the file plugs and unplugs cameras while the host runs. Without the file there is one camera.
    /// </summary>
    public class FilterInfoCollection : ReadOnlyCollection<FilterInfo>
    {
        private const string DefaultCamera = "Stand-in Camera";

        public FilterInfoCollection(Guid category) : base(Devices()) { }

        private static string ListFile => Path.Combine(SynEngine.Current?.SettingsDirectory ?? Path.GetTempPath(), "Cameras.txt");

        private static IList<FilterInfo> Devices()
        {
            var names = File.Exists(ListFile) ? File.ReadAllLines(ListFile).Select(n => n.Trim()).Where(n => n != "").ToArray() : new[] { DefaultCamera };
            return names.Select((name, i) => new FilterInfo(name, "@device:stand-in:" + i + ":" + name)).ToList();
        }
    }

    /// <summary>A frame size a camera offers.</summary>
    public class VideoCapabilities
    {
        public VideoCapabilities(Size frameSize) { FrameSize = frameSize; }
        public Size FrameSize { get; }
    }

    /// <summary>
    /// A stand-in camera. Its scene: a plain wall and a person (shoulders and a face with eyes and a mouth) who moves to
    /// another place every three seconds of frames (30 frames).
    /// </summary>
    public class VideoCaptureDevice : IVideoSource
    {
        private static readonly int[] places = { 160, 96, 224, 128, 200 };
        private int frames;

        /// <summary>Opens the camera of that moniker; every stand-in camera shows the same scene.</summary>
        public VideoCaptureDevice(string deviceMoniker) { }

        public VideoCapabilities[] VideoCapabilities { get; } = { new VideoCapabilities(new Size(640, 480)), new VideoCapabilities(new Size(320, 240)) };
        public VideoCapabilities VideoResolution { get; set; }
        public bool IsRunning { get; private set; }

        public void Start() => IsRunning = true;
        public void SignalToStop() => IsRunning = false;

        /// <summary>Draws the next frame at the chosen resolution (the first one offered when none is chosen).</summary>
        public Bitmap NextFrame()
        {
            var size = (VideoResolution ?? VideoCapabilities[0]).FrameSize;
            var image = new Bitmap(size.Width, size.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
            using (var g = Graphics.FromImage(image))
            {
                g.ScaleTransform(size.Width / 320f, size.Height / 240f);
                g.Clear(Color.FromArgb(110, 125, 120));
                int x = places[frames++ / 30 % places.Length], y = 110;
                Fill(g, Color.FromArgb(40, 60, 140), x, y + 130, 110, 70);
                Fill(g, Color.FromArgb(230, 190, 160), x, y, 48, 60);
                Fill(g, Color.FromArgb(45, 35, 35), x - 20, y - 12, 9, 6);
                Fill(g, Color.FromArgb(45, 35, 35), x + 20, y - 12, 9, 6);
                Fill(g, Color.FromArgb(140, 50, 60), x, y + 30, 20, 6);
            }
            return image;
        }

        /// <summary>Fills the ellipse of that centre and those radii.</summary>
        private static void Fill(Graphics g, Color color, int x, int y, int rx, int ry)
        {
            using (var brush = new SolidBrush(color)) g.FillEllipse(brush, x - rx, y - ry, 2 * rx, 2 * ry);
        }
    }
}

namespace AForge.Controls
{
    /// <summary>Shows a video source's frames, about ten a second, after handing each to NewFrame.</summary>
    public class VideoSourcePlayer : Control
    {
        public delegate void NewFrameHandler(object sender, ref Bitmap image);

        public event NewFrameHandler NewFrame;

        private readonly Timer timer = new Timer { Interval = 100 };
        private IVideoSource source;
        private Bitmap frame;

        public VideoSourcePlayer()
        {
            DoubleBuffered = true;
            timer.Tick += (s, e) => ShowNextFrame();
        }

        public Color BorderColor { get; set; } = Color.Black;

        public IVideoSource VideoSource
        {
            get => source;
            set
            {
                source = value;
                timer.Enabled = value != null;
            }
        }

        public void SignalToStop()
        {
            timer.Stop();
            source?.SignalToStop();
        }

        private void ShowNextFrame()
        {
            if (source == null || !source.IsRunning || IsDisposed) return;
            var image = source.NextFrame();
            NewFrame?.Invoke(this, ref image);
            if (IsDisposed) return;
            frame?.Dispose();
            frame = image;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (frame != null) e.Graphics.DrawImage(frame, ClientRectangle);
            using (var pen = new Pen(BorderColor)) e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1);
            base.OnPaint(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                timer.Dispose();
                frame?.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
