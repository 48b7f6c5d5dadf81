// Stand-in for the Windows Media Player library (WMPLib): the media, playlist, controls and settings interfaces the plug-ins call.
// Stand-in only: it keeps the player's state and makes no sound.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace WMPLib
{
    public interface IWMPMedia
    {
        /// <summary>The value of a media attribute: Title, DisplayArtist/Author, WM/AlbumTitle; "" when unknown.</summary>
        string getItemInfo(string bstrItemName);
    }

    public interface IWMPPlaylist
    {
        void appendItem(IWMPMedia pIWMPMedia);
    }

    public interface IWMPPlaylistCollection
    {
        IWMPPlaylist newPlaylist(string bstrName);
    }

    public interface IWMPControls
    {
        void play();
        void pause();
        void stop();
        void next();
        void previous();
    }

    public interface IWMPSettings
    {
        int volume { get; set; }
        void setMode(string bstrMode, bool varfMode);
    }

    /// <summary>A file or stream; its title, artist and album come from the file's ID3v1 tag, the title else from its name.</summary>
    internal class Media : IWMPMedia
    {
        private readonly Dictionary<string, string> info = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public Media(string url)
        {
            Url = url ?? "";
            info["Title"] = Path.GetFileNameWithoutExtension(Url.Replace('\\', '/').TrimEnd('/'));
            if (!File.Exists(Url)) return;
            using (var file = File.OpenRead(Url))
            {
                if (file.Length < 128) return;
                var tag = new byte[128];
                file.Seek(-128, SeekOrigin.End);
                file.Read(tag, 0, 128);
                if (Encoding.ASCII.GetString(tag, 0, 3) != "TAG") return;
                string Field(int start) => Encoding.GetEncoding("iso-8859-1").GetString(tag, start, 30).TrimEnd('\0', ' ');
                if (Field(3) != "") info["Title"] = Field(3);
                info["Author"] = info["DisplayArtist"] = Field(33);
                info["WM/AlbumTitle"] = Field(63);
            }
        }

        public string Url { get; }
        public string getItemInfo(string bstrItemName) => info.TryGetValue(bstrItemName ?? "", out var value) ? value : "";
    }

    internal class Playlist : IWMPPlaylist
    {
        public List<IWMPMedia> Items { get; } = new List<IWMPMedia>();
        public void appendItem(IWMPMedia pIWMPMedia) => Items.Add(pIWMPMedia ?? throw new ArgumentNullException(nameof(pIWMPMedia)));
    }
}
