// Stand-in for the host engine's utility library (Syn.Utility): the helpers that Systems calls. Memory, hardware,
// files and the screenshot are read from this machine (/proc where Windows would ask WMI); shutting down, restarting,
// logging off, locking and asking a web service for the external address are recorded (Desktop.Record) instead of done.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Syn.Utility
{
    public static partial class SynFunctionUtility
    {
        public enum HardwareKey { CPU, Memory, DiskDrive }

        /// <summary>One piece of hardware and its properties, under the names WMI gives them.</summary>
        public class HardwareItem
        {
            private readonly Dictionary<string, string> properties;
            public HardwareItem(Dictionary<string, string> properties) { this.properties = properties; }
            /// <summary>The property's value ("" when unknown).</summary>
            public string GetProperty(string name) => properties.TryGetValue(name, out var value) ? value : "";
        }

        private static readonly Random random = new Random();

        /// <summary>The free memory in bytes.</summary>
        public static double AvailableRAM => MemoryInfo("MemAvailable");

        /// <summary>The memory in bytes.</summary>
        public static double TotalRAM => MemoryInfo("MemTotal");

        private static double MemoryInfo(string key)
        {
            var line = File.ReadLines("/proc/meminfo").First(l => l.StartsWith(key + ":"));
            return double.Parse(Regex.Match(line, @"\d+").Value) * 1024;
        }

        /// <summary>"512 B", "1.5 KB", "2 GB".</summary>
        public static string ConvertBytesToString(double bytes)
        {
            string[] units = { "B", "KB", "MB", "GB", "TB" };
            int unit = 0;
            while (bytes >= 1024 && unit < units.Length - 1) { bytes /= 1024; unit++; }
            return bytes.ToString("0.##") + " " + units[unit];
        }

        /// <summary>The same Guid for the same text.</summary>
        public static Guid GetGUID(string text)
        {
            using (var md5 = MD5.Create()) return new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(text ?? "")));
        }

        /// <summary>Opens the computer's view: the root of the file system.</summary>
        public static void OpenMyComputer() => StartProcess(Path.GetPathRoot(Environment.CurrentDirectory));

        /// <summary>The network interfaces that are up, other than the loopback.</summary>
        private static IEnumerable<NetworkInterface> ExternalInterfaces() => NetworkInterface.GetAllNetworkInterfaces()
            .Where(n => n.OperationalStatus == OperationalStatus.Up && n.NetworkInterfaceType != NetworkInterfaceType.Loopback);

        /// <summary>True when a network interface other than the loopback is up.</summary>
        public static bool IsInternetAvailable => ExternalInterfaces().Any();

        /// <summary>Records that an address-echo service would be asked; returns this machine's own address.</summary>
        public static string GetExternalIP()
        {
            Desktop.Record("ask a web service for the external IP address");
            var address = ExternalInterfaces()
                .SelectMany(n => n.GetIPProperties().UnicastAddresses)
                .FirstOrDefault(a => a.Address.AddressFamily == AddressFamily.InterNetwork);
            return address?.Address.ToString() ?? "127.0.0.1";
        }

        /// <summary>The processors, memory or disks of this machine, from /proc.</summary>
        public static List<HardwareItem> GetHardwareInformation(HardwareKey key)
        {
            var items = new List<HardwareItem>();
            if (key == HardwareKey.CPU)
            {
                var info = File.ReadLines("/proc/cpuinfo").TakeWhile(l => l.Trim() != "").Select(l => l.Split(new[] { ':' }, 2))
                    .Where(p => p.Length == 2).GroupBy(p => p[0].Trim()).ToDictionary(g => g.Key, g => g.First()[1].Trim());
                string Info(string name) => info.TryGetValue(name, out var value) ? value : "";
                items.Add(new HardwareItem(new Dictionary<string, string>
                {
                    ["Name"] = Info("model name"),
                    ["NumberOfCores"] = Info("cpu cores") != "" ? Info("cpu cores") : Environment.ProcessorCount.ToString(),
                    ["Description"] = File.ReadAllText("/proc/sys/kernel/arch").Trim() + " Family " + Info("cpu family") + " Model " + Info("model") + " Stepping " + Info("stepping"),
                    ["AddressWidth"] = Environment.Is64BitOperatingSystem ? "64" : "32",
                }));
            }
            else if (key == HardwareKey.Memory)
                items.Add(new HardwareItem(new Dictionary<string, string> { ["Capacity"] = TotalRAM.ToString("0") }));
            else
            {
                // /proc/partitions: major, minor, size in KiB, name. Disks, not their partitions nor loop, RAM or zram devices.
                var entries = File.ReadLines("/proc/partitions").Skip(2).Select(l => l.Split((char[])null, StringSplitOptions.RemoveEmptyEntries))
                    .Where(p => p.Length == 4).ToList();
                var names = entries.Select(p => p[3]).ToList();
                foreach (var p in entries)
                {
                    if (Regex.IsMatch(p[3], "^(loop|ram|zram|sr|fd)") || names.Any(n => n != p[3] && Regex.IsMatch(p[3], "^" + Regex.Escape(n) + "p?\\d+$"))) continue;
                    items.Add(new HardwareItem(new Dictionary<string, string> { ["Size"] = (long.Parse(p[2]) * 1024).ToString() }));
                }
            }
            return items;
        }

        /// <summary>A random file of the folder with that extension, searching its subfolders too when recursive; "" when none.</summary>
        public static string RandomFile(string folder, string extension, bool recursive)
        {
            if (!Directory.Exists(folder)) return "";
            var files = Directory.GetFiles(folder, "*." + extension, recursive ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly);
            return files.Length == 0 ? "" : files[random.Next(files.Length)];
        }

        /// <summary>Saves a picture of the whole screen as a bitmap file, creating its folder when missing.</summary>
        public static void TakeScreenshot(string path)
        {
            if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            var bounds = Screen.PrimaryScreen.Bounds;
            using (var picture = new Bitmap(bounds.Width, bounds.Height))
            {
                using (var graphics = Graphics.FromImage(picture)) graphics.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size);
                picture.Save(path, ImageFormat.Bmp);
            }
        }

        public static void ShutdownSystem() => Desktop.Record("shut down the computer");
        public static void RestartSystem() => Desktop.Record("restart the computer");
        public static void LogoffSystem() => Desktop.Record("log off the user");
        public static void LockSystem() => Desktop.Record("lock the computer");
    }
}
