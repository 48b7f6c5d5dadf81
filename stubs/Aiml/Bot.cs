// Stand-in for the maker's AIML library (Syn.Chat.Aiml): the bot, its users, requests and results. A small AIML
// interpreter: categories matched word by word with the wildcards _ and * (_ before a word before *), templates
// with <star/>, <get/>, <set/>, <bot/> and <srai/>; other elements give the text they hold.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using Syn.Chat.Aiml.Utils;

namespace Syn.Chat.Aiml
{
    public class Bot
    {
        /// <summary>A word of the patterns' tree; a node where a pattern ends holds its template.</summary>
        private class Node
        {
            public readonly Dictionary<string, Node> Children = new Dictionary<string, Node>(StringComparer.Ordinal);
            public XmlElement Template;
        }

        private readonly Node root = new Node();
        private string defaultPredicatesPath;

        /// <summary>The bot's settings (name, configdirectory, defaultpredicates ...), which &lt;bot name=""/&gt; reads.</summary>
        public SettingsDictionary GlobalSettings { get; } = new SettingsDictionary();

        /// <summary>Loads the settings file; a "defaultpredicates" item names a file in the "configdirectory" (a path
        /// from the program's folder, or a full one) that seeds every new user's predicates.</summary>
        public void loadSettings(string path)
        {
            GlobalSettings.loadSettings(path);
            var file = GlobalSettings.grabSetting("defaultpredicates");
            var directory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, GlobalSettings.grabSetting("configdirectory"));
            if (file != "") defaultPredicatesPath = Path.Combine(directory, file);
        }

        internal void LoadDefaultPredicates(User user)
        {
            if (defaultPredicatesPath != null && File.Exists(defaultPredicatesPath)) user.Predicates.loadSettings(defaultPredicatesPath);
        }

        /// <summary>Adds a category: its pattern's words (upper case, * and _ kept) lead to its template.</summary>
        internal void AddCategory(string pattern, XmlElement template)
        {
            var node = root;
            foreach (var word in Words(pattern.ToUpperInvariant(), true))
            {
                if (!node.Children.TryGetValue(word, out var child)) node.Children[word] = child = new Node();
                node = child;
            }
            node.Template = template;
        }

        /// <summary>Answers each sentence of the request's input; the answers joined make the result's output.</summary>
        public Result Chat(Request request)
        {
            var answers = Regex.Split(request.RawInput ?? "", @"[.!?;]+")
                .Select(sentence => Respond(sentence, request.User, 0))
                .Where(answer => answer != "");
            return new Result(string.Join(" ", answers));
        }

        private string Respond(string sentence, User user, int depth)
        {
            var words = Words(sentence, false);
            var stars = new List<string>();
            if (words.Length == 0 || depth > 10) return "";
            var node = Match(root, words, 0, stars);
            if (node == null) return "";
            return Regex.Replace(Evaluate(node.Template, stars, user, depth), @"\s+", " ").Trim();
        }

        private static Node Match(Node node, string[] words, int index, List<string> stars)
        {
            if (index == words.Length) return node.Template != null ? node : null;
            foreach (var key in new[] { "_", words[index].ToUpperInvariant(), "*" })
            {
                if (!node.Children.TryGetValue(key, out var child)) continue;
                if (key != "_" && key != "*")
                {
                    var found = Match(child, words, index + 1, stars);
                    if (found != null) return found;
                    continue;
                }
                for (int end = index + 1; end <= words.Length; end++)
                {
                    stars.Add(string.Join(" ", words, index, end - index));
                    var found = Match(child, words, end, stars);
                    if (found != null) return found;
                    stars.RemoveAt(stars.Count - 1);
                }
            }
            return null;
        }

        private string Evaluate(XmlNode template, List<string> stars, User user, int depth)
        {
            var text = new StringBuilder();
            foreach (XmlNode child in template.ChildNodes)
            {
                if (!(child is XmlElement element))
                {
                    if (child is XmlCharacterData) text.Append(child.Value);
                    continue;
                }
                var name = element.GetAttribute("name");
                switch (element.LocalName)
                {
                    case "star":
                        int.TryParse(element.GetAttribute("index"), out var index);
                        index = Math.Max(index, 1);
                        if (index <= stars.Count) text.Append(stars[index - 1]);
                        break;
                    case "get":
                        text.Append(user.Predicates.grabSetting(name));
                        break;
                    case "set":
                        var value = Evaluate(element, stars, user, depth).Trim();
                        user.Predicates.updateSetting(name, value);
                        text.Append(value);
                        break;
                    case "bot":
                        text.Append(GlobalSettings.grabSetting(name));
                        break;
                    case "srai":
                        text.Append(Respond(Evaluate(element, stars, user, depth), user, depth + 1));
                        break;
                    default:
                        text.Append(Evaluate(element, stars, user, depth));
                        break;
                }
            }
            return text.ToString();
        }

        /// <summary>The words of a text: letters and digits, and with wildcards also * and _.</summary>
        private static string[] Words(string text, bool wildcards) =>
            Regex.Replace(text, wildcards ? @"[^\w*]+" : @"[^\p{L}\p{N}]+", " ")
                .Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
    }

    /// <summary>Someone the bot talks to, with the predicates that &lt;get/&gt; and &lt;set/&gt; read and write.</summary>
    public class User
    {
        public User(string id, Bot bot)
        {
            bot.LoadDefaultPredicates(this);
        }

        public SettingsDictionary Predicates { get; } = new SettingsDictionary();
    }

    /// <summary>A line a user says to a bot.</summary>
    public class Request
    {
        public Request(string rawInput, User user, Bot bot)
        {
            RawInput = rawInput;
            User = user;
        }

        public string RawInput { get; }
        public User User { get; }
    }

    /// <summary>The bot's answer to a request ("" when no category matched).</summary>
    public class Result
    {
        public Result(string output)
        {
            Output = output;
        }

        public string Output { get; }
    }
}
