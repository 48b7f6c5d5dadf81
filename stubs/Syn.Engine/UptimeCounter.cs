// Stand-in for the host engine (Syn.Engine): under Mono the Windows performance counter "System Up Time" (category
// "System") reads 0. The host patches PerformanceCounter.NextValue so that this one counter gives the machine's real
// uptime in seconds (the first number of /proc/uptime); every other counter reads as before.
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;

namespace Syn.Engine
{
    internal static class UptimeCounter
    {
        public static void Install()
        {
            if (File.Exists("/proc/uptime")) RuntimePatch.Prefix(typeof(PerformanceCounter).GetMethod("NextValue", Type.EmptyTypes), typeof(UptimeCounter));
        }

        private static bool Prefix(PerformanceCounter __instance, ref float __result)
        {
            if (__instance.CategoryName != "System" || __instance.CounterName != "System Up Time") return true;
            __result = float.Parse(File.ReadAllText("/proc/uptime").Split(' ')[0], CultureInfo.InvariantCulture);
            return false;
        }
    }
}
