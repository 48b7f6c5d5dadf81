// Stand-in for the Windows shell's automation object (Shell.Application, shell32), with the methods the plug-ins call.
// No COM here: Microsoft.VisualBasic's CreateObject("Shell.Application") under Mono looks through the .dll and .exe files
// of the program's folder and of the calling assembly's folder for a class whose ProgId attribute (else full name) is
// "Shell.Application", case-insensitively, and creates it with its parameterless constructor; so this class plugs in.
// A plug-in's methods on it are called late-bound, by name. What would change the desktop is recorded (Desktop.Record).
using System.Runtime.InteropServices;
using Syn.Utility;

namespace Shell
{
    [ProgId("Shell.Application")]
    public class ShellApplication
    {
        /// <summary>Opens the shell's Find Files window, which gets the focus for the text typed next.</summary>
        public void FindFiles() => Desktop.Record("open the Find Files window");
    }
}
