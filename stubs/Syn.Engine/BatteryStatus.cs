// Stand-in for the host engine (Syn.Engine): under Mono, SystemInformation.PowerStatus throws NotImplementedException
// (XplatUIDriver). The host patches it to answer from the battery that Linux reports in /sys/class/power_supply, or in
// the folder that SYN_POWER_SUPPLY names: the supply whose "type" reads Battery gives the percent left ("capacity") and,
// while it is Discharging, the seconds left (energy_now / power_now, or charge_now / current_now, in hours), else -1.
// With no battery it answers as Windows does for a machine without one: full (1), remaining -1.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace Syn.Engine
{
    internal static class BatteryStatus
    {
        private static ConstructorInfo constructor;

        public static void Install()
        {
            constructor = typeof(PowerStatus).GetConstructors(BindingFlags.NonPublic | BindingFlags.Instance).FirstOrDefault(c => c.GetParameters().Length == 5);
            if (constructor != null) RuntimePatch.Prefix(typeof(SystemInformation).GetProperty("PowerStatus")?.GetGetMethod(), typeof(BatteryStatus));
        }

        private static bool Prefix(ref PowerStatus __result)
        {
            var folder = Environment.GetEnvironmentVariable("SYN_POWER_SUPPLY");
            if (string.IsNullOrEmpty(folder)) folder = "/sys/class/power_supply";
            var battery = Directory.Exists(folder) ? Directory.GetFileSystemEntries(folder).FirstOrDefault(d => Read(d, "type") == "Battery") : null;
            float percent = 1;
            var remaining = -1;
            if (battery != null)
            {
                percent = float.Parse(Read(battery, "capacity"), CultureInfo.InvariantCulture) / 100;
                if (Read(battery, "status") == "Discharging") remaining = SecondsLeft(battery);
            }
            __result = (PowerStatus)constructor.Invoke(new object[] { BatteryChargeStatus.Unknown, -1, percent, remaining, PowerLineStatus.Unknown });
            return false;
        }

        private static int SecondsLeft(string battery)
        {
            var left = Read(battery, "energy_now") ?? Read(battery, "charge_now");
            var rate = Read(battery, "power_now") ?? Read(battery, "current_now");
            if (left == null || rate == null) return -1;
            var perHour = double.Parse(rate, CultureInfo.InvariantCulture);
            return perHour <= 0 ? -1 : (int)(double.Parse(left, CultureInfo.InvariantCulture) / perHour * 3600);
        }

        /// <summary>The trimmed text of one of the supply's files, or null when it has none.</summary>
        private static string Read(string supply, string name)
        {
            var file = Path.Combine(supply, name);
            return File.Exists(file) ? File.ReadAllText(file).Trim() : null;
        }
    }
}
