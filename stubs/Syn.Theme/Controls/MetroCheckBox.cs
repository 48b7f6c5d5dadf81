// Stand-in for the host engine's theme library (Syn.Theme): a plain check box.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    public class MetroCheckBox : CheckBox
    {
        /// <summary>Whether the check box can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }
    }
}
