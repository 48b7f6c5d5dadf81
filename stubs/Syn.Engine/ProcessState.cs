// Stand-in for the host engine (Syn.Engine): under Mono, Process.Responding is always False. The host patches it so that,
// as on Windows, a process responds unless it is stopped (state T in /proc/<pid>/stat).
using System;
using System.Diagnostics;
using System.IO;

namespace Syn.Engine
{
    internal static class ProcessState
    {
        public static void Install() => RuntimePatch.Prefix(typeof(Process).GetProperty("Responding")?.GetGetMethod(), typeof(ProcessState));

        private static bool Prefix(Process __instance, ref bool __result)
        {
            try
            {
                var stat = File.ReadAllText("/proc/" + __instance.Id + "/stat");
                __result = stat.Substring(stat.LastIndexOf(')') + 2, 1) != "T";
            }
            catch (Exception)
            {
                __result = true;
            }
            return false;
        }
    }
}
