namespace Skype
{
    partial class SkypePage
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
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            this.addChoiceCheckBox = new Syn.Theme.Controls.MetroCheckBox();
            this.contactListBox = new Syn.Theme.Extension.MetroListBox();
            this.removeButton = new Syn.Theme.Controls.MetroButton();
            this.skypeNameLabel = new Syn.Theme.Controls.MetroLabel();
            this.nameTextBox = new Syn.Theme.Controls.MetroTextBox();
            this.skypeIDTextBox = new Syn.Theme.Controls.MetroTextBox();
            this.skypeIDLabel = new Syn.Theme.Controls.MetroLabel();
            this.addButton = new Syn.Theme.Controls.MetroButton();
            this.SuspendLayout();
            // 
            // addChoiceCheckBox
            // 
            this.addChoiceCheckBox.AutoSize = true;
            this.addChoiceCheckBox.Location = new System.Drawing.Point(54, 25);
            this.addChoiceCheckBox.Name = "addChoiceCheckBox";
            this.addChoiceCheckBox.Size = new System.Drawing.Size(122, 15);
            this.addChoiceCheckBox.TabIndex = 0;
            this.addChoiceCheckBox.Text = "Add Voice Choices";
            this.addChoiceCheckBox.UseSelectable = true;
            this.addChoiceCheckBox.CheckedChanged += new System.EventHandler(this.addChoiceCheckBox_CheckedChanged);
            this.addChoiceCheckBox.MouseEnter += new System.EventHandler(this.addChoiceCheckBox_MouseEnter);
            // 
            // contactListBox
            // 
            this.contactListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.contactListBox.Location = new System.Drawing.Point(54, 46);
            this.contactListBox.Name = "contactListBox";
            this.contactListBox.Size = new System.Drawing.Size(200, 286);
            this.contactListBox.TabIndex = 1;
            this.contactListBox.UseSelectable = true;
            this.contactListBox.MouseEnter += new System.EventHandler(this.contactListBox_MouseEnter);
            // 
            // removeButton
            // 
            this.removeButton.Location = new System.Drawing.Point(179, 338);
            this.removeButton.Name = "removeButton";
            this.removeButton.Size = new System.Drawing.Size(75, 23);
            this.removeButton.TabIndex = 2;
            this.removeButton.Text = "Remove";
            this.removeButton.UseSelectable = true;
            this.removeButton.Click += new System.EventHandler(this.removeButton_Click);
            this.removeButton.MouseEnter += new System.EventHandler(this.removeButton_MouseEnter);
            // 
            // skypeNameLabel
            // 
            this.skypeNameLabel.AutoSize = true;
            this.skypeNameLabel.Location = new System.Drawing.Point(279, 46);
            this.skypeNameLabel.Name = "skypeNameLabel";
            this.skypeNameLabel.Size = new System.Drawing.Size(45, 19);
            this.skypeNameLabel.TabIndex = 3;
            this.skypeNameLabel.Text = "Name";
            // 
            // nameTextBox
            // 
            this.nameTextBox.Lines = new string[0];
            this.nameTextBox.Location = new System.Drawing.Point(279, 68);
            this.nameTextBox.MaxLength = 32767;
            this.nameTextBox.Name = "nameTextBox";
            this.nameTextBox.PasswordChar = '\0';
            this.nameTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.nameTextBox.SelectedText = "";
            this.nameTextBox.Size = new System.Drawing.Size(169, 23);
            this.nameTextBox.TabIndex = 4;
            this.nameTextBox.UseSelectable = true;
            // 
            // skypeIDTextBox
            // 
            this.skypeIDTextBox.Lines = new string[0];
            this.skypeIDTextBox.Location = new System.Drawing.Point(279, 136);
            this.skypeIDTextBox.MaxLength = 32767;
            this.skypeIDTextBox.Name = "skypeIDTextBox";
            this.skypeIDTextBox.PasswordChar = '\0';
            this.skypeIDTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.skypeIDTextBox.SelectedText = "";
            this.skypeIDTextBox.Size = new System.Drawing.Size(214, 23);
            this.skypeIDTextBox.TabIndex = 6;
            this.skypeIDTextBox.UseSelectable = true;
            // 
            // skypeIDLabel
            // 
            this.skypeIDLabel.AutoSize = true;
            this.skypeIDLabel.Location = new System.Drawing.Point(279, 114);
            this.skypeIDLabel.Name = "skypeIDLabel";
            this.skypeIDLabel.Size = new System.Drawing.Size(59, 19);
            this.skypeIDLabel.TabIndex = 5;
            this.skypeIDLabel.Text = "Skype ID";
            // 
            // addButton
            // 
            this.addButton.Location = new System.Drawing.Point(418, 165);
            this.addButton.Name = "addButton";
            this.addButton.Size = new System.Drawing.Size(75, 23);
            this.addButton.TabIndex = 7;
            this.addButton.Text = "Add";
            this.addButton.UseSelectable = true;
            this.addButton.Click += new System.EventHandler(this.addButton_Click);
            this.addButton.MouseEnter += new System.EventHandler(this.addButton_MouseEnter);
            // 
            // SkypePage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.addButton);
            this.Controls.Add(this.skypeIDTextBox);
            this.Controls.Add(this.skypeIDLabel);
            this.Controls.Add(this.nameTextBox);
            this.Controls.Add(this.skypeNameLabel);
            this.Controls.Add(this.removeButton);
            this.Controls.Add(this.contactListBox);
            this.Controls.Add(this.addChoiceCheckBox);
            this.Name = "SkypePage";
            this.Size = new System.Drawing.Size(656, 393);
            this.MouseEnter += new System.EventHandler(this.SkypePage_MouseEnter);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Syn.Theme.Controls.MetroCheckBox addChoiceCheckBox;
        private Syn.Theme.Extension.MetroListBox contactListBox;
        private Syn.Theme.Controls.MetroButton removeButton;
        private Syn.Theme.Controls.MetroLabel skypeNameLabel;
        private Syn.Theme.Controls.MetroTextBox nameTextBox;
        private Syn.Theme.Controls.MetroTextBox skypeIDTextBox;
        private Syn.Theme.Controls.MetroLabel skypeIDLabel;
        private Syn.Theme.Controls.MetroButton addButton;
    }
}
