// Stand-in for the host engine's utility library (Syn.Utility): the process helpers that OpenApp calls, done for real on this machine.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

namespace Syn.Utility
{
    public static partial class SynFunctionUtility
    {
        /// <summary>Ends every running process of the program with that name (the file name without extension); False when none was ended.</summary>
        public static bool KillProcess(string name)
        {
            var ended = false;
            foreach (var process in ProcessesOf(name))
            {
                try
                {
                    process.Kill();
                    process.WaitForExit(5000);
                    ended = true;
                }
                catch (Exception) { }
            }
            return ended;
        }

        /// <summary>True when a process of the program with that name (the file name without extension) is running.</summary>
        public static bool ProcessExist(string name) => ProcessesOf(name).Any();

        /// <summary>The processes running the program. Windows names a process after its program file; under Mono the name
        /// of a script's or a .exe's process is its interpreter's (sh, mono), so the program is also looked for in the
        /// command line: its first word, or the second after an interpreter.</summary>
        private static List<Process> ProcessesOf(string name)
        {
            var found = new List<Process>();
            if (string.IsNullOrEmpty(name)) return found;
            bool Fits(string word) => string.Equals(Path.GetFileNameWithoutExtension(word ?? ""), name, StringComparison.OrdinalIgnoreCase);
            foreach (var process in Process.GetProcesses())
            {
                try
                {
                    var words = File.Exists("/proc/" + process.Id + "/cmdline")
                        ? File.ReadAllText("/proc/" + process.Id + "/cmdline").Split('\0').Where(w => w != "" && !w.StartsWith("-")).Take(2).ToList()
                        : new List<string>();
                    var interpreted = words.Count == 2 && new[] { "sh", "dash", "bash", "mono", "mono-sgen" }.Contains(Path.GetFileName(words[0]));
                    if (Fits(process.ProcessName) || words.Count > 0 && Fits(words[0]) || interpreted && Fits(words[1]))
                        found.Add(process);
                }
                catch (Exception) { }
            }
            return found;
        }
    }
}
