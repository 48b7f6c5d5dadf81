// Stand-in for the host engine's theme library (Syn.Theme): a plain label.
using System.Windows.Forms;

namespace Syn.Theme.Controls
{
    public class MetroLabel : Label
    {
    }
}
