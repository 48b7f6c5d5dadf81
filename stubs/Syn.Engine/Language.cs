// Stand-in for the host engine (Syn.Engine): a plug-in's Language.xml, with its texts, patterns and choices.
//   <language>
//     <text key="Key">Text with {0}-style arguments</text>
//     <patterns class="TermClassName"><pattern key="optional MatchKey">regular expression</pattern></patterns>
//     <choices><choice>a phrase for the speech recognizer</choice></choices>
//   </language>
using System.Collections.Generic;
using System.Linq;
using System.Xml;

namespace Syn.Engine
{
    internal class Language
    {
        private readonly Dictionary<string, string> texts = new Dictionary<string, string>();
        private readonly Dictionary<string, List<KeyValuePair<string, string>>> patterns = new Dictionary<string, List<KeyValuePair<string, string>>>();

        public Language(string file)
        {
            var document = new XmlDocument();
            document.Load(file);
            foreach (XmlElement text in document.GetElementsByTagName("text"))
                if (!texts.ContainsKey(text.GetAttribute("key"))) texts[text.GetAttribute("key")] = text.InnerText;
            foreach (XmlElement set in document.GetElementsByTagName("patterns"))
            {
                if (!patterns.TryGetValue(set.GetAttribute("class"), out var list)) patterns[set.GetAttribute("class")] = list = new List<KeyValuePair<string, string>>();
                list.AddRange(set.GetElementsByTagName("pattern").Cast<XmlElement>().Select(p => new KeyValuePair<string, string>(p.GetAttribute("key"), p.InnerText)));
            }
            Choices = document.GetElementsByTagName("choice").Cast<XmlElement>().Select(c => c.InnerText).ToList();
        }

        public List<string> Choices { get; }

        public string Text(string key) => texts.TryGetValue(key, out var text) ? text : null;

        public IEnumerable<KeyValuePair<string, string>> PatternsOf(string className) =>
            patterns.TryGetValue(className, out var list) ? list : Enumerable.Empty<KeyValuePair<string, string>>();
    }
}
