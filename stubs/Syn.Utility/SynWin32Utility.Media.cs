// Stand-in for the host engine's utility library (Syn.Utility): the window helpers that Media calls.
// A window of this program is handled; another program's window is recorded (Desktop.Record).
using System;
using System.Windows.Forms;

namespace Syn.Utility
{
    public static partial class SynWin32Utility
    {
        /// <summary>True when the handle is one of this program's forms and it is minimized.</summary>
        public static bool IsWindowMinimized(int handle) =>
            Control.FromHandle(new IntPtr(handle)) is Form form && form.WindowState == FormWindowState.Minimized;

        /// <summary>Restores and activates the window.</summary>
        public static void ActivateWindow(int handle)
        {
            if (Control.FromHandle(new IntPtr(handle)) is Form form)
            {
                if (form.WindowState == FormWindowState.Minimized) form.WindowState = FormWindowState.Normal;
                form.Activate();
            }
            else Desktop.Record("activate window " + handle);
        }
    }
}
