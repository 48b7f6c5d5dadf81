// Stand-in for the Verbot 5 engine library (Conversive.Verbot5). A knowledge base (.ckb) here is a plain text file of
// its own format: one rule a line, "input pattern = reply" or "input pattern = reply | command"; "#" starts a comment.
// A pattern's words match the input's words without case or punctuation, * matches any words; the first rule of
// the state's knowledge bases that matches gives the reply.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace Conversive.Verbot5
{
    public class Verbot5Engine
    {
        private class Rule
        {
            public Regex Pattern;
            public string Reply;
            public string Cmd;
        }

        private readonly Dictionary<string, List<Rule>> knowledgeBases = new Dictionary<string, List<Rule>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Reads (again) the knowledge base file at the path, under that path.</summary>
        public void AddCompiledKnowledgeBase(string path)
        {
            var rules = new List<Rule>();
            foreach (var line in File.ReadAllLines(path))
            {
                int equals = line.IndexOf('=');
                if (line.TrimStart().StartsWith("#") || equals < 0) continue;
                var reply = line.Substring(equals + 1);
                int bar = reply.IndexOf('|');
                var words = Regex.Escape(Normalize(line.Substring(0, equals))).Replace(@"\*", ".*");
                rules.Add(new Rule
                {
                    Pattern = new Regex("^" + words + "$"),
                    Reply = (bar < 0 ? reply : reply.Substring(0, bar)).Trim(),
                    Cmd = bar < 0 ? "" : reply.Substring(bar + 1).Trim()
                });
            }
            knowledgeBases[path] = rules;
        }

        /// <summary>The reply of the first matching rule in the state's knowledge bases, or null when none matches.</summary>
        public Reply GetReply(string input, State state)
        {
            var text = Normalize(input);
            var rule = state.CurrentKBs.Where(knowledgeBases.ContainsKey)
                .SelectMany(path => knowledgeBases[path])
                .FirstOrDefault(r => r.Pattern.IsMatch(text));
            if (rule == null) return null;
            return new Reply
            {
                AgentText = rule.Reply,
                Text = Regex.Replace(Regex.Replace(rule.Reply, "<[^>]*>", ""), @"\s+", " ").Trim(),
                Cmd = rule.Cmd
            };
        }

        /// <summary>Lower case words of letters, digits and *, single spaces.</summary>
        private static string Normalize(string text) =>
            string.Join(" ", Regex.Replace(text.ToLowerInvariant(), @"[^\p{L}\p{N}*]+", " ").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
    }

    /// <summary>A conversation's state: the knowledge bases (by path) it talks from.</summary>
    public class State
    {
        public List<string> CurrentKBs { get; } = new List<string>();
    }

    /// <summary>A reply: the text to show, the agent text with its embedded &lt;commands&gt;, and a command to run.</summary>
    public class Reply
    {
        public string Text { get; set; } = "";
        public string AgentText { get; set; } = "";
        public string Cmd { get; set; } = "";
    }
}
