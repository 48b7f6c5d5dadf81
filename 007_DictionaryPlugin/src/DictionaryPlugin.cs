/*
 * Answers a dictionary command by looking the requested term up in WordNet and replying with its
 * synonyms, definitions and example sentences. Initialize builds a shared WordNet engine, adds a
 * settings page, registers DefineTerm as an auto parser and adds DictionaryGear, whose Define
 * method handles each match. Define rereads the "enabled" and "common" settings on every call, so
 * changes saved from the page apply to the next command. Define depends on the static engine that
 * Initialize sets.
 */
using System;
using System.Collections.Generic;
using Syn.Engine;

namespace DictionaryPlugin
{
    //Main class for the plugin
    //Deals with setting up access to Synapse functions, objects and such
    public class DictionaryPlugin : SynPlugin
    {
        #region Data structure

        public class DefineTerm : SynData
        {
            public DefineTerm()
                : base()
            {
                // Loads the patterns stored under the plugin's name into this instance's data.
                Data.LoadPatterns("DictionaryPlugin");
            }
        }

        #endregion

        #region Gear structure

        public class DictionaryGear : SynGear
        {
            /// <summary>
            /// Any exception, including settings text that Convert.ToBoolean cannot parse, is
            /// caught by the outer catch and logged, and no reply is sent.
            /// </summary>
            public void Define(DefineTerm cmd)
            {
                try
                {
                    SynPlugin dictionaryPlugin = SynPlugin.GetPlugin("DictionaryPlugin");

                    // These settings are read on each call rather than cached, so a change from
                    // the settings page needs no reinitialization.
                    bool enabled = System.Convert.ToBoolean(dictionaryPlugin.SettingsFile.GetElementsByTagName("enabled").Item(0).InnerText);
                    bool common = System.Convert.ToBoolean(dictionaryPlugin.SettingsFile.GetElementsByTagName("common").Item(0).InnerText);

                    if (enabled)
                    {
                        // The term is taken from the caller's message and the matched text; when
                        // it is empty, no reply is sent at all.
                        string lookup = Syn.Engine.SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value);
                        LAIR.Collections.Generic.Set<Syn.WordNet.SynSet> synSets = null;
                        List<string> wordDefinitions = new List<string>();

                        if (lookup != "")
                        {
                            try
                            {
                                // In common mode only the most common noun sense is fetched. It is
                                // wrapped in a one-item set so that one formatting loop serves
                                // both modes. A null result leaves synSets null.
                                if (!common)
                                {
                                    synSets = wordNetEngine.GetSynSets(lookup);
                                }
                                else
                                {
                                    var cSet = wordNetEngine.GetMostCommonSynSet(lookup, Syn.WordNet.WordNetEngine.POS.Noun);

                                    if (cSet != null)
                                    {
                                        synSets = new LAIR.Collections.Generic.Set<Syn.WordNet.SynSet>
                                        (
                                            new Syn.WordNet.SynSet[] { cSet }
                                        );
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                // A failed lookup is logged and leaves synSets null, which leads
                                // to the not-found reply instead of ending the method.
                                SynLogger.Log(this, "Define", ex);
                            }

                            // A non-null but empty set still takes this branch and sends the found
                            // reply with an empty definition list.
                            if (synSets != null)
                            {
                                foreach (Syn.WordNet.SynSet synSet in synSets)
                                {
                                    string synonyms = SynText.GetFormattedSentence(synSet.Words);

                                    // Underscores that join multi-word entries become spaces; for
                                    // example, formatted text "ice_cream" becomes "( ice cream )
                                    // ".
                                    synonyms = "( " + synonyms.Replace("_", " ") + " ) ";

                                    string sentenceWithExample = "";

                                    foreach (string sentenceInformation in SynText.GetWords(synSet.Gloss, ";"))
                                    {
                                        // The gloss is split on semicolons. A piece that starts
                                        // with a space and a double quote is labelled as an
                                        // example, and any other piece as a definition. For the
                                        // pieces "a fruit" and ` "ate one"`, the result is
                                        // `Definition: a fruit. Example sentence:  "ate one"`.
                                        if (sentenceInformation.StartsWith(" \""))
                                        {
                                            sentenceWithExample += ". Example sentence: " + sentenceInformation;
                                        }
                                        else
                                        {
                                            sentenceWithExample += "Definition: " + sentenceInformation;
                                        }
                                    }

                                    wordDefinitions.Add(synonyms + "\n" + sentenceWithExample);
                                }

                                string message = "";

                                foreach (string synSetWordDef in wordDefinitions)
                                {
                                    message += synSetWordDef + "\n";
                                }

                                cmd.Data.Caller.Respond(new SynResponse()
                                {
                                    Description = SynText.Generate(dictionaryPlugin, "define:title"),
                                    Message = SynText.Generate(dictionaryPlugin, "define:found", lookup, message)
                                });
                            }
                            else
                            {
                                cmd.Data.Caller.Respond(new SynResponse()
                                {
                                    Description = SynText.Generate(dictionaryPlugin, "define:title"),
                                    Message = SynText.Generate(dictionaryPlugin, "define:notFound", lookup)
                                });
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "Define", ex);
                }
            }
        }

        #endregion

        /// <summary>
        /// Every gear instance shares this engine. It stays null until Initialize builds it; a
        /// lookup on null throws inside Define's inner try, is logged, and produces the not-found
        /// reply.
        /// </summary>
        private static Syn.WordNet.WordNetEngine wordNetEngine;

        /// <summary>
        /// Everything runs inside one try, so if the WordNet engine cannot be built, the page, the
        /// parser and the gear are never registered.
        /// </summary>
        public override void Initialize()
        {
            try
            {
                wordNetEngine = new Syn.WordNet.WordNetEngine(Engine.ContentsDirectory + @"\WordNet\", false);

                /*
                 * Set up the plugin to be displayed in the Synapse Settings Panel
                 * A SynIcon encapsulates all needed information to make that happen
                 */
                DictionaryPluginPage dictionaryPage = new DictionaryPluginPage(this);

                // Set up a SynIcon, used for a plugin top level
                SynIcon synIcon = new SynIcon();
                synIcon.Page = dictionaryPage;
                synIcon.Title = SynText.Generate(this, "icon:title");
                synIcon.Description = SynText.Generate(this, "icon:description");
                synIcon.Plugin = this;
                synIcon.DisplayImage = global::DictionaryPlugin.Properties.Resources.DictionaryImage;

                // Add the SynIcon to the Settings Panel
                Engine.SettingsPanel.AddIcon(synIcon);

                Engine.AddAutoParser(new DefineTerm());

                Engine.AddGear(new DictionaryGear());
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "Initialize", ex);
            }
        }
    }
}
