// Stand-in for the host engine (Syn.Engine): matching, timing and encryption helpers.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;

namespace Syn.Engine
{
    public static class SynHelper
    {
        private static readonly Dictionary<Guid, DateTime> started = new Dictionary<Guid, DateTime>();
        private static readonly Dictionary<Guid, DateTime> due = new Dictionary<Guid, DateTime>();
        private static readonly Dictionary<Guid, bool> switches = new Dictionary<Guid, bool>();
        private static readonly Random random = new Random();

        /// <summary>Every match of the pattern in the text, ignoring case.</summary>
        public static List<SynMatch> GetMatches(string text, string pattern) =>
            Regex.Matches(text ?? "", pattern, RegexOptions.IgnoreCase).Cast<Match>().Where(m => m.Length > 0).Select(m => new SynMatch(m.Value, m.Index)).ToList();

        /// <summary>True each time a random interval of min to max seconds has passed for the key; the first call starts the interval.</summary>
        public static bool Delay(Guid key, int minimum, int maximum)
        {
            var now = DateTime.Now;
            if (!due.TryGetValue(key, out var time)) { due[key] = now.AddSeconds(random.Next(minimum, Math.Max(minimum, maximum) + 1)); return false; }
            if (now < time) return false;
            due[key] = now.AddSeconds(random.Next(minimum, Math.Max(minimum, maximum) + 1));
            return true;
        }

        /// <summary>True each time the seconds have passed for the key; the first call starts the interval.</summary>
        public static bool Delay(Guid key, int seconds) => Delay(key, seconds, seconds);

        /// <summary>True once the seconds have passed since the first call with the key.</summary>
        public static bool After(Guid key, int seconds)
        {
            if (!started.TryGetValue(key, out var time)) started[key] = time = DateTime.Now;
            return (DateTime.Now - time).TotalSeconds >= seconds;
        }

        /// <summary>True once when the value turns True for the key; a False re-arms it.</summary>
        public static bool Switcher(Guid key, bool value)
        {
            switches.TryGetValue(key, out var last);
            switches[key] = value;
            return value && !last;
        }

        /// <summary>AES with a key made from the passphrase; the random IV goes before the cipher text, all in Base64.</summary>
        public static string Encrypt(string text, string key)
        {
            if (string.IsNullOrEmpty(text)) return "";
            using (var aes = Aes.Create())
            {
                aes.Key = KeyOf(key);
                aes.GenerateIV();
                var plain = Encoding.UTF8.GetBytes(text);
                var cipher = aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length);
                return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray());
            }
        }

        public static string Decrypt(string text, string key)
        {
            if (string.IsNullOrEmpty(text)) return "";
            var data = Convert.FromBase64String(text);
            using (var aes = Aes.Create())
            {
                aes.Key = KeyOf(key);
                aes.IV = data.Take(16).ToArray();
                var plain = aes.CreateDecryptor().TransformFinalBlock(data, 16, data.Length - 16);
                return Encoding.UTF8.GetString(plain);
            }
        }

        private static byte[] KeyOf(string key)
        {
            using (var sha = SHA256.Create()) return sha.ComputeHash(Encoding.UTF8.GetBytes(key ?? ""));
        }
    }

    /// <summary>Writes errors to the log file in the settings folder and to standard error.</summary>
    public static class SynLogger
    {
        private static readonly HashSet<string> logged = new HashSet<string>();

        public static string LogFilePath => Path.Combine(SynEngine.Current?.SettingsDirectory ?? Path.GetTempPath(), "Log.txt");

        public static void Log(object sender, string where, Exception ex)
        {
            var name = sender as string ?? sender?.GetType().Name ?? "";
            var line = DateTime.Now.ToString("s") + " " + name + "." + where + ": " + ex?.GetType().Name + ": " + ex?.Message;
            Console.Error.WriteLine(line);
            try { File.AppendAllText(LogFilePath, line + Environment.NewLine + ex + Environment.NewLine); }
            catch (IOException) { }
        }

        /// <summary>Logs the error only the first time it happens at that place.</summary>
        public static void LogOnce(object sender, string where, Exception ex)
        {
            if (logged.Add((sender as string ?? sender?.GetType().Name) + where + ex?.Message)) Log(sender, where, ex);
        }
    }
}
