// Stand-in for the host engine's utility library (Syn.Utility): the helpers that Media calls.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Syn.Utility
{
    public static partial class SynFunctionUtility
    {
        private static readonly string[] AudioExtensions = { ".mp3", ".wma", ".wav", ".m4a", ".aac", ".flac", ".ogg", ".mid", ".midi" };
        private static readonly string[] VideoExtensions = { ".avi", ".mp4", ".wmv", ".mkv", ".mpg", ".mpeg", ".mov", ".m4v", ".flv", ".3gp" };

        /// <summary>The kind of file, by its extension: 0 for audio, 6 for video, -1 for anything else.</summary>
        public static int IsFile(string path)
        {
            var extension = Path.GetExtension(path ?? "").ToLowerInvariant();
            if (AudioExtensions.Contains(extension)) return 0;
            if (VideoExtensions.Contains(extension)) return 6;
            return -1;
        }

        /// <summary>Shows the form (restored if minimized) and, when activate is True, brings it to the front.</summary>
        public static void ShowForm(Form form, bool activate)
        {
            if (form == null || form.IsDisposed) return;
            if (form.WindowState == FormWindowState.Minimized) form.WindowState = FormWindowState.Normal;
            form.Show();
            if (activate) form.Activate();
        }

        /// <summary>The name part of a path, with or without its extension.</summary>
        public static string GetFileName(string path, bool withExtension)
        {
            var name = Path.GetFileName((path ?? "").Replace('\\', '/'));
            return withExtension ? name : Path.GetFileNameWithoutExtension(name);
        }
    }
}
