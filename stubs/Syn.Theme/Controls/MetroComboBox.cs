// Stand-in for the host engine's theme library (Syn.Theme): a plain combo box.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    public class MetroComboBox : ComboBox
    {
        /// <summary>Hint text for an empty box. It is kept but not drawn.</summary>
        public string PromptText { get; set; } = "";

        /// <summary>Whether the combo box can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }
    }
}
