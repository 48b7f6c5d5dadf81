namespace MediaAction
{
    partial class MediaActionPage
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            this.videoGreetLabel = new Syn.Theme.Controls.MetroLabel();
            this.videoGreetCheckBox = new Syn.Theme.Controls.MetroToggle();
            this.cameraLabel = new Syn.Theme.Controls.MetroLabel();
            this.CameraComboBox = new Syn.Theme.Controls.MetroComboBox();
            this.refreshButton = new Syn.Theme.Controls.MetroButton();
            this.TriggerLevel = new Syn.Theme.Controls.MetroTrackBar();
            this.waitTimeBox = new Syn.Theme.Controls.MetroTrackBar();
            this.triggerLevelLabel = new Syn.Theme.Controls.MetroLabel();
            this.triggerTimingLabel = new Syn.Theme.Controls.MetroLabel();
            this.triggerLabel = new Syn.Theme.Controls.MetroLabel();
            this.waitTimeLabel = new Syn.Theme.Controls.MetroLabel();
            this.SuspendLayout();
            // 
            // videoGreetLabel
            // 
            this.videoGreetLabel.AutoSize = true;
            this.videoGreetLabel.Location = new System.Drawing.Point(72, 34);
            this.videoGreetLabel.Name = "videoGreetLabel";
            this.videoGreetLabel.Size = new System.Drawing.Size(79, 19);
            this.videoGreetLabel.TabIndex = 0;
            this.videoGreetLabel.Text = "Video Greet";
            // 
            // videoGreetCheckBox
            // 
            this.videoGreetCheckBox.AutoSize = true;
            this.videoGreetCheckBox.Location = new System.Drawing.Point(157, 36);
            this.videoGreetCheckBox.Name = "videoGreetCheckBox";
            this.videoGreetCheckBox.Size = new System.Drawing.Size(80, 17);
            this.videoGreetCheckBox.TabIndex = 1;
            this.videoGreetCheckBox.Text = "Off";
            this.videoGreetCheckBox.UseSelectable = true;
            this.videoGreetCheckBox.CheckedChanged += new System.EventHandler(this.videoGreetCheckBox_CheckedChanged);
            this.videoGreetCheckBox.MouseEnter += new System.EventHandler(this.videoGreetCheckBox_MouseEnter);
            // 
            // cameraLabel
            // 
            this.cameraLabel.AutoSize = true;
            this.cameraLabel.Location = new System.Drawing.Point(72, 90);
            this.cameraLabel.Name = "cameraLabel";
            this.cameraLabel.Size = new System.Drawing.Size(195, 19);
            this.cameraLabel.TabIndex = 2;
            this.cameraLabel.Text = "Camera to use for Video Action";
            // 
            // CameraComboBox
            // 
            this.CameraComboBox.FormattingEnabled = true;
            this.CameraComboBox.ItemHeight = 23;
            this.CameraComboBox.Location = new System.Drawing.Point(72, 112);
            this.CameraComboBox.Name = "CameraComboBox";
            this.CameraComboBox.Size = new System.Drawing.Size(396, 29);
            this.CameraComboBox.TabIndex = 3;
            this.CameraComboBox.UseSelectable = true;
            this.CameraComboBox.SelectedIndexChanged += new System.EventHandler(this.CameraComboBox_SelectedIndexChanged);
            this.CameraComboBox.MouseEnter += new System.EventHandler(this.CameraComboBox_MouseEnter);
            // 
            // refreshButton
            // 
            this.refreshButton.Location = new System.Drawing.Point(474, 112);
            this.refreshButton.Name = "refreshButton";
            this.refreshButton.Size = new System.Drawing.Size(94, 29);
            this.refreshButton.TabIndex = 4;
            this.refreshButton.Text = "Refresh";
            this.refreshButton.UseSelectable = true;
            this.refreshButton.Click += new System.EventHandler(this.refreshButton_Click);
            this.refreshButton.MouseEnter += new System.EventHandler(this.refreshButton_MouseEnter);
            // 
            // TriggerLevel
            // 
            this.TriggerLevel.BackColor = System.Drawing.Color.Transparent;
            this.TriggerLevel.Location = new System.Drawing.Point(72, 195);
            this.TriggerLevel.Minimum = 1;
            this.TriggerLevel.Name = "TriggerLevel";
            this.TriggerLevel.Size = new System.Drawing.Size(195, 23);
            this.TriggerLevel.TabIndex = 5;
            this.TriggerLevel.Text = "metroTrackBar1";
            this.TriggerLevel.Scroll += new System.Windows.Forms.ScrollEventHandler(this.TriggerLevel_Scroll);
            // 
            // waitTimeBox
            // 
            this.waitTimeBox.BackColor = System.Drawing.Color.Transparent;
            this.waitTimeBox.Location = new System.Drawing.Point(72, 260);
            this.waitTimeBox.Minimum = 1;
            this.waitTimeBox.Name = "waitTimeBox";
            this.waitTimeBox.Size = new System.Drawing.Size(195, 23);
            this.waitTimeBox.TabIndex = 6;
            this.waitTimeBox.Text = "metroTrackBar2";
            this.waitTimeBox.Scroll += new System.Windows.Forms.ScrollEventHandler(this.waitTimeBox_Scroll);
            // 
            // triggerLevelLabel
            // 
            this.triggerLevelLabel.AutoSize = true;
            this.triggerLevelLabel.Location = new System.Drawing.Point(72, 170);
            this.triggerLevelLabel.Name = "triggerLevelLabel";
            this.triggerLevelLabel.Size = new System.Drawing.Size(85, 19);
            this.triggerLevelLabel.TabIndex = 7;
            this.triggerLevelLabel.Text = "Trigger Level";
            // 
            // triggerTimingLabel
            // 
            this.triggerTimingLabel.AutoSize = true;
            this.triggerTimingLabel.Location = new System.Drawing.Point(72, 238);
            this.triggerTimingLabel.Name = "triggerTimingLabel";
            this.triggerTimingLabel.Size = new System.Drawing.Size(151, 19);
            this.triggerTimingLabel.TabIndex = 8;
            this.triggerTimingLabel.Text = "Wait Time ( In Seconds )";
            // 
            // triggerLabel
            // 
            this.triggerLabel.AutoSize = true;
            this.triggerLabel.Location = new System.Drawing.Point(274, 195);
            this.triggerLabel.Name = "triggerLabel";
            this.triggerLabel.Size = new System.Drawing.Size(16, 19);
            this.triggerLabel.TabIndex = 9;
            this.triggerLabel.Text = "0";
            // 
            // waitTimeLabel
            // 
            this.waitTimeLabel.AutoSize = true;
            this.waitTimeLabel.Location = new System.Drawing.Point(274, 260);
            this.waitTimeLabel.Name = "waitTimeLabel";
            this.waitTimeLabel.Size = new System.Drawing.Size(16, 19);
            this.waitTimeLabel.TabIndex = 10;
            this.waitTimeLabel.Text = "0";
            // 
            // MediaActionPage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.waitTimeLabel);
            this.Controls.Add(this.triggerLabel);
            this.Controls.Add(this.triggerTimingLabel);
            this.Controls.Add(this.triggerLevelLabel);
            this.Controls.Add(this.waitTimeBox);
            this.Controls.Add(this.TriggerLevel);
            this.Controls.Add(this.refreshButton);
            this.Controls.Add(this.CameraComboBox);
            this.Controls.Add(this.cameraLabel);
            this.Controls.Add(this.videoGreetCheckBox);
            this.Controls.Add(this.videoGreetLabel);
            this.Name = "MediaActionPage";
            this.Size = new System.Drawing.Size(649, 349);
            this.MouseEnter += new System.EventHandler(this.MediaActionPage_MouseEnter);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private Syn.Theme.Controls.MetroLabel videoGreetLabel;
        private Syn.Theme.Controls.MetroToggle videoGreetCheckBox;
        private Syn.Theme.Controls.MetroLabel cameraLabel;
        private Syn.Theme.Controls.MetroComboBox CameraComboBox;
        private Syn.Theme.Controls.MetroButton refreshButton;
        private Syn.Theme.Controls.MetroTrackBar TriggerLevel;
        private Syn.Theme.Controls.MetroTrackBar waitTimeBox;
        private Syn.Theme.Controls.MetroLabel triggerLevelLabel;
        private Syn.Theme.Controls.MetroLabel triggerTimingLabel;
        private Syn.Theme.Controls.MetroLabel triggerLabel;
        private Syn.Theme.Controls.MetroLabel waitTimeLabel;
    }
}
