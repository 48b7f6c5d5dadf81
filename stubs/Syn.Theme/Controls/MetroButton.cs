// Stand-in for the host engine's theme library (Syn.Theme): a plain button.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    public class MetroButton : Button
    {
        /// <summary>Whether the button can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }
    }
}
