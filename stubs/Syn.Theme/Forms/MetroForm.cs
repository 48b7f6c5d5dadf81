// Stand-in for the host engine's theme library (Syn.Theme): a plain form with theme settings.
using System.Windows.Forms;

namespace Syn.Theme.Forms
{
    /// <summary>A plain form that keeps the accent colour and theme it is given.</summary>
    public class MetroForm : Form
    {
        public MetroColorStyle Style { get; set; } = MetroColorStyle.Blue;

        public MetroThemeStyle Theme { get; set; } = MetroThemeStyle.Light;
    }
}
