// Stand-in for the host engine (Syn.Engine): under Mono, Environment.GetFolderPath(SpecialFolder.StartMenu) is "". The
// host patches it to give the folder "Start Menu" in the settings folder (made when missing), where the user's program
// shortcuts (.lnk) go; every other folder is as before.
using System;
using System.IO;

namespace Syn.Engine
{
    internal static class StartMenuFolder
    {
        public static void Install() => RuntimePatch.Prefix(typeof(Environment).GetMethod("GetFolderPath", new[] { typeof(Environment.SpecialFolder), typeof(Environment.SpecialFolderOption) }), typeof(StartMenuFolder));

        private static bool Prefix(Environment.SpecialFolder __0, ref string __result)
        {
            if (__0 != Environment.SpecialFolder.StartMenu || SynEngine.Current == null) return true;
            __result = Path.Combine(SynEngine.Current.SettingsDirectory, "Start Menu");
            Directory.CreateDirectory(__result);
            return false;
        }
    }
}
