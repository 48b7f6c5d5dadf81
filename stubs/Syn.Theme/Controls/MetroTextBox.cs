// Stand-in for the host engine's theme library (Syn.Theme): a plain text box.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    public class MetroTextBox : TextBox
    {
        /// <summary>Whether the text box can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }
    }
}
