// Stand-in for the maker's AIML library (Syn.Chat.Aiml): the name/value dictionaries of the bot's settings and a user's predicates, and the loader of .aiml files.
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;

namespace Syn.Chat.Aiml.Utils
{
    /// <summary>Names (case-insensitive) and values, read from and written as &lt;root&gt;&lt;item name="" value=""/&gt;&lt;/root&gt;.</summary>
    public class SettingsDictionary
    {
        private readonly List<string> order = new List<string>();
        private readonly Dictionary<string, string> values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Adds the items of a settings file, replacing the values of names it already has.</summary>
        public void loadSettings(string path)
        {
            var doc = new XmlDocument();
            doc.Load(path);
            foreach (XmlElement item in doc.GetElementsByTagName("item"))
                updateSetting(item.GetAttribute("name"), item.GetAttribute("value"));
        }

        /// <summary>Sets a value, adding the name when it is new.</summary>
        public void updateSetting(string name, string value)
        {
            if (string.IsNullOrEmpty(name)) return;
            if (!values.ContainsKey(name)) order.Add(name);
            values[name] = value ?? "";
        }

        /// <summary>The value of a name, or "" when it has none.</summary>
        public string grabSetting(string name) => name != null && values.TryGetValue(name, out var value) ? value : "";

        /// <summary>The items as a settings document, in the order they were first set.</summary>
        public XmlDocument DictionaryAsXML
        {
            get
            {
                var doc = new XmlDocument();
                doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", null));
                var root = doc.AppendChild(doc.CreateElement("root"));
                foreach (var name in order)
                {
                    var item = doc.CreateElement("item");
                    item.SetAttribute("name", name);
                    item.SetAttribute("value", values[name]);
                    root.AppendChild(item);
                }
                return doc;
            }
        }
    }

    /// <summary>Loads the categories of every .aiml file of a folder into a bot.</summary>
    public class AIMLLoader
    {
        private readonly Bot bot;

        public AIMLLoader(Bot bot) { this.bot = bot; }

        public void loadAIML(string path)
        {
            foreach (var file in Directory.GetFiles(path, "*.aiml"))
            {
                var doc = new XmlDocument();
                doc.Load(file);
                foreach (XmlElement category in doc.GetElementsByTagName("category"))
                {
                    var pattern = category["pattern"];
                    var template = category["template"];
                    if (pattern != null && template != null) bot.AddCategory(pattern.InnerText, template);
                }
            }
        }
    }
}
