/*
 * Runs the dictionary plug-in through the shared Host. Each test types a define line and checks
 * the text reply, which is built from the WordNet database's senses, synonym groups, definitions
 * and example sentences. Two check boxes on the settings page are changed through the live
 * settings panel, and the saved XML file is read back after each change. Every test shares one
 * engine and one settings folder, so each test that changes a box sets it back in a finally block;
 * later tests then see the plug-in enabled and listing every sense.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Syn.Engine;
using Xunit;

namespace SynPluginsCs.Tests
{
    /// <summary>DictionaryPlugin through the host, looking words up in Debian's WordNet database (bin/Contents/WordNet).</summary>
    public class DictionaryPluginTests
    {
        /// <summary>
        /// Reading Host.Engine here also builds and loads the shared engine on first use, so the
        /// lookup by name finds the loaded plug-in.
        /// </summary>
        private static SynPlugin Plugin => Host.Engine.Plugins["DictionaryPlugin"];

        /// <summary>A control of the plug-in's settings page, shown in the settings panel.</summary>
        private static CheckBox Control(string name)
        {
            // First throws if this plug-in has no icon in the settings panel.
            var icon = Host.Engine.SettingsPanel.Icons.First(i => i.Plugin == Plugin);
            Host.Engine.SettingsPanel.ShowPage(icon);
            // Passing true makes Find search nested containers too, and Single fails if no control
            // or more than one has the name.
            return (CheckBox)icon.Page.Controls.Find(name, true).Single();
        }

        /// <summary>
        /// Loads the file from disk, so it shows what the plug-in wrote rather than what it holds
        /// in memory.
        /// </summary>
        private static string Saved(string name) => XDocument.Load(Plugin.SettingsFilePath).Root.Element(name).Value;

        [Fact]
        public void DefineGivesEverySenseWithSynonymsDefinitionAndExamples()
        {
            // Single also checks that the line got exactly one response, so every sense must
            // arrive joined in that one text.
            var reply = Assert.Single(Host.Type("define dog"));
            Assert.StartsWith("dog:\n( dog, domestic dog and Canis familiaris ) \nDefinition: a member of the genus Canis", reply);
            Assert.Contains(". Example sentence:  \"the dog barked all night\"", reply);
            // This synonym group is a verb sense that also contains the word, so it shows that
            // senses other than nouns are listed while the common box is off.
            Assert.Contains("( chase, chase after, trail, tail, tag, give chase, dog, go after and track ) ", reply);
        }

        [Fact]
        public void CommonCheckBoxIsSavedAndGivesOnlyTheMostCommonNounSense()
        {
            // The saved value is checked again after the finally block, so the test also proves
            // that clearing the box is saved.
            try
            {
                Control("commonOnlyCheckBox").Checked = true;
                // Setting Checked is enough to write the file; no separate save call is made.
                Assert.Equal("True", Saved("common"));
                var reply = Assert.Single(Host.Type("define dog"));
                Assert.Contains("Canis familiaris", reply);
                // That phrase belongs to a verb sense, so its absence shows that only the most
                // common noun sense was given.
                Assert.DoesNotContain("chase after", reply);
            }
            finally { Control("commonOnlyCheckBox").Checked = false; }
            Assert.Equal("False", Saved("common"));
        }

        [Fact]
        public void UnknownWordGetsTheNotFoundReply()
        {
            // Comparing the whole list also checks that no other response came with the not-found
            // reply.
            Assert.Equal(new[] { "I found no definition of blorptangle." }, Host.Type("define blorptangle"));
        }

        [Fact]
        public void DisabledToggleIsSavedAndNothingIsAnswered()
        {
            // Precondition: the plug-in starts enabled, which the other tests rely on.
            Assert.True(Control("enableToggle").Checked);
            try
            {
                Control("enableToggle").Checked = false;
                Assert.Equal("False", Saved("enabled"));
                // A disabled plug-in answers with no response at all, not with an error message.
                Assert.Empty(Host.Type("define cat"));
            }
            finally { Control("enableToggle").Checked = true; }
            Assert.Equal("True", Saved("enabled"));
        }

        [Fact]
        public void CommonModeGivesNotFoundForAWordWithNoNounSense()
        {
            try
            {
                Control("commonOnlyCheckBox").Checked = true;
                // With the box on, only a noun sense is looked up, so a word that has no noun
                // sense gets the not-found reply.
                Assert.Equal(new[] { "I found no definition of quickly." }, Host.Type("define quickly"));
            }
            finally { Control("commonOnlyCheckBox").Checked = false; }
        }

        [Fact]
        public void MultiWordEntriesAreWrittenWithSpaces()
        {
            // The database keys this entry with an underscore (Lookup swaps spaces for
            // underscores), yet the reply lists its synonyms with spaces.
            var reply = Assert.Single(Host.Type("define ice cream"));
            Assert.Contains("( ice cream and icecream ) ", reply);
        }
    }
}
