// Stand-in for the host engine (Syn.Engine): on Mono 6.8, Process.Start of an address, a file or a folder (shell execute)
// never reaches the desktop's opener: ShellExecuteEx in mono/metadata/w32process-unix.c finds xdg-open on PATH, then
// gives up because its first failed attempt left the result False (fixed in Mono 6.12). The host patches that one step
// as a fixed runtime does it: a target that is no program is handed to the program named xdg-open found on PATH.
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;

namespace Syn.Engine
{
    internal static class ShellOpener
    {
        public static void Install() => RuntimePatch.Prefix(typeof(Process).GetMethod("StartWithShellExecuteEx", BindingFlags.NonPublic | BindingFlags.Instance), typeof(ShellOpener));

        /// <summary>Runs the opener for a target that is no program, as Mono's own fallback means to; a program runs as before.</summary>
        private static bool Prefix(ProcessStartInfo __0, ref bool __result)
        {
            var target = __0.FileName;
            var opener = Find("xdg-open");
            if (opener == null || IsProgram(target)) return true;
            // A Windows-style path that MONO_IOMAP finds (as "/opt/app/Contents\Screenshots") is handed over in its Unix form.
            var unix = target.Replace('\\', '/');
            if (unix != target && unix.StartsWith("/") && (File.Exists(unix) || Directory.Exists(unix))) target = unix;
            // Mono splits the command line shell-style, so a backslash or quote in the target is escaped (as in "c:\").
            var info = new ProcessStartInfo(opener, "\"" + target.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"" + (string.IsNullOrEmpty(__0.Arguments) ? "" : " " + __0.Arguments)) { UseShellExecute = false };
            using (var process = Process.Start(info))
            {
                process.WaitForExit();
                if (process.ExitCode != 0) throw new Win32Exception(2);
            }
            __result = true;
            return false;
        }

        private static bool IsProgram(string target)
        {
            // A .exe is a program that Mono runs itself, as Windows runs it.
            if (target.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) && File.Exists(target)) return true;
            if (target.Contains("/")) return File.Exists(target) && access(target, 1) == 0;
            return Find(target) != null;
        }

        [DllImport("libc")]
        private static extern int access(string path, int mode);

        private static string Find(string program) =>
            (Environment.GetEnvironmentVariable("PATH") ?? "").Split(':').Where(d => d != "").Select(d => Path.Combine(d, program)).FirstOrDefault(File.Exists);
    }
}
