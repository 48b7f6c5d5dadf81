// Stand-in for the host engine (Syn.Engine): the base of every plug-in.
using System.Collections.Generic;
using System.Xml;

namespace Syn.Engine
{
    public class SynPlugin
    {
        /// <summary>The plug-in's name: its class name.</summary>
        public string Name => GetType().Name;
        public SynEngine Engine => SynEngine.Current;
        public XmlDocument SettingsFile { get; set; }
        public string SettingsFilePath { get; internal set; } = "";
        public bool SettingsLoaded { get; internal set; }
        public bool IsReady { get; internal set; }
        public double Version { get; set; } = 1.0;
        /// <summary>The speech choices from the plug-in's Language.xml.</summary>
        public List<string> ChoiceList { get; } = new List<string>();

        public virtual void Initialize() { }

        public void SaveSettings() => SettingsFile?.Save(SettingsFilePath);

        /// <summary>Calls the plug-in's public method of that name, with no arguments.</summary>
        public object Evaluate(string methodName) => GetType().GetMethod(methodName, System.Type.EmptyTypes)?.Invoke(this, null);

        public static SynPlugin GetPlugin(string name) =>
            SynEngine.Current != null && name != null && SynEngine.Current.Plugins.TryGetValue(name, out var plugin) ? plugin : null;
    }
}
