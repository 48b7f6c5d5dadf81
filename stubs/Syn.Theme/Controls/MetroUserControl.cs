// Stand-in for the host engine's theme library (Syn.Theme): the base of the settings pages.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    /// <summary>A plain user control; plug-in settings pages derive from it.</summary>
    public class MetroUserControl : UserControl
    {
    }
}
