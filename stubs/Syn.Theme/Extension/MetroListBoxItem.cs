// Stand-in for the host engine's theme library (Syn.Theme): an entry of a MetroListBox.
namespace Syn.Theme.Extension
{
    /// <summary>An entry of a <see cref="MetroListBox"/>: the shown text and a value kept with it.</summary>
    public class MetroListBoxItem
    {
        public MetroListBoxItem(string text, string value)
        {
            Text = text;
            Value = value;
        }

        public string Text { get; }

        public string Value { get; }

        public override string ToString() => Text;
    }
}
