// Stand-in for the host engine's utility library (Syn.Utility): the window helpers that more than one plug-in calls.
// What would change the desktop is recorded (Desktop.Record) instead of done. Each plug-in's own helpers are in a partial file named after it.
using System;
using System.Windows.Forms;

namespace Syn.Utility
{
    public static partial class SynWin32Utility
    {
        /// <summary>True when the window is the application's active window.</summary>
        public static bool WindowIsFocused(IntPtr handle) => Form.ActiveForm != null && Form.ActiveForm.Handle == handle;

        public static void SetWallpaper(string path) => Desktop.Record("set the wallpaper to " + path);

        public static void MinimizeWindow(IntPtr handle) => Desktop.Record("minimize window " + handle);
        public static void MinimizeWindow(int handle) => MinimizeWindow(new IntPtr(handle));
    }
}

namespace Syn.Utility.Animation
{
    /// <summary>The host's window animation; here the window simply shows.</summary>
    public class FormAnimation
    {
        public FormAnimation(ref Form form) { Form = form; }
        public Form Form { get; }
    }
}
