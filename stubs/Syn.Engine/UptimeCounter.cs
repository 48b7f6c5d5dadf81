// Stand-in for the host engine (Syn.Engine): under Mono the Windows performance counter "System Up Time" (category
// "System") reads 0. The host patches PerformanceCounter.NextValue so that this one counter gives the machine's real
// uptime in seconds (the first number of /proc/uptime); every other counter reads as before.
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Reflection;
using HarmonyLib;

namespace Syn.Engine
{
    internal static class UptimeCounter
    {
        private static bool installed;

        public static void Install()
        {
            if (installed || Type.GetType("Mono.Runtime") == null || !File.Exists("/proc/uptime")) return;
            var method = typeof(PerformanceCounter).GetMethod("NextValue", Type.EmptyTypes);
            if (method == null) return;
            new Harmony("host.uptime-counter").Patch(method, prefix: new HarmonyMethod(typeof(UptimeCounter).GetMethod(nameof(Prefix), BindingFlags.NonPublic | BindingFlags.Static)));
            installed = true;
        }

        private static bool Prefix(PerformanceCounter __instance, ref float __result)
        {
            if (__instance.CategoryName != "System" || __instance.CounterName != "System Up Time") return true;
            __result = float.Parse(File.ReadAllText("/proc/uptime").Split(' ')[0], CultureInfo.InvariantCulture);
            return false;
        }
    }
}
