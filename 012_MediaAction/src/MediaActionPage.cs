/*
 * Settings page that loads the "greet", "trigger", "level" and "camera" values from the owner
 * plugin's settings XML into its controls, then writes each value back and saves whenever the user
 * changes the matching control. The camera is stored as an index into the DirectShow device list,
 * so that index is turned into a device name to select it and back into an index when the
 * selection changes. Change handlers write only when the owner reports IsReady. The mouse-enter
 * handlers show help text in the engine's settings panel.
 */
using AForge.Video.DirectShow;
using Syn.Engine;
using Syn.Theme.Controls;
using System;
using System.Windows.Forms;

namespace MediaAction
{
    /// <summary>
    /// This class is the setings page that is shown in Syn's settings panel
    /// </summary>
    public partial class MediaActionPage : MetroUserControl
    {
        /// <summary>
        /// Shared by Refresh and the combo box handler. The saved camera setting is a position in
        /// this collection.
        /// </summary>
        private FilterInfoCollection videoDevices;
        private MediaAction myOwner;
        /// <summary>
        /// The constructor initialized the components on the settings page
        /// </summary>
        public MediaActionPage(MediaAction owner)
        {
            // Must be set before InitializeComponent and Refresh, because Refresh reads the
            // owner's settings and selecting a camera there triggers SelectedIndexChanged, which
            // uses myOwner. The constructor has no try block, so a missing or unparsable setting
            // throws to whoever creates the page.
            myOwner = owner;
            InitializeComponent();
            Refresh();
            videoGreetCheckBox.Checked = Convert.ToBoolean(myOwner.SettingsFile.GetElementsByTagName("greet").Item(0).InnerText);
            waitTimeBox.Value = Convert.ToInt32(myOwner.SettingsFile.GetElementsByTagName("trigger").Item(0).InnerText);
            // Level is stored as a fraction and shown as a whole number on the track bar. For
            // example, a stored "0.25" becomes 25.
            TriggerLevel.Value = Convert.ToInt32(Convert.ToDouble(myOwner.SettingsFile.GetElementsByTagName("level").Item(0).InnerText) * 100);
            triggerLabel.Text = TriggerLevel.Value.ToString();
            waitTimeLabel.Text = waitTimeBox.Value.ToString();
            videoGreetLabel.Text = SynText.Generate(myOwner, "page:videoGreetCheckBox");
            cameraLabel.Text = SynText.Generate(myOwner, "page:cameraLabel");
            triggerLevelLabel.Text = SynText.Generate(myOwner, "page:triggerLevelLabel");
            refreshButton.Text = SynText.Generate(myOwner, "page:refreshButton");
            triggerTimingLabel.Text = SynText.Generate(myOwner, "page:triggerTimingLabel");
        }
        /// <summary>
        /// This method refreshes the list of avaiable video input devices
        /// </summary>
        public void Refresh()
        {
            try
            {
                // The combo box is cleared and refilled in device order, so combo positions line
                // up with device indexes. If enumeration fails, the error is swallowed and
                // videoDevices keeps its earlier value, which is null on the first call.
                videoDevices = new FilterInfoCollection(FilterCategory.VideoInputDevice);
                
                CameraComboBox.Items.Clear();
                for (int i = 0; i < videoDevices.Count; i++)
                {
                    CameraComboBox.Items.Add(videoDevices[i].Name);
                }
            }
            catch
            {

            }
            try
            {
                    // If the stored index is within range, the device with that index is selected
                    // by name. If it is out of range and any device exists, the setting is reset
                    // to "0", saved, and the first device is selected. With no devices, nothing is
                    // selected. Example: a stored "2" with two devices fails 2 > 2, so the first
                    // device is chosen. A null collection throws here and is ignored.
                    int selector = Convert.ToInt32(myOwner.SettingsFile.GetElementsByTagName("camera").Item(0).InnerText);
                    if (videoDevices.Count > selector)
                    {
                        // Setting SelectedIndex raises SelectedIndexChanged, which saves the index
                        // again when the owner is ready.
                        CameraComboBox.SelectedIndex = CameraComboBox.Items.IndexOf(videoDevices[selector].Name);
                    }
                    else if (videoDevices.Count >= 1)
                    {
                        myOwner.SettingsFile.GetElementsByTagName("camera").Item(0).InnerText = 0.ToString();
                        myOwner.SaveSettings();
                        CameraComboBox.SelectedIndex = CameraComboBox.Items.IndexOf(videoDevices[0].Name);
                    }
            }
            catch
            {

            }
        }

        private void waitTimeBox_Scroll(object sender, ScrollEventArgs e)
        {
            try
            {
                if (myOwner.IsReady)
                {
                    // Saved as a whole-number string because MediaActionGear reads it with
                    // Convert.ToInt32 as the motion detector's TriggerDelay.
                    myOwner.SettingsFile.GetElementsByTagName("trigger").Item(0).InnerText = waitTimeBox.Value.ToString();
                    waitTimeLabel.Text = waitTimeBox.Value.ToString();
                    myOwner.SaveSettings();
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "waitTimeBox_Scroll", ex);
            }
        }

        private void CameraComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                if (myOwner.IsReady)
                {
                    for (int i = 0; i < videoDevices.Count; i++)
                    {
                        // The first device whose name matches wins, so cameras sharing a name
                        // always save the lower index.
                        if (videoDevices[i].Name == CameraComboBox.Text)
                        {
                            myOwner.SettingsFile.GetElementsByTagName("camera").Item(0).InnerText = i.ToString();
                            myOwner.SaveSettings();
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "CameraComboBox_SelectedIndexChanged", ex);
            }
        }

        private void TriggerLevel_Scroll(object sender, ScrollEventArgs e)
        {
            try
            {
                if (myOwner.IsReady)
                {
                    double value = TriggerLevel.Value;
                    // Reverses the scaling done in the constructor, so 25 is saved as "0.25" while
                    // the label keeps showing 25.
                    value = value / 100.0;
                    myOwner.SettingsFile.GetElementsByTagName("level").Item(0).InnerText = value.ToString();
                    triggerLabel.Text = TriggerLevel.Value.ToString();
                    myOwner.SaveSettings();
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "TriggerLevel_Scroll", ex);
            }
        }

        private void refreshButton_Click(object sender, EventArgs e)
        {
            Refresh();
        }

        private void videoGreetCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                if (myOwner.IsReady)
                {
                    // bool.ToString writes "True" or "False", which Convert.ToBoolean reads back
                    // in the constructor and in the plugin's video greeting check.
                    myOwner.SettingsFile.GetElementsByTagName("greet").Item(0).InnerText = videoGreetCheckBox.Checked.ToString();
                    myOwner.SaveSettings();
                }
            }
            catch (Exception ex)
            {
                SynLogger.Log(this, "videoGreetCheckBox_CheckedChanged", ex);
            }
        }

        private void MediaActionPage_MouseEnter(object sender, EventArgs e)
        {
            // Shows the page's help text in the settings panel when the pointer enters the page.
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:VideoActionPage"));
        }

        private void videoGreetCheckBox_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:videoGreetCheckBox"));
        }

        private void refreshButton_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:refreshButton"));
        }

        private void CameraComboBox_MouseEnter(object sender, EventArgs e)
        {
            myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:CameraComboBox"));
        }
    }
}
