// Stand-in for the host engine's theme library (Syn.Theme): an on/off switch, here a plain check box.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    /// <summary>An on/off switch. <see cref="CheckBox.Checked"/> is the state; the text follows it.</summary>
    public class MetroToggle : CheckBox
    {
        /// <summary>"On" when checked, "Off" when not, whatever text it was given.</summary>
        public override string Text
        {
            get => Checked ? "On" : "Off";
            set => base.Text = value;
        }

        /// <summary>Whether the switch can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }
    }
}
