// Stand-in for the host engine's utility library (Syn.Utility.Classes): reads the target of a Windows shortcut (.lnk) file.
using System;
using System.IO;
using System.Text;

namespace Syn.Utility.Classes
{
    /// <summary>A shell link file and the local path it points to (its LinkInfo's base path and suffix).</summary>
    public class ShortcutFile
    {
        public ShortcutFile(string file)
        {
            var data = File.ReadAllBytes(file);
            if (data.Length < 0x4C || BitConverter.ToInt32(data, 0) != 0x4C) throw new InvalidDataException("Not a shortcut file: " + file);
            var flags = BitConverter.ToInt32(data, 0x14);
            var offset = 0x4C;
            if ((flags & 0x1) != 0) offset += 2 + BitConverter.ToUInt16(data, offset);
            if ((flags & 0x2) == 0) throw new InvalidDataException("The shortcut has no local target: " + file);
            var basePath = BitConverter.ToInt32(data, offset + 16);
            var suffix = BitConverter.ToInt32(data, offset + 24);
            Path = Text(data, offset + basePath) + Text(data, offset + suffix);
        }

        /// <summary>The target's full path.</summary>
        public string Path { get; }

        private static string Text(byte[] data, int start)
        {
            var end = Array.IndexOf(data, (byte)0, start);
            return Encoding.Default.GetString(data, start, end - start);
        }
    }
}
