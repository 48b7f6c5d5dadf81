// Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer). Stand-in only: it makes no sound.
// It keeps the player's state (playlist in play order, current item, playing/paused/stopped, volume 0-100, shuffle, loop)
// and shows it as its text ("Playing: title").
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using WMPLib;

namespace AxWMPLib
{
    public class AxWindowsMediaPlayer : Control, IWMPControls, IWMPSettings, IWMPPlaylistCollection
    {
        private static readonly Random random = new Random();
        private IWMPPlaylist playlist;
        private List<IWMPMedia> order = new List<IWMPMedia>();
        private int index;
        private string state = "Stopped";
        private int volume = 50;
        private bool shuffle, loop;

        public AxWindowsMediaPlayer()
        {
            BackColor = Color.Black;
            ForeColor = Color.White;
            SetState("Stopped");
        }

        public IWMPControls Ctlcontrols => this;
        public IWMPSettings settings => this;
        public IWMPPlaylistCollection playlistCollection => this;
        public IWMPMedia currentMedia => index < order.Count ? order[index] : null;

        /// <summary>The current item's address; setting it plays that file or stream alone.</summary>
        public string URL
        {
            get => (currentMedia as Media)?.Url ?? "";
            set
            {
                var single = new Playlist();
                single.appendItem(newMedia(value));
                currentPlaylist = single;
            }
        }

        /// <summary>Setting it starts the list from its first item (in shuffled order with shuffle on).</summary>
        public IWMPPlaylist currentPlaylist
        {
            get => playlist;
            set
            {
                playlist = value;
                var items = ((Playlist)value).Items;
                order = shuffle ? items.OrderBy(i => random.Next()).ToList() : items.ToList();
                index = 0;
                SetState(order.Count > 0 ? "Playing" : "Stopped");
            }
        }

        public IWMPMedia newMedia(string bstrURL) => new Media(bstrURL);

        IWMPPlaylist IWMPPlaylistCollection.newPlaylist(string bstrName) => new Playlist();

        void IWMPControls.play() { if (currentMedia != null) SetState("Playing"); }
        void IWMPControls.pause() { if (state == "Playing") SetState("Paused"); }
        void IWMPControls.stop() => SetState("Stopped");

        /// <summary>After the last item it starts over with loop on, else playback ends.</summary>
        void IWMPControls.next()
        {
            if (order.Count == 0) return;
            if (index + 1 < order.Count || loop) { index = (index + 1) % order.Count; SetState("Playing"); }
            else SetState("Stopped");
        }

        void IWMPControls.previous()
        {
            if (order.Count == 0) return;
            index = index > 0 ? index - 1 : loop ? order.Count - 1 : 0;
            SetState("Playing");
        }

        int IWMPSettings.volume
        {
            get => volume;
            set => volume = Math.Max(0, Math.Min(100, value));
        }

        void IWMPSettings.setMode(string bstrMode, bool varfMode)
        {
            if (bstrMode == "shuffle") shuffle = varfMode;
            else if (bstrMode == "loop") loop = varfMode;
        }

        private void SetState(string newState)
        {
            state = newState;
            Text = state == "Stopped" || currentMedia == null ? state : state + ": " + currentMedia.getItemInfo("Title");
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}
