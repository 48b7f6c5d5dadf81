// Stand-in for the host engine (Syn.Engine): the one way the host patches a gap of the Mono runtime (ShellOpener,
// ProcessState, UptimeCounter, BatteryStatus, StartMenuFolder, SendKeysBraces): a Harmony prefix, the patch class's own Prefix method.
using System;
using System.Reflection;
using HarmonyLib;

namespace Syn.Engine
{
    internal static class RuntimePatch
    {
        /// <summary>Runs the Prefix method of the patch class before the target; a target this runtime lacks stays as it is.</summary>
        public static void Prefix(MethodBase target, Type patch)
        {
            if (target == null) return;
            new Harmony("host." + patch.Name).Patch(target, prefix: new HarmonyMethod(patch.GetMethod("Prefix", BindingFlags.NonPublic | BindingFlags.Static)));
        }
    }
}
