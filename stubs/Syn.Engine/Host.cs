// Stand-in for the host engine (Syn.Engine): the avatar, speech and settings panel as plain host state.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Syn.Engine
{
    /// <summary>The assistant's character: its name, window and where it looks.</summary>
    public class Avatar
    {
        public string Name { get; set; } = "Aria";
        /// <summary>The handle of the assistant's own window (the settings panel's once it is open).</summary>
        public IntPtr ParentHandle { get; set; }
        public bool AllowRotation { get; set; } = true;
        /// <summary>The direction last looked at, from -1 (left) to 1 (right).</summary>
        public double Direction { get; private set; }
        public void LookAt(double direction) => Direction = direction;
    }

    /// <summary>Keeps the phrases a speech recognizer would listen for; typed lines stand in for speech.</summary>
    public class SpeechRecognizer
    {
        public List<string> Choices { get; } = new List<string>();
        public double MinimumConfidence { get; set; } = 0.5;
        public void LoadChoices(List<string> choices) { if (choices != null) Choices.AddRange(choices); }
        public void AddChoice(string choice) => Choices.Add(choice);
    }

    /// <summary>Prints what it would say.</summary>
    public class SpeechSynthesizer
    {
        public bool SpeechPermission { get; set; } = true;

        public void Speak(string text)
        {
            if (SpeechPermission) Console.WriteLine("(says) " + text);
        }

        public void StopSpeech() => Console.WriteLine("(stops speaking)");
    }

    /// <summary>The settings window: a list of the plug-ins' icons, the chosen icon's page, and a line of information.</summary>
    public class SettingsPanel
    {
        private Form window;
        private ListView list;
        private Panel pageHost;
        private Label information;

        public List<SynIcon> Icons { get; } = new List<SynIcon>();
        public string Information { get; private set; } = "";
        public Form Window => window;

        public void AddIcon(SynIcon icon)
        {
            Icons.Add(icon);
            if (window != null) AddToList(icon);
        }

        public void DisplayInformation(string text)
        {
            Information = text ?? "";
            if (information != null) information.Text = Information;
        }

        /// <summary>Opens the panel window.</summary>
        public void ShowPanel()
        {
            if (window == null || window.IsDisposed) Build();
            window.Show();
            window.Activate();
            if (SynEngine.Current != null) SynEngine.Current.Avatar.ParentHandle = window.Handle;
        }

        /// <summary>Shows the icon's page in the panel.</summary>
        public void ShowPage(SynIcon icon)
        {
            if (window == null || window.IsDisposed) ShowPanel();
            pageHost.Controls.Clear();
            if (icon?.Page == null) return;
            icon.Page.Dock = DockStyle.Fill;
            pageHost.Controls.Add(icon.Page);
        }

        private void Build()
        {
            window = new Form { Text = "Settings", ClientSize = new Size(1180, 640), StartPosition = FormStartPosition.CenterScreen };
            list = new ListView { Dock = DockStyle.Left, Width = 320, View = View.Details, FullRowSelect = true, SmallImageList = new ImageList { ImageSize = new Size(32, 32), ColorDepth = ColorDepth.Depth24Bit }, MultiSelect = false };
            list.Columns.Add("Title", 100);
            list.Columns.Add("Description", 400);
            pageHost = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
            information = new Label { Dock = DockStyle.Bottom, Height = 48, Text = Information };
            window.Controls.Add(pageHost);
            window.Controls.Add(list);
            window.Controls.Add(information);
            list.SelectedIndexChanged += (s, e) => { if (list.SelectedItems.Count > 0) ShowPage((SynIcon)list.SelectedItems[0].Tag); };
            window.FormClosing += (s, e) => { if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; window.Hide(); } };
            foreach (var icon in Icons) AddToList(icon);
        }

        private void AddToList(SynIcon icon)
        {
            var key = icon.GetHashCode().ToString();
            if (icon.DisplayImage != null) list.SmallImageList.Images.Add(key, icon.DisplayImage);
            var item = new ListViewItem(new[] { icon.Title, icon.Description }) { ImageKey = key, Tag = icon };
            list.Items.Add(item);
        }
    }
}
