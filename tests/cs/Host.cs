using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Syn.Engine;

namespace SynPluginsCs.Tests
{
    /// <summary>One host for the whole run: a fresh settings folder, every built plug-in loaded from the
    /// output folder as the start program loads them, and the responses each line gets.</summary>
    public static class Host
    {
        private static SynEngine engine;

        public static SynEngine Engine
        {
            get
            {
                if (engine == null)
                {
                    HttpStub.Start();
                    var settings = Path.Combine(Path.GetTempPath(), "SynTestsCs-" + Guid.NewGuid().ToString("N"));
                    // The desktop-opener stand-in records into the settings folder what a Process.Start opens.
                    Environment.SetEnvironmentVariable("SYN_SETTINGS", settings);
                    Environment.SetEnvironmentVariable("PATH", Path.Combine(Path.GetDirectoryName(typeof(SynEngine).Assembly.Location), "opener") + ":" + Environment.GetEnvironmentVariable("PATH"));
                    engine = new SynEngine(settings);
                    engine.Load();
                }
                return engine;
            }
        }

        /// <summary>Types a line and returns the texts of the responses it got.</summary>
        public static List<string> Type(string line)
        {
            int before = Engine.Responses.Count;
            Engine.Type(line);
            return Engine.Responses.Skip(before).Select(r => r.Message).ToList();
        }
    }
}
