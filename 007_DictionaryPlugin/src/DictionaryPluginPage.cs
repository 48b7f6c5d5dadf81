/*
 * Shows the plugin's "enabled" and "common" settings as a toggle and a checkbox. Each change is
 * written straight back to the owner's settings file and saved at once.
 */
using Syn.Engine;
using System;
using System.Windows.Forms;

namespace DictionaryPlugin
{
    public partial class DictionaryPluginPage : Syn.Theme.Controls.MetroUserControl
    {
        DictionaryPlugin myOwner;

        #region Constructors

        public DictionaryPluginPage(DictionaryPlugin owner)
            : base()
        {
            try
            {
                // The owner must be stored first, because the text lookups and both handlers read
                // its settings.
                myOwner = owner;

                InitializeComponent();

                // Connect to text values
                dictionaryLabel.Text = SynText.Generate(myOwner, "page:dictionaryLabel");
                commonOnlyCheckBox.Text = SynText.Generate(myOwner, "page:commonOnlyCheckBox");

                // Setup the toggle state from the settings file
                enableToggle.Checked = System.Convert.ToBoolean(myOwner.SettingsFile.GetElementsByTagName("enabled").Item(0).InnerText);
                // InitializeComponent has already attached both handlers, so if assigning Checked
                // raises CheckedChanged, the handler writes the same value back and saves it.
                commonOnlyCheckBox.Checked = System.Convert.ToBoolean(myOwner.SettingsFile.GetElementsByTagName("common").Item(0).InnerText);
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "Constructor", ex);
            }
        }

        #endregion

        private void commonOnlyCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                // bool.ToString writes "True" or "False", which Convert.ToBoolean parses back both
                // here in the constructor and in Define, where the new value takes effect on the
                // next call.
                myOwner.SettingsFile.GetElementsByTagName("common").Item(0).InnerText = commonOnlyCheckBox.Checked.ToString();
                myOwner.SaveSettings();
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "commonOnlyCheckBox_CheckedChanged", ex);
            }
        }

        private void enableToggle_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                myOwner.SettingsFile.GetElementsByTagName("enabled").Item(0).InnerText = enableToggle.Checked.ToString();
                myOwner.SaveSettings();
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "enableToggle_CheckedChanged", ex);
            }
        }
    }
}
