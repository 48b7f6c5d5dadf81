// Stand-in for the host engine's utility library (Syn.Utility): where a desktop action can't or mustn't be done here, it is recorded.
using System;
using System.IO;
using Syn.Engine;

// The stand-ins of other desktop libraries (stubs/Shell) record through Desktop too.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Shell")]

namespace Syn.Utility
{
    internal static class Desktop
    {
        /// <summary>Prints what the desktop would do and appends it to desktop.log in the host's settings folder.</summary>
        public static bool Record(string action)
        {
            Console.WriteLine("(desktop) " + action);
            var folder = SynEngine.Current?.SettingsDirectory ?? Path.GetTempPath();
            File.AppendAllText(Path.Combine(folder, "desktop.log"), action + Environment.NewLine);
            return true;
        }
    }
}
