// Stand-in for the host engine's utility library (Syn.Utility.Classes): a window of a running process.
using System;

namespace Syn.Utility.Classes
{
    public class ProcessItem
    {
        public ProcessItem(IntPtr handle) { Handle = handle; }

        /// <summary>The window's handle.</summary>
        public IntPtr Handle { get; }
    }
}
