// Stand-in for the host engine's utility library (Syn.Utility): the helpers that more than one plug-in calls.
// Each plug-in's own helpers are in a partial file named after it.
using System;
using System.Diagnostics;

namespace Syn.Utility
{
    public static partial class SynFunctionUtility
    {
        public enum SpecialFolders { MyDocuments, MyMusic, MyPictures, CommonPictures, My_Music, My_Videos }

        /// <summary>The user's folder of that kind on this machine.</summary>
        public static string SpecialFolder(SpecialFolders folder)
        {
            switch (folder)
            {
                case SpecialFolders.MyMusic:
                case SpecialFolders.My_Music: return Environment.GetFolderPath(Environment.SpecialFolder.MyMusic);
                case SpecialFolders.My_Videos: return Environment.GetFolderPath(Environment.SpecialFolder.MyVideos);
                case SpecialFolders.MyPictures: return Environment.GetFolderPath(Environment.SpecialFolder.MyPictures);
                case SpecialFolders.CommonPictures:
                    var common = Environment.GetFolderPath(Environment.SpecialFolder.CommonPictures);
                    return common != "" ? common : Environment.GetFolderPath(Environment.SpecialFolder.MyPictures);
                default: return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
            }
        }

        /// <summary>Starts a program, or opens a file, folder or address with the desktop's opener; False when that fails.</summary>
        public static bool StartProcess(string path)
        {
            try
            {
                Process.Start(path);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
