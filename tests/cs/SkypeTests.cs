/*
 * Tests the plug-in that calls contacts by name: the call command, the numbered contact list,
 * spotting contact names in any message, speech choices, and the settings page that adds and
 * removes contacts. A call opens a skype: address, and the desktop opener set up by Host writes
 * what it opens into opened.log in the settings folder, so tests read that file. Contacts live in
 * the plug-in's settings XML. Every test shares one engine, so a test that removes contacts puts
 * them back, and page tests add names that no other test checks for.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Linq;
using Syn.Engine;
using Xunit;
using static SynPluginsCs.Tests.Host;

namespace SynPluginsCs.Tests
{
    public class SkypeTests
    {
        /// <summary>
        /// Reading Engine also builds the shared engine on first use, so the plug-in can be found
        /// by name.
        /// </summary>
        private static SynPlugin Plugin => Engine.Plugins["Skype"];

        private static T Find<T>(string name) where T : Control
        {
            var icon = Engine.SettingsPanel.Icons.First(i => i.Plugin == Plugin);
            // The page is shown before it is searched, so the controls returned are the ones on
            // the panel.
            Engine.SettingsPanel.ShowPage(icon);
            // Find searches nested containers too, and Single fails if no control or more than one
            // has the name.
            return (T)icon.Page.Controls.Find(name, true).Single();
        }

        /// <summary>
        /// The data types belong to the plug-in, so their properties are read by reflection; the
        /// cast assumes a string property.
        /// </summary>
        private static string Value(object data, string property) => (string)data.GetType().GetProperty(property).GetValue(data);

        /// <summary>
        /// Loads the file from disk on each call, so it shows what the page last saved.
        /// </summary>
        private static XDocument Saved() => XDocument.Load(Plugin.SettingsFilePath);

        private static void AddOnPage(string name, string id)
        {
            Find<TextBox>("nameTextBox").Text = name;
            Find<TextBox>("skypeIDTextBox").Text = id;
            // Adds in the way a user would. As PageNeedsANameAndAnId shows, nothing is added
            // unless both boxes are filled.
            Find<Button>("addButton").PerformClick();
        }

        [Fact]
        public void SendsItsReadyMessage()
        {
            Assert.Contains(Engine.Responses, r => r.Message == "Skype is ready");
        }

        [Fact]
        public void CallsAContact()
        {
            // The name is typed in lower case yet still matches the saved contact.
            Assert.Contains("Calling Lena Ross on Skype.", Type("call lena ross"));
            // The contact's ID, not its name, goes into the skype: address, followed by ?call.
            Assert.Contains("(opens) skype:lena.ross?call", File.ReadAllLines(Path.Combine(Engine.SettingsDirectory, "opened.log")));
        }

        [Fact]
        public void CallsNobodyWithoutAKnownName()
        {
            // An unknown name gets no reply that starts with Calling; other replies are allowed.
            Assert.DoesNotContain(Type("call Quentin Vale"), m => m.StartsWith("Calling"));
        }

        [Fact]
        public void ListsTheContactsNumbered()
        {
            int before = Engine.Responses.Count;
            Type("show my skype contacts");
            // The reply is taken by index so that its spoken text can be read. It speaks a short
            // line, while its message holds the numbered list, one contact per line.
            var reply = Engine.Responses[before];
            Assert.Equal("Here are your Skype contacts.", reply.ToSpeak);
            Assert.StartsWith("1. Echo Team" + Environment.NewLine + "2. Lena Ross", reply.Message);
        }

        [Fact]
        public void SaysSoWhenThereAreNoContacts()
        {
            // ToList copies the nodes first, because GetElementsByTagName returns a live list that
            // would shrink while they are removed.
            var contacts = Plugin.SettingsFile.GetElementsByTagName("contact").Cast<XmlNode>().ToList();
            contacts.ForEach(c => Plugin.SettingsFile.DocumentElement.RemoveChild(c));
            try
            {
                // Only the in-memory document changed, so this shows that the command reads
                // contacts from it each time.
                Assert.Equal(new[] { "You have no Skype contacts." }, Type("list my skype contacts"));
            }
            finally
            {
                // Puts the removed nodes back, so later tests find their contacts again.
                contacts.ForEach(c => Plugin.SettingsFile.DocumentElement.AppendChild(c));
            }
        }

        [Fact]
        public void RecognisesContactNamesInAnyMessage()
        {
            // Names are found anywhere in a sentence, whatever their case, and each one found adds
            // a context item that holds its name and ID.
            Type("Lena Ross and ECHO TEAM are late");
            var users = Engine.MainCaller.Context.Items.Where(d => d.GetType().Name == "SkypeUserData")
                .Select(d => Value(d, "UserName") + "=" + Value(d, "UserID")).OrderBy(s => s);
            // The pairs are sorted above, so the order in which the names were found does not
            // matter.
            Assert.Equal(new[] { "Echo Team=echo123", "Lena Ross=lena.ross" }, users);
        }

        [Fact]
        public void LoadsSpeechChoicesWhenAddChoiceIsTrue()
        {
            // The speech choices are "call" plus each contact name; they are loaded while the
            // add-choice setting is on.
            Assert.Contains("call Echo Team", Engine.SpeechRecognizer.Choices);
            Assert.Contains("call Lena Ross", Engine.SpeechRecognizer.Choices);
        }

        [Fact]
        public void PageAddsAContactAndItsSpeechChoice()
        {
            AddOnPage("Mira Cole", "mira.cole");
            // Adding saves the contact with its name and id attributes, adds its speech choice,
            // clears the name box and makes the contact callable at once.
            Assert.Contains(Saved().Root.Elements("contact"), c => (string)c.Attribute("name") == "Mira Cole" && (string)c.Attribute("id") == "mira.cole");
            Assert.Contains("call Mira Cole", Engine.SpeechRecognizer.Choices);
            Assert.Equal("", Find<TextBox>("nameTextBox").Text);
            Assert.Contains("Calling Mira Cole on Skype.", Type("call mira cole"));
        }

        [Fact]
        public void PageNeedsANameAndAnId()
        {
            try
            {
                // With an empty ID nothing is saved and the name box keeps its text; finally
                // clears the box so later adds start empty.
                AddOnPage("Noor Fenn", "");
                Assert.DoesNotContain(Saved().Root.Elements("contact"), c => (string)c.Attribute("name") == "Noor Fenn");
                Assert.Equal("Noor Fenn", Find<TextBox>("nameTextBox").Text);
            }
            finally
            {
                Find<TextBox>("nameTextBox").Clear();
            }
        }

        [Fact]
        public void PageRemovesTheSelectedContact()
        {
            AddOnPage("Pia Dunn", "pia.dunn");
            AddOnPage("Pia Dunn", "pia.dunn.work");
            var list = Find<ListBox>("contactListBox");
            // Of two contacts of the same name, the selected one is removed.
            list.SelectedItem = list.Items.Cast<object>().Last(i => i.ToString() == "Pia Dunn");
            // Two contacts share one name, so this checks that removal works on the selected entry
            // rather than on the name: the later entry, with the second ID, is removed and the
            // first one stays.
            Find<Button>("removeButton").PerformClick();
            Assert.Equal(new[] { "pia.dunn" }, Saved().Root.Elements("contact").Where(c => (string)c.Attribute("name") == "Pia Dunn").Select(c => (string)c.Attribute("id")));
            list.SelectedItem = list.Items.Cast<object>().First(i => i.ToString() == "Pia Dunn");
            Find<Button>("removeButton").PerformClick();
            // After the second removal the name is gone from the file, from the list box and from
            // the names that can be called.
            Assert.DoesNotContain(Saved().Root.Elements("contact"), c => (string)c.Attribute("name") == "Pia Dunn");
            Assert.DoesNotContain(list.Items.Cast<object>(), i => i.ToString() == "Pia Dunn");
            Assert.DoesNotContain("Calling Pia Dunn on Skype.", Type("call pia dunn"));
        }

        [Fact]
        public void PageSavesTheAddChoiceCheckBox()
        {
            var box = Find<CheckBox>("addChoiceCheckBox");
            try
            {
                // Unchecking is saved at once. Finally checks the box again, and the saved True is
                // read back after the try.
                box.Checked = false;
                Assert.Equal("False", Saved().Root.Element("addchoice").Value);
            }
            finally
            {
                box.Checked = true;
            }
            Assert.Equal("True", Saved().Root.Element("addchoice").Value);
        }

        [Fact]
        public void HoverShowsHelp()
        {
            var button = Find<Button>("addButton");
            // Invoking OnMouseEnter stands in for the mouse entering the Add button, which puts
            // that button's help text in the panel's information area.
            typeof(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(button, new object[] { EventArgs.Empty });
            Assert.Equal("Adds the contact: a name and a Skype ID are needed.", Engine.SettingsPanel.Information);
        }
    }
}
