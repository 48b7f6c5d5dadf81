// Stand-in for the host engine's theme library (Syn.Theme): a plain track bar.
using System;
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    /// <summary>
    /// A track bar that allows a transparent back colour, runs from 0 to 100 by default and
    /// reports user moves through a <see cref="ScrollEventHandler"/>.
    /// </summary>
    public class MetroTrackBar : TrackBar
    {
        public MetroTrackBar()
        {
            // The designers set Color.Transparent, which a plain track bar refuses.
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            Maximum = 100;
        }

        /// <summary>Raised when the user moves the slider, after <see cref="TrackBar.Value"/> has changed.
        /// Setting Value from code does not raise it.</summary>
        public new event ScrollEventHandler Scroll;

        protected override void OnScroll(EventArgs e)
        {
            base.OnScroll(e);
            Scroll?.Invoke(this, new ScrollEventArgs(ScrollEventType.ThumbPosition, Value));
        }
    }
}
