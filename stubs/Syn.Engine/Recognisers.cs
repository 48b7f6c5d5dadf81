// Stand-in for the host engine (Syn.Engine): the host's own recognisers for the data types no plug-in makes.
using System;
using System.Text.RegularExpressions;
using Syn.Engine.Data;

namespace Syn.Engine
{
    internal static class Recognisers
    {
        private const RegexOptions Options = RegexOptions.IgnoreCase;

        public static void Parse(SynCaller caller)
        {
            var text = caller.Message ?? "";
            var spans = Regex.Matches(text, @"\b(\d+)\s*(seconds?|secs?|minutes?|mins?|hours?)\b", Options);
            foreach (Match m in spans)
            {
                var n = int.Parse(m.Groups[1].Value);
                var unit = m.Groups[2].Value.ToLower();
                var span = unit.StartsWith("h") ? TimeSpan.FromHours(n) : unit.StartsWith("m") ? TimeSpan.FromMinutes(n) : TimeSpan.FromSeconds(n);
                caller.Context.AddData(new TimeSpanData { Value = span }, new SynMatch(m.Value, m.Index));
            }
            var time = Regex.Match(text, @"\b(\d{1,2})(?::(\d{2}))?\s*(am|pm|a\.m\.|p\.m\.)|\b(\d{1,2}):(\d{2})\b", Options);
            if (time.Success)
            {
                int hour = int.Parse(time.Groups[1].Success ? time.Groups[1].Value : time.Groups[4].Value);
                int minute = time.Groups[2].Success ? int.Parse(time.Groups[2].Value) : time.Groups[5].Success ? int.Parse(time.Groups[5].Value) : 0;
                if (time.Groups[3].Success)
                {
                    bool pm = time.Groups[3].Value.ToLower().StartsWith("p");
                    hour = hour % 12 + (pm ? 12 : 0);
                }
                if (hour < 24 && minute < 60)
                    caller.Context.AddData(new DateTimeData { Value = DateTime.Today.AddHours(hour).AddMinutes(minute) }, new SynMatch(time.Value, time.Index));
            }
            foreach (Match m in Regex.Matches(text, @"(?<![\d:.])\b\d+\b(?![:.]\d)"))
            {
                if (int.TryParse(m.Value, out var n))
                    caller.Context.AddData(new IntegerData { Value = n }, new SynMatch(m.Value, m.Index));
            }
            var boolean = Regex.Match(text, @"\b(yes|yeah|yep|sure|ok|okay|of course|true|no|nope|false|cancel)\b", Options);
            if (boolean.Success)
            {
                var word = boolean.Value.ToLower();
                bool value = !(word == "no" || word == "nope" || word == "false" || word == "cancel");
                caller.Context.AddData(new BooleanData { Value = value }, new SynMatch(boolean.Value, boolean.Index));
            }
            var day = Regex.Match(text, @"\b(sunday|monday|tuesday|wednesday|thursday|friday|saturday|today|tomorrow)\b", Options);
            if (day.Success)
            {
                var word = day.Value.ToLower();
                var value = word == "today" ? DateTime.Today.DayOfWeek : word == "tomorrow" ? DateTime.Today.AddDays(1).DayOfWeek
                    : (DayOfWeek)Enum.Parse(typeof(DayOfWeek), word, true);
                caller.Context.AddData(new DayOfWeekData { Value = value }, new SynMatch(day.Value, day.Index));
            }
        }
    }
}
