// Stand-in for the host engine's theme library (Syn.Theme): a plain panel.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    /// <summary>A plain panel. The scroll bar settings are kept but the standard scroll bars are drawn.</summary>
    public class MetroPanel : Panel
    {
        public bool HorizontalScrollbarBarColor { get; set; } = true;

        public bool HorizontalScrollbarHighlightOnWheel { get; set; }

        public int HorizontalScrollbarSize { get; set; } = 10;

        public bool VerticalScrollbarBarColor { get; set; } = true;

        public bool VerticalScrollbarHighlightOnWheel { get; set; }

        public int VerticalScrollbarSize { get; set; } = 10;
    }
}
