// Stand-in for the host engine's theme library (Syn.Theme): a small dialog that asks for one line of text.
using System.Drawing;
using System.Windows.Forms;

namespace Syn.Theme.Extension
{
    /// <summary>
    /// A dialog with a prompt, a text box and OK/Cancel. ShowDialog returns OK or Cancel;
    /// <see cref="TextResult"/> then holds the typed text.
    /// </summary>
    public class MetroInputBox : Form
    {
        private readonly Label titleLabel;
        private readonly TextBox inputBox;

        public MetroInputBox()
        {
            titleLabel = new Label { Location = new Point(12, 12), Size = new Size(360, 36) };
            inputBox = new TextBox { Location = new Point(12, 52), Size = new Size(360, 20) };
            var okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(216, 84), Size = new Size(75, 25) };
            var cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(297, 84), Size = new Size(75, 25) };

            Controls.AddRange(new Control[] { titleLabel, inputBox, okButton, cancelButton });
            AcceptButton = okButton;
            CancelButton = cancelButton;
            ClientSize = new Size(384, 121);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
        }

        /// <summary>The prompt shown above the text box.</summary>
        public string TitleText
        {
            get => titleLabel.Text;
            set => titleLabel.Text = value;
        }

        /// <summary>The text typed into the box.</summary>
        public string TextResult => inputBox.Text;
    }
}
