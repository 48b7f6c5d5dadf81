// Stand-in for the host engine (Syn.Engine): loads the plug-ins and runs the conversation, the services and the settings panel.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using Syn.Engine.Data;
using Syn.Engine.Events;

namespace Syn.Engine
{
    public class SynEngine
    {
        /// <summary>The running engine.</summary>
        public static SynEngine Current { get; private set; }

        /// <summary>Whether the gaps of the Mono runtime are patched (once per process).</summary>
        private static bool runtimePatched;

        private readonly List<SynParser> parsers = new List<SynParser>();
        private readonly List<SynData> autoParsers = new List<SynData>();
        private readonly List<SynGear> gears = new List<SynGear>();
        private readonly Dictionary<string, Language> languages = new Dictionary<string, Language>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Creates the engine. The settings folder is the given one, else SYN_SETTINGS, else the user's application data folder.</summary>
        public SynEngine(string settingsDirectory = null)
        {
            Current = this;
            if (!runtimePatched && System.Type.GetType("Mono.Runtime") != null)
            {
                runtimePatched = true;
                ShellOpener.Install();
                ProcessState.Install();
                UptimeCounter.Install();
                BatteryStatus.Install();
                StartMenuFolder.Install();
                SendKeysBraces.Install();
            }
            BaseDirectory = Path.GetDirectoryName(typeof(SynEngine).Assembly.Location);
            SettingsDirectory = settingsDirectory ?? Environment.GetEnvironmentVariable("SYN_SETTINGS");
            if (string.IsNullOrEmpty(SettingsDirectory))
                SettingsDirectory = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SynHost");
            Directory.CreateDirectory(SettingsDirectory);
            ContentsDirectory = Path.Combine(BaseDirectory, "Contents");
            MainCaller = new SynCaller(this, new UserData { Name = Environment.UserName, Title = "sir" });
            ServiceCaller = new SynCaller(this, MainCaller.User);
            CurrentCaller = MainCaller;
            Users.Add(MainCaller.User);
        }

        public string BaseDirectory { get; }
        public string SettingsDirectory { get; }
        public string ContentsDirectory { get; }
        public Dictionary<string, SynPlugin> Plugins { get; } = new Dictionary<string, SynPlugin>(StringComparer.OrdinalIgnoreCase);
        public List<SynService> Services { get; } = new List<SynService>();
        public List<UserData> Users { get; } = new List<UserData>();
        /// <summary>Every response shown, oldest first.</summary>
        public List<SynResponse> Responses { get; } = new List<SynResponse>();
        /// <summary>Typed lines not yet read, for the question that waits for an answer.</summary>
        public BlockingCollection<string> Input { get; } = new BlockingCollection<string>();

        public SynCaller MainCaller { get; }
        public SynCaller ServiceCaller { get; }
        public SynCaller CurrentCaller { get; private set; }
        public Avatar Avatar { get; } = new Avatar();
        public SpeechRecognizer SpeechRecognizer { get; } = new SpeechRecognizer();
        public SpeechSynthesizer SpeechSynthesizer { get; } = new SpeechSynthesizer();
        public SettingsPanel SettingsPanel { get; } = new SettingsPanel();

        public event EventHandler<EventArgs> LoadCompleted;
        public event EventHandler Stopping;
        public event EventHandler<NoResponseReceivedEventArgs> NoPrimaryResponseReceived;

        public void AddParser(SynParser parser) => parsers.Add(parser);
        public void AddAutoParser(SynData data) => autoParsers.Add(data);
        public void AddGear(SynGear gear) => gears.Add(gear);
        public void AddService(SynService service) => Services.Add(service);
        public void AddUser(UserData user) => Users.Add(user);
        public void DisplayResponse(SynResponse response) => Show(response);

        #region Loading

        /// <summary>Creates every plug-in of the assemblies in the output folder, loads its data, then initializes each.</summary>
        public void Load()
        {
            foreach (var file in Directory.GetFiles(BaseDirectory, "*.dll").OrderBy(f => f, StringComparer.OrdinalIgnoreCase))
            {
                Assembly assembly;
                try
                {
                    assembly = Assembly.LoadFrom(file);
                    if (!assembly.GetReferencedAssemblies().Any(a => a.Name == "Syn.Engine")) continue;
                    foreach (var type in assembly.GetTypes().Where(t => t.IsSubclassOf(typeof(SynPlugin)) && !t.IsAbstract))
                    {
                        var plugin = (SynPlugin)Activator.CreateInstance(type);
                        Plugins[plugin.Name] = plugin;
                    }
                }
                catch (Exception ex)
                {
                    SynLogger.Log(this, "Load " + Path.GetFileName(file), ex);
                }
            }
            foreach (var plugin in Plugins.Values) LoadData(plugin);
            foreach (var plugin in Plugins.Values)
            {
                try { plugin.Initialize(); }
                catch (Exception ex) { SynLogger.Log(plugin, "Initialize", ex); }
                plugin.IsReady = true;
            }
            LoadCompleted?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The data folder a plug-in ships in the output (Plugins/&lt;name&gt;).</summary>
        private string DataDirectory(string pluginName) => Path.Combine(BaseDirectory, "Plugins", pluginName);

        private void LoadData(SynPlugin plugin)
        {
            var dataDirectory = DataDirectory(plugin.Name);
            if (!Directory.Exists(dataDirectory)) return;
            plugin.ChoiceList.AddRange(GetLanguage(plugin.Name)?.Choices ?? new List<string>());
            foreach (var file in Directory.GetFiles(dataDirectory))
            {
                var name = Path.GetFileName(file);
                if (name == "Language.xml" || name == "Settings.xml") continue;
                var target = Path.Combine(SettingsDirectory, name);
                if (!File.Exists(target)) File.Copy(file, target);
            }
            var defaults = Path.Combine(dataDirectory, "Settings.xml");
            if (!File.Exists(defaults)) return;
            plugin.SettingsFilePath = Path.Combine(SettingsDirectory, plugin.Name + ".Settings.xml");
            if (!File.Exists(plugin.SettingsFilePath)) File.Copy(defaults, plugin.SettingsFilePath);
            plugin.SettingsFile = new XmlDocument();
            plugin.SettingsFile.Load(plugin.SettingsFilePath);
            plugin.SettingsLoaded = true;
        }

        internal Language GetLanguage(string pluginName)
        {
            if (pluginName == null) return null;
            if (!languages.TryGetValue(pluginName, out var language))
            {
                var file = Path.Combine(DataDirectory(pluginName), "Language.xml");
                language = File.Exists(file) ? new Language(file) : null;
                languages[pluginName] = language;
            }
            return language;
        }

        /// <summary>Raises Stopping, as the host does on exit.</summary>
        public void Stop()
        {
            Stopping?.Invoke(this, EventArgs.Empty);
            Stopped = true;
        }

        public bool Stopped { get; private set; }

        #endregion

        #region Conversation

        /// <summary>A gear method with the arguments it was called with.</summary>
        internal class Invocation
        {
            public MethodInfo Method;
            public object Target;
            public object[] Arguments;
        }

        internal Invocation CurrentInvocation { get; private set; }

        /// <summary>Handles a typed line as the main caller's message.</summary>
        public void Type(string line)
        {
            MainCaller.Message = line;
            CreateResponse(MainCaller);
        }

        /// <summary>The next typed line not yet read ("" when input has ended).</summary>
        public string NextLine()
        {
            try { return Input.Take(); }
            catch (InvalidOperationException) { return ""; }
        }

        /// <summary>Runs the caller's message through the parsers and gears; when no gear answers, raises NoPrimaryResponseReceived.</summary>
        public void CreateResponse(SynCaller caller)
        {
            var previous = CurrentCaller;
            CurrentCaller = caller;
            try
            {
                caller.Context = new SynContext(caller) { Memory = caller.Memory };
                foreach (var parser in parsers.ToList())
                {
                    try { parser.Parse(caller); }
                    catch (Exception ex) { SynLogger.Log(parser, "Parse", ex); }
                }
                Recognisers.Parse(caller);
                RunAutoParsers(caller);

                var pending = caller.PendingQuestion;
                if (pending != null)
                {
                    caller.PendingQuestion = null;
                    caller.InQuestion = true;
                    Invoke(caller, pending);
                    if (caller.PendingQuestion == null) { caller.InQuestion = false; caller.QuestionID = ""; }
                    return;
                }
                if (!Dispatch(caller))
                    NoPrimaryResponseReceived?.Invoke(this, new NoResponseReceivedEventArgs(caller));
            }
            finally { CurrentCaller = previous; }
        }

        private void RunAutoParsers(SynCaller caller)
        {
            foreach (var prototype in autoParsers.ToList())
            {
                var parent = prototype.Data.Parent;
                if (parent != null && !caller.Memory.Items.Any(d => parent.IsInstanceOfType(d))) continue;
                foreach (var pattern in prototype.Data.Patterns)
                {
                    var matches = SynHelper.GetMatches(caller.Message, pattern.Value);
                    if (matches.Count == 0) continue;
                    try
                    {
                        var term = (SynData)Activator.CreateInstance(prototype.GetType());
                        term.Data.MatchKey = pattern.Key;
                        caller.Context.AddData(term, matches[0]);
                    }
                    catch (Exception ex) { SynLogger.Log(prototype, "AutoParse", ex); }
                    break;
                }
            }
        }

        /// <summary>Calls each gear method whose parameter types are all in the context, skipping one whose parameters another
        /// such method covers and more; with a final term in the context only the methods that take it.</summary>
        private bool Dispatch(SynCaller caller)
        {
            var data = caller.Context.Items.ToList();
            bool Available(Type t) => data.Any(t.IsInstanceOfType);
            var candidates = new List<Invocation>();
            foreach (var gear in gears)
                foreach (var method in gear.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static | BindingFlags.DeclaredOnly))
                {
                    var parameters = method.GetParameters().Select(p => p.ParameterType).ToArray();
                    if (method.IsSpecialName || parameters.Length == 0) continue;
                    if (parameters.All(t => typeof(SynData).IsAssignableFrom(t) && Available(t)))
                        candidates.Add(new Invocation { Method = method, Target = method.IsStatic ? null : gear });
                }
            Type[] Types(Invocation i) => i.Method.GetParameters().Select(p => p.ParameterType).ToArray();
            var finals = data.Where(d => d.Data.IsFinal).ToList();
            if (finals.Any())
                candidates = candidates.Where(c => Types(c).Any(t => finals.Any(t.IsInstanceOfType))).ToList();
            candidates = candidates
                .Where(c => !candidates.Any(o => Types(o).Length > Types(c).Length && Types(c).All(t => Types(o).Contains(t))))
                .OrderByDescending(c => Types(c).Length).ToList();
            foreach (var candidate in candidates)
            {
                var used = new List<SynData>();
                candidate.Arguments = Types(candidate).Select(t =>
                {
                    var item = data.FirstOrDefault(d => t.IsInstanceOfType(d) && !used.Contains(d)) ?? data.First(t.IsInstanceOfType);
                    used.Add(item);
                    return (object)item;
                }).ToArray();
                Invoke(caller, candidate);
            }
            return candidates.Count > 0;
        }

        private void Invoke(SynCaller caller, Invocation invocation)
        {
            var previous = CurrentInvocation;
            CurrentInvocation = invocation;
            try
            {
                if (invocation.Method.Invoke(invocation.Target, invocation.Arguments) is SynData result)
                {
                    result.Data.Caller = caller;
                    caller.Context.AddData(result);
                    caller.Respond(result.Data.Response);
                }
            }
            catch (Exception ex) { SynLogger.Log(invocation.Target ?? (object)invocation.Method.DeclaringType, invocation.Method.Name, ex.InnerException ?? ex); }
            finally { CurrentInvocation = previous; }
        }

        /// <summary>Shows a response: its text on standard output, the spoken text (while speech is permitted) or image where it has one.</summary>
        internal void Show(SynResponse response)
        {
            if (response == null || string.IsNullOrEmpty(response.Message)) return;
            Responses.Add(response);
            Console.WriteLine(response.Message);
            if (SpeechSynthesizer.SpeechPermission && response.Speak && !string.IsNullOrEmpty(response.ToSpeak) && response.ToSpeak != response.Message)
                Console.WriteLine("(says) " + response.ToSpeak);
            if (!string.IsNullOrEmpty(response.ImagePath)) Console.WriteLine("(image) " + response.ImagePath);
        }

        #endregion

        #region Services

        /// <summary>Calls each enabled service once and shows what it returns.</summary>
        public void RunServices()
        {
            foreach (var service in Services.ToList().Where(s => s.Enabled))
            {
                try { ServiceCaller.Respond(service.Callback()); }
                catch (Exception ex) { SynLogger.Log(service.Name, "Service", ex); }
            }
        }

        #endregion
    }
}
