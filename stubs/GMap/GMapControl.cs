// Stand-in for GMap.NET (GMap.NET.WindowsForms): a map control that keeps its provider, the place it is centred on and
// its zoom within its bounds, and paints a blank map with them written on it (also its Text); no tiles, no geocoding.
using System;
using System.Drawing;
using System.Windows.Forms;
using GMap.NET.MapProviders;

namespace GMap.NET
{
    public enum GeoCoderStatusCode { G_GEO_SUCCESS, G_GEO_BAD_REQUEST }
}

namespace GMap.NET.WindowsForms
{
    public class GMapControl : UserControl
    {
        private GMapProvider provider;
        private string place = "";
        private double zoom;

        public GMapControl()
        {
            BackColor = Color.FromArgb(229, 227, 223);
            DoubleBuffered = true;
            Describe();
        }

        public GMapProvider MapProvider
        {
            get => provider;
            set { provider = value; Describe(); }
        }

        public int MinZoom { get; set; } = 2;
        public int MaxZoom { get; set; } = 17;

        /// <summary>The zoom, kept within MinZoom and MaxZoom.</summary>
        public double Zoom
        {
            get => zoom;
            set { zoom = Math.Max(MinZoom, Math.Min(MaxZoom, value)); Describe(); }
        }

        /// <summary>Centres the map on the place the keywords name.</summary>
        public GeoCoderStatusCode SetPositionByKeywords(string keys)
        {
            if (string.IsNullOrWhiteSpace(keys)) return GeoCoderStatusCode.G_GEO_BAD_REQUEST;
            place = keys.Trim();
            Describe();
            return GeoCoderStatusCode.G_GEO_SUCCESS;
        }

        private void Describe()
        {
            Text = place + " - " + (provider?.Name ?? "no provider") + " - zoom " + zoom;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var centre = new Point(ClientSize.Width / 2, ClientSize.Height / 2);
            e.Graphics.FillEllipse(Brushes.Red, centre.X - 5, centre.Y - 5, 10, 10);
            using (var format = new StringFormat { Alignment = StringAlignment.Center })
                e.Graphics.DrawString(Text.Replace(" - ", "\n"), Font, Brushes.Black, new RectangleF(0, centre.Y + 10, ClientSize.Width, ClientSize.Height), format);
        }
    }
}
