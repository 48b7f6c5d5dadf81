using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Xml;

using Syn.Engine;

using Skype.Properties;

// This is a tutorial file for Syn. This file will help walk you through the steps to
// increase Syn's functionality. The verbose, labeled comments will be helpful to get a
// bird's eye understanding of the process needed to successfully create a plugin for
// Syn.

namespace Skype
{
    public class Skype : SynPlugin
    {
        public override void Initialize()
        {
            try
            {
                // Step 1: These methods register the _Speech Parsers_, which set out to parse a string of words (uttered, or
                // the Text of an SynMessage), looking for terms and phrases described in data classes.
                
                Engine.AddAutoParser(new CallSkypeTerm());
                Engine.AddAutoParser(new SkypeListTerm());
                Engine.AddParser(new SkypeUserParser());
                // Step 2: This method registers the _Service_, a method that does what a user specifies on command.
                Engine.AddGear(new SkypeGear());
            
                // The "addchoice" setting is stored as text and parsed with Convert.ToBoolean, so
                // it must read "True" or "False"; any other text throws and skips the icon and
                // ready toast below.
                if (Convert.ToBoolean(SettingsFile.GetElementsByTagName("addchoice").Item(0).InnerText))
                {
                    List<string> nameChoices = new List<string>();
            
                    // Each contact name is wrapped in the "LoadContacts" text pattern before being
                    // loaded, so recognized choices are whole phrases rather than bare names.
                    foreach (XmlElement contact in SettingsFile.GetElementsByTagName("contact"))
                    {
                        nameChoices.Add(SynText.Generate(this, "LoadContacts", contact.GetAttribute("name")));
                    }
            
                    // Choices are loaded once at startup, so contacts added later reach the
                    // recognizer only through the settings page's AddChoice call.
                    Engine.SpeechRecognizer.LoadChoices(nameChoices);
                }
            
                // Step 3: Create an icon to be displayed.
                SynIcon icon = new SynIcon();
                // Here we just pass a reference to this class, then Syn will find the methods this plugin already has
                // to register icons, prompts, and actions.
                icon.Plugin = this;
                // Here we pass in our instance of the settingsPage that allows the user to change the settings of the plugin.
                icon.Page = new SkypePage(this);
                icon.Title = SynText.Generate(this, "icon:title");
                icon.Description = SynText.Generate(this, "icon:description");
                icon.DisplayImage = Resources.SkypeImage;
                // This method call will register our icon with SynEngine/SynStage.
                Engine.SettingsPanel.AddIcon(icon);
            
                // Step 4: Check for completition
                SynResponse toast = new SynResponse();
                toast.Priority = SynResponse.ResponsePriority.Low;
                toast.Speak = false;
                toast.Message = SynText.Generate(this, "icon:ready");
                Engine.ServiceCaller.Respond(toast);
            }
            catch (Exception ex)
            {
                // Any failure in the steps above is only logged, so the plugin can load with some
                // parsers, choices or its icon missing.
                SynLogger.Log(this, "Initialize", ex);
            }
        }

        public class SkypeUserData : SynData
        {
            // Properties are general purpose accessors that also contain storage for data. They
            // are "values with behaviors" -- they can return the values you've stored
            // in them the same way a variable can, but they are more flexible because they
            // can also execute code when values are read or written.
            public String UserName { get; set; }
            public String UserID { get; set; }
        }

        // A unit of analysis. It attempts to find data within the phrase spoken by the user. It
        // looks specifically for terms that could be a Skype user's own username, if found a 
        // SkypeUserData object is created.
        // For this type of Parser, it makes more sense to search straight in the SynMessage the word in the list of
        // acceptable words then match them to their Syn.Tome.XML counterpart.
        public class SkypeUserParser : SynParser
        {
            public override void Parse(SynCaller caller)
            {
                // The plugin is looked up by the name "Skype" rather than passed in, so that name
                // must match the plugin's registered name.
                SynPlugin plugin = SynPlugin.GetPlugin("Skype");

                foreach (XmlElement contact in plugin.SettingsFile.GetElementsByTagName("contact"))
                {
                    // The contact name is lowercased before matching, so matching assumes the
                    // message text can be compared in lower case.
                    foreach (SynMatch match in SynHelper.GetMatches(caller.Message, contact.GetAttribute("name").ToLower()))
                    {
                        SkypeUserData userData = new SkypeUserData();
                        userData.UserName = contact.GetAttribute("name");
                        userData.UserID = contact.GetAttribute("id");
                        // Every match of every contact is added, so a message naming two contacts,
                        // or one name twice, yields several SkypeUserData entries.
                        caller.Context.AddData(userData, match);
                    }
                }
            }
        }

        // Data class:
        // Manages and holds structured bits of data (SynData) that we might find in a caller's speech or text (SynMessage).
        // In this example, CallSkypeTerm is a set of all valid commands related to starting a Skype call.
        // 1) Looks through Syn.Tomes.xml for the nodes specified, retrieves each phrase in the node.
        // 2) Attempts to find matches of each phrase in the node (for this data type).
        public class CallSkypeTerm : SynData
        {
            public CallSkypeTerm()
            {
                // Both term classes load the same "Skype" pattern set, so which gear method runs
                // depends on the term type the patterns produce.
                this.Data.LoadPatterns("Skype");
            }
        }

        public class SkypeListTerm : SynData
        {
            public SkypeListTerm()
            {
                this.Data.LoadPatterns("Skype");
            }
            // A Gear class takes in data, and a command.
            // If our data is CallSkype Data and the command is CallSkypeGear; 
            // then perform this action.
        }

        public class SkypeGear : SynGear
        {
            /// <summary>
            /// The engine picks this method by its parameter types, so it runs only when the
            /// message holds both a call term and a contact.
            /// </summary>
            public void CallSkype(CallSkypeTerm cmd, SkypeUserData user)
            {
                try
                {
                    // SynResponses has an attribute of priority used to set the Async method to queue the response in order of level of importance.
                    SynResponse reply = new SynResponse();
                    // This created a toast to be displayed.
                    reply.Message = SynText.Generate("Skype", "CallSkypeUser:done", user.UserName);
                    // The response has to be relayed back. This is a void method that displays the Message to the user and optionally
                    // speaks out the Message object in the toast.
                    cmd.Data.Caller.Respond(reply);
            
                    // Windows Dependency! When the skype: identifier is opened, Windows looks up the registered
                    // URL protocol handler and launches the Skype program.
                    Process.Start("skype:" + user.UserID + "?call");
                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "CallSkype", ex);
                }
            }
            
            public void ShowSkypeList(SkypeListTerm cmd)
            {
                try
                {
                    // Gets this plugin.
                    SynPlugin plugin = SynPlugin.GetPlugin("Skype");
                    List<String> nameList = new List<String>();
                    
                    // Gets contact elements wherever its child.
                    foreach (XmlElement contact in plugin.SettingsFile.GetElementsByTagName("contact"))
                    {
                        nameList.Add(contact.GetAttribute("name"));
                    }
                    
                    // With no contacts, only a text message is sent with no spoken part; with
                    // contacts, a short phrase is spoken and the numbered list is shown.
                    if (nameList.Count > 0)
                    {
                        SynResponse list = new SynResponse();
                        list.ToSpeak = SynText.Generate(plugin, "ShowContactList:found");
                        // Takes a list and formats it as numbered.
                        list.Message = SynText.Numbered(nameList);
                        cmd.Data.Caller.Respond(list);
                    }
                    else
                    {
                        SynResponse list = new SynResponse();
                        list.Message = SynText.Generate(plugin, "ShowContactList:notFound");
                        cmd.Data.Caller.Respond(list);
                    }
                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "ShowSkypeList", ex);
                }
            }
        }
    }
}
