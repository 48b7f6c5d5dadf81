// Stand-in for the host engine (Syn.Engine): text helpers and the plug-ins' texts from their Language.xml.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace Syn.Engine
{
    public static class SynText
    {
        /// <summary>The plug-in's text for the key with its {0}-style arguments; the key itself when the plug-in has no such text.</summary>
        public static string Generate(string pluginName, string key, params object[] args)
        {
            var text = SynEngine.Current?.GetLanguage(pluginName)?.Text(key);
            if (text == null) return key;
            return args == null || args.Length == 0 ? text : string.Format(text, args);
        }

        public static string Generate(SynPlugin plugin, string key, params object[] args) => Generate(plugin?.Name, key, args);

        /// <summary>The text after the first occurrence of the marker, trimmed ("" when absent).</summary>
        public static string TextAfter(string text, string marker)
        {
            if (text == null || string.IsNullOrEmpty(marker)) return text ?? "";
            var index = text.IndexOf(marker, StringComparison.OrdinalIgnoreCase);
            return index < 0 ? "" : text.Substring(index + marker.Length).Trim();
        }

        public static string TextAfterPattern(string text, string pattern)
        {
            var match = Regex.Match(text ?? "", pattern, RegexOptions.IgnoreCase);
            return match.Success ? text.Substring(match.Index + match.Length).Trim() : "";
        }

        public static string TextBetweenPatterns(string text, string from, string to)
        {
            var start = Regex.Match(text ?? "", from, RegexOptions.IgnoreCase);
            if (!start.Success) return "";
            var rest = text.Substring(start.Index + start.Length);
            var end = Regex.Match(rest, to, RegexOptions.IgnoreCase);
            return (end.Success ? rest.Substring(0, end.Index) : rest).Trim();
        }

        public static string UppercaseFirstLetter(string text) =>
            string.IsNullOrEmpty(text) ? text : char.ToUpper(text[0]) + text.Substring(1);

        /// <summary>"a", "a and b", "a, b and c".</summary>
        public static string GetFormattedSentence(List<string> items)
        {
            if (items == null || items.Count == 0) return "";
            if (items.Count == 1) return items[0];
            return string.Join(", ", items.Take(items.Count - 1)) + " and " + items[items.Count - 1];
        }

        public static string[] GetWords(string text, string separator) => (text ?? "").Split(new[] { separator }, StringSplitOptions.RemoveEmptyEntries);

        /// <summary>One numbered line per item.</summary>
        public static string Numbered(List<string> items) => string.Join(Environment.NewLine, items.Select((item, i) => (i + 1) + ". " + item));

        /// <summary>"1 hour, 2 minutes and 3 seconds".</summary>
        public static string TimeSpanSentence(int seconds)
        {
            var span = TimeSpan.FromSeconds(Math.Abs(seconds));
            var parts = new List<string>();
            void Add(int n, string unit) { if (n > 0) parts.Add(n + " " + unit + (n == 1 ? "" : "s")); }
            Add((int)span.TotalHours, "hour");
            Add(span.Minutes, "minute");
            Add(span.Seconds, "second");
            return parts.Count == 0 ? "0 seconds" : GetFormattedSentence(parts);
        }

        public static DateTime GetTimeAfterTimeSpan(TimeSpan span) => DateTime.Now.Add(span);

        /// <summary>The date of the next such day, today included.</summary>
        public static DateTime DateOfDay(DayOfWeek day) => DateTime.Today.AddDays(((int)day - (int)DateTime.Today.DayOfWeek + 7) % 7);

        public static string Quoted(string text) => "\"" + text + "\"";

        /// <summary>Host patterns that plug-in parsers match against.</summary>
        public static class Patterns
        {
            /// <summary>The language names the host knows.</summary>
            public const string Languages = @"\b(Afrikaans|Albanian|Arabic|Armenian|Azerbaijani|Basque|Belarusian|Bengali|Bulgarian|Catalan|Chinese|Croatian|Czech|Danish|Dutch|English|Esperanto|Estonian|Filipino|Finnish|French|Galician|German|Georgian|Greek|Haitian Creole|Hebrew|Hindi|Hungarian|Icelandic|Indonesian|Irish|Italian|Japanese|Korean|Lao|Latin|Latvian|Lithuanian|Macedonian|Malay|Maltese|Norwegian|Persian|Polish|Portuguese|Romanian|Russian|Serbian|Slovak|Slovenian|Spanish|Swahili|Swedish|Tamil|Telugu|Thai|Turkish|Ukrainian|Urdu|Vietnamese|Welsh|Yiddish)\b";

            /// <summary>A file or folder path: a drive path such as C:\Docs\a.txt, or an absolute or home path such as /tmp/a.txt.</summary>
            public const string Path = @"(?:\b[A-Za-z]:\\|(?<![\w/:.~])~?/)[^\s""<>|*?]*";
        }
    }
}
