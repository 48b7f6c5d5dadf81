// Stand-in for the Windows shell's automation object (COM "Shell.Application", Shell32): the window layout
// commands are recorded (Desktop.Record) instead of done. CreateObject("Shell.Application") makes it by its ProgId.
using System.Runtime.InteropServices;
using Syn.Utility;

namespace Shell32
{
    [ProgId("Shell.Application")]
    public class Shell
    {
        public void WindowSwitcher() => Desktop.Record("show the window switcher");
        public void CascadeWindows() => Desktop.Record("cascade the windows");
        public void TileHorizontally() => Desktop.Record("tile the windows horizontally");
        public void TileVertically() => Desktop.Record("tile the windows vertically");
        public void ToggleDesktop() => Desktop.Record("toggle the desktop");
        public void MinimizeAll() => Desktop.Record("minimize all windows");
        public void UndoMinimizeAll() => Desktop.Record("undo minimize all");
    }
}
