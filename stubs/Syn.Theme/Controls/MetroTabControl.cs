// Stand-in for the host engine's theme library (Syn.Theme): a plain tab control.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    public class MetroTabControl : TabControl
    {
        /// <summary>Whether the tab control can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }
    }
}
