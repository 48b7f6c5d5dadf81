// Stand-in for the host engine's theme library (Syn.Theme): a list of text entries with values.
using System.Linq;
using System.Windows.Forms;

namespace Syn.Theme.Extension
{
    /// <summary>
    /// A plain list box whose entries are <see cref="MetroListBoxItem"/>s. Each entry shows its text;
    /// <see cref="ListBox.Items"/> holds the entries.
    /// </summary>
    public class MetroListBox : ListBox
    {
        /// <summary>Whether the list can take the focus.</summary>
        public bool UseSelectable
        {
            get => GetStyle(ControlStyles.Selectable);
            set => SetStyle(ControlStyles.Selectable, value);
        }

        /// <summary>The selected entry, or null when none is selected.</summary>
        public new MetroListBoxItem SelectedItem
        {
            get => base.SelectedItem as MetroListBoxItem;
            set => base.SelectedItem = value;
        }

        /// <summary>Adds an entry whose value is its text.</summary>
        public void AddItem(string text) => AddItem(text, text);

        /// <summary>Adds an entry showing <paramref name="text"/> and keeping <paramref name="value"/>.</summary>
        public void AddItem(string text, string value) => Items.Add(new MetroListBoxItem(text, value));

        /// <summary>Removes the entry; does nothing when it is null or not in the list.</summary>
        public void RemoveItem(MetroListBoxItem item)
        {
            if (item != null)
                Items.Remove(item);
        }

        /// <summary>Whether an entry has exactly this value (case-sensitive).</summary>
        public bool ContainsItem(string value) =>
            Items.OfType<MetroListBoxItem>().Any(item => item.Value == value);
    }
}
