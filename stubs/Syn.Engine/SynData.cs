// Stand-in for the host engine (Syn.Engine): terms and data that parsers put into a caller's context.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace Syn.Engine
{
    /// <summary>A piece of text that a pattern or parser matched.</summary>
    public class SynMatch
    {
        public SynMatch(string value, int index) { Value = value; Index = index; }
        public string Value { get; set; }
        public int Index { get; set; }
        public override string ToString() => Value;
    }

    /// <summary>Base of every term and data type.</summary>
    public class SynData
    {
        public SynData() { Data = new SynDataInfo(this); }
        public SynDataInfo Data { get; }
        public static SynData Empty() => null;
    }

    /// <summary>What the host knows of a term: its patterns, where it matched, and how it is dispatched.</summary>
    public class SynDataInfo
    {
        private readonly SynData owner;
        internal SynDataInfo(SynData owner) { this.owner = owner; }

        internal List<KeyValuePair<string, string>> Patterns { get; } = new List<KeyValuePair<string, string>>();
        internal Type Parent { get; private set; }

        public SynCaller Caller { get; set; }
        public SynMatch Match { get; set; }
        public string MatchKey { get; set; } = "";
        public bool IsFinal { get; set; }
        public SynResponse Response { get; set; }

        /// <summary>The message's text after the matched phrase.</summary>
        public string AfterDataMatch => Caller == null || Match == null ? "" : SynText.TextAfter(Caller.Message, Match.Value);

        public void LoadPatterns(SynPlugin plugin) => LoadPatterns(plugin?.Name);

        /// <summary>Loads this term's patterns (by its class name) from the plug-in's Language.xml.</summary>
        public void LoadPatterns(string pluginName)
        {
            Patterns.Clear();
            var language = SynEngine.Current?.GetLanguage(pluginName);
            if (language != null) Patterns.AddRange(language.PatternsOf(owner.GetType().Name));
        }

        /// <summary>The term is only recognised while a T from an earlier turn is in the caller's memory.</summary>
        public void ChildOf<T>() where T : SynData => Parent = typeof(T);
    }

    /// <summary>The data found in one message, and the caller's memory of earlier turns.</summary>
    public class SynContext
    {
        private readonly List<SynData> items = new List<SynData>();
        private readonly SynCaller owner;
        internal SynContext(SynCaller owner) { this.owner = owner; }
        public IList<SynData> Items => items;

        public void AddData(SynData data, SynMatch match)
        {
            if (data == null) return;
            if (match != null) data.Data.Match = match;
            if (owner != null) data.Data.Caller = owner;
            items.Add(data);
        }

        public void AddData(SynData data) => AddData(data, null);
        public bool Contains<T>() where T : SynData => items.OfType<T>().Any();
        public T GetData<T>() where T : SynData => items.OfType<T>().FirstOrDefault();
        public void Clear() => items.Clear();

        /// <summary>What earlier turns left for later ones.</summary>
        public SynContext Memory { get; internal set; }
    }

    public abstract class SynParser
    {
        public SynEngine Engine => SynEngine.Current;
        public abstract void Parse(SynCaller caller);
    }

    /// <summary>A set of public methods that the host calls when their parameter types are in the context.</summary>
    public class SynGear
    {
        public SynEngine Engine => SynEngine.Current;
    }

    /// <summary>A background job that the host calls about once a second while it is enabled.</summary>
    public class SynService
    {
        public SynService(Action callback, string name) { Callback = () => { callback(); return null; }; Name = name; }
        public SynService(Func<SynResponse> callback, string name) { Callback = callback; Name = name; }
        internal Func<SynResponse> Callback { get; }
        public string Name { get; }
        public string Description { get; set; } = "";
        public bool Enabled { get; set; } = true;
        public SynEngine Engine => SynEngine.Current;
    }
}
