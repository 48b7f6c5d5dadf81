// Stand-in for the host engine's utility library (Syn.Utility): the window helpers that Systems calls. The windows are
// this application's own forms; what would change a window is recorded (Desktop.Record) instead of done.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Syn.Utility.Classes;

namespace Syn.Utility
{
    public static partial class SynWin32Utility
    {
        /// <summary>The window in front: the active form, else the last open visible one; zero when none is open.</summary>
        public static IntPtr GetForegroundWindow()
        {
            var form = Form.ActiveForm ?? Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible);
            return form?.Handle ?? IntPtr.Zero;
        }

        /// <summary>The open visible windows.</summary>
        public static List<ProcessItem> GetActiveWindows() =>
            Application.OpenForms.Cast<Form>().Where(f => f.Visible).Select(f => new ProcessItem(f.Handle)).ToList();

        public static void RestoreWindow(IntPtr handle) => Desktop.Record("restore window " + handle);
        public static void MaximizeWindow(IntPtr handle) => Desktop.Record("maximize window " + handle);
        public static void CloseWindow(IntPtr handle) => Desktop.Record("close window " + handle);
        public static void HideWindow(IntPtr handle) => Desktop.Record("hide window " + handle);
        public static void ShowWindow(int handle) => Desktop.Record("show window " + handle);
    }
}
