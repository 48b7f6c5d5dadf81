namespace DictionaryPlugin
{
    partial class DictionaryPluginPage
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.commonOnlyCheckBox = new Syn.Theme.Controls.MetroCheckBox();
            this.enableToggle = new Syn.Theme.Controls.MetroToggle();
            this.dictionaryLabel = new Syn.Theme.Controls.MetroLabel();
            this.SuspendLayout();
            // 
            // commonOnlyCheckBox
            // 
            this.commonOnlyCheckBox.AutoSize = true;
            this.commonOnlyCheckBox.Location = new System.Drawing.Point(48, 72);
            this.commonOnlyCheckBox.Name = "commonOnlyCheckBox";
            this.commonOnlyCheckBox.Size = new System.Drawing.Size(162, 15);
            this.commonOnlyCheckBox.TabIndex = 0;
            this.commonOnlyCheckBox.Text = "Common Definitions Only";
            this.commonOnlyCheckBox.UseSelectable = true;
            this.commonOnlyCheckBox.CheckedChanged += new System.EventHandler(this.commonOnlyCheckBox_CheckedChanged);
            // 
            // enableToggle
            // 
            this.enableToggle.AutoSize = true;
            this.enableToggle.Location = new System.Drawing.Point(161, 30);
            this.enableToggle.Name = "enableToggle";
            this.enableToggle.Size = new System.Drawing.Size(80, 17);
            this.enableToggle.TabIndex = 1;
            this.enableToggle.Text = "Off";
            this.enableToggle.UseSelectable = true;
            this.enableToggle.CheckedChanged += new System.EventHandler(this.enableToggle_CheckedChanged);
            // 
            // dictionaryLabel
            // 
            this.dictionaryLabel.AutoSize = true;
            this.dictionaryLabel.Location = new System.Drawing.Point(48, 28);
            this.dictionaryLabel.Name = "dictionaryLabel";
            this.dictionaryLabel.Size = new System.Drawing.Size(107, 19);
            this.dictionaryLabel.TabIndex = 2;
            this.dictionaryLabel.Text = "Dictionary Plugin";
            // 
            // DictionaryPluginPage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.dictionaryLabel);
            this.Controls.Add(this.enableToggle);
            this.Controls.Add(this.commonOnlyCheckBox);
            this.Name = "DictionaryPluginPage";
            this.Size = new System.Drawing.Size(617, 430);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Syn.Theme.Controls.MetroCheckBox commonOnlyCheckBox;
        private Syn.Theme.Controls.MetroToggle enableToggle;
        private Syn.Theme.Controls.MetroLabel dictionaryLabel;
    }
}
