using System;
using System.Windows.Forms;
using Syn.Engine;
using System.Xml;
using Syn.Theme.Extension;
using Syn.Theme.Controls;

namespace Skype
{
    // The requirement for the user interface
    // element to be a UserControl is also important, as that allows it to be nested in Syn's settings tabs. 
    // Syn settings interface watches for plugins that have UserControls defined, and adds an entry to the plugins
    // settings tab panel to reveal the plugins settings UserControl class.
    public partial class SkypePage : MetroUserControl
    {
        private Skype myOwner;

        /// <summary>
        /// Initializes a new instance of a page for the settings of Skype plugin.
        /// </summary>
        /// <param name="owner">The reference to the plugin owning this page.</param>
        public SkypePage(Skype owner)
        {
            try
            {
                // Passing the reference of the owner.
                this.myOwner = owner;
                // The controls exist only after InitializeComponent, so the list box and labels
                // below must be filled after this call.
                InitializeComponent();

                // Gets contact elements wherever its child.
                foreach (XmlElement contact in myOwner.SettingsFile.GetElementsByTagName("contact"))
                {
                    contactListBox.AddItem(contact.GetAttribute("name"), contact.GetAttribute("id"));
                }

                // Gets the boolean value addchoice. This is used to add the choice of contact names in real time.
                addChoiceCheckBox.Checked = Convert.ToBoolean(myOwner.SettingsFile.GetElementsByTagName("addchoice").Item(0).InnerText);
                addChoiceCheckBox.Text = SynText.Generate(myOwner, "page:addChoiceCheckBox");
                removeButton.Text = SynText.Generate(myOwner, "page:removeButton");
                addButton.Text = SynText.Generate(myOwner, "page:addButton");
                skypeNameLabel.Text = SynText.Generate(myOwner, "page:skypeNameLabel");
                skypeIDLabel.Text = SynText.Generate(myOwner, "page:skypeIDLabel");

            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "Constructor", ex);
            }
        }

        private void removeButton_Click(object sender, EventArgs e)
        {
            try
            {
                // Gets contact elements wherever its child.
                foreach (XmlNode contact in myOwner.SettingsFile.GetElementsByTagName("contact"))
                {
                    // Contacts are matched by name and ID, so when two contacts share a name the
                    // selected one is removed. With nothing selected, SelectedItem is null and the
                    // error is only logged.
                    if (contact.Attributes["name"].InnerText == contactListBox.SelectedItem.Text && contact.Attributes["id"].InnerText == contactListBox.SelectedItem.Value)
                    {
                        // RemoveChild is called on the document element, so contacts must be its
                        // direct children.
                        myOwner.SettingsFile.DocumentElement.RemoveChild(contact);
                        myOwner.SaveSettings();
                        // Refreshes the list box to represent the list of contacts.
                        contactListBox.RemoveItem(contactListBox.SelectedItem);
                        // The loop stops right after removal because changing the document during
                        // the loop also changes the list being walked.
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "removeButton_Click", ex);
            }
        }

        private void addButton_Click(object sender, EventArgs e)
        {
            try
            {
                // A contact needs both a name and an ID; otherwise the click does nothing and the
                // text boxes keep their contents. Duplicate names are not checked.
                if (!String.IsNullOrEmpty(nameTextBox.Text) && !String.IsNullOrEmpty(skypeIDTextBox.Text))
                {
                    XmlElement contact = myOwner.SettingsFile.CreateElement("contact");
                    // Because I am using attributes I did not need to hand input a Name node and an ID node. Instead
                    // I just added an attribute for each.
                    contact.SetAttribute("name", nameTextBox.Text);
                    contact.SetAttribute("id", skypeIDTextBox.Text);

                    // The list box is updated before the element is added, so if appending fails
                    // the list box can show a contact that is not saved.
                    contactListBox.AddItem(nameTextBox.Text, skypeIDTextBox.Text);

                    myOwner.SettingsFile.DocumentElement.AppendChild(contact);

                    // The setting is read from the file, not from the check box, though the two
                    // are kept equal by addChoiceCheckBox_CheckedChanged.
                    if (Convert.ToBoolean(myOwner.SettingsFile.GetElementsByTagName("addchoice").Item(0).InnerText))
                    {
                        // Adds the new contact name to be a speech recognizer choice.
                        myOwner.Engine.SpeechRecognizer.AddChoice(SynText.Generate(myOwner, "LoadContacts", nameTextBox.Text));
                    }

                    // Saving comes after the speech choice is added, so a failure in AddChoice
                    // leaves the new contact unsaved.
                    myOwner.SaveSettings();
                    // The text boxes are cleared only after a successful save.
                    nameTextBox.Clear();
                    skypeIDTextBox.Clear();
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "addButton_Click", ex);
            }
        }

        private void SkypePage_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:SkypePage"));
        }

        private void removeButton_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:removeButton"));
        }

        private void addButton_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:addButton"));
        }

        private void contactListBox_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:contactListBox"));
        }

        private void addChoiceCheckBox_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:addChoiceCheckBox"));
        }

        private void addChoiceCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                // The value is stored as "True" or "False" so Convert.ToBoolean can read it back
                // at startup and when contacts are added. Changing it does not add or remove
                // loaded speech choices until the next startup.
                myOwner.SettingsFile.GetElementsByTagName("addchoice").Item(0).InnerText = addChoiceCheckBox.Checked.ToString();
                myOwner.SaveSettings();
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "addChoiceCheckBox_CheckedChanged", ex);
            }
        }
    }
}
