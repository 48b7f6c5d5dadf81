Partial Class SystemPage
    Inherits Syn.Theme.Controls.MetroUserControl

    Private Sub InitializeComponent()
        Me.screenshotFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.TextBox1 = New Syn.Theme.Controls.MetroTextBox()
        Me.screenshotBrowseButton = New Syn.Theme.Controls.MetroButton()
        Me.wallpaperBrowseButton = New Syn.Theme.Controls.MetroButton()
        Me.TextBox2 = New Syn.Theme.Controls.MetroTextBox()
        Me.wallpaperFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.remindersLabel = New Syn.Theme.Controls.MetroLabel()
        Me.ListContainer1 = New Syn.Theme.Extension.MetroListBox()
        Me.removeReminderButton = New Syn.Theme.Controls.MetroButton()
        Me.SuspendLayout()
        '
        'screenshotFolderLabel
        '
        Me.screenshotFolderLabel.AutoSize = True
        Me.screenshotFolderLabel.Location = New System.Drawing.Point(49, 28)
        Me.screenshotFolderLabel.Name = "screenshotFolderLabel"
        Me.screenshotFolderLabel.Size = New System.Drawing.Size(114, 19)
        Me.screenshotFolderLabel.TabIndex = 0
        Me.screenshotFolderLabel.Text = "Screenshot Folder"
        '
        'TextBox1
        '
        Me.TextBox1.Lines = New String(-1) {}
        Me.TextBox1.Location = New System.Drawing.Point(49, 51)
        Me.TextBox1.MaxLength = 32767
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox1.SelectedText = ""
        Me.TextBox1.Size = New System.Drawing.Size(518, 23)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.UseSelectable = True
        '
        'screenshotBrowseButton
        '
        Me.screenshotBrowseButton.Location = New System.Drawing.Point(573, 51)
        Me.screenshotBrowseButton.Name = "screenshotBrowseButton"
        Me.screenshotBrowseButton.Size = New System.Drawing.Size(75, 23)
        Me.screenshotBrowseButton.TabIndex = 2
        Me.screenshotBrowseButton.Text = "Browse.."
        Me.screenshotBrowseButton.UseSelectable = True
        '
        'wallpaperBrowseButton
        '
        Me.wallpaperBrowseButton.Location = New System.Drawing.Point(573, 127)
        Me.wallpaperBrowseButton.Name = "wallpaperBrowseButton"
        Me.wallpaperBrowseButton.Size = New System.Drawing.Size(75, 23)
        Me.wallpaperBrowseButton.TabIndex = 5
        Me.wallpaperBrowseButton.Text = "Browse.."
        Me.wallpaperBrowseButton.UseSelectable = True
        '
        'TextBox2
        '
        Me.TextBox2.Lines = New String(-1) {}
        Me.TextBox2.Location = New System.Drawing.Point(49, 127)
        Me.TextBox2.MaxLength = 32767
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox2.SelectedText = ""
        Me.TextBox2.Size = New System.Drawing.Size(518, 23)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.UseSelectable = True
        '
        'wallpaperFolderLabel
        '
        Me.wallpaperFolderLabel.AutoSize = True
        Me.wallpaperFolderLabel.Location = New System.Drawing.Point(49, 104)
        Me.wallpaperFolderLabel.Name = "wallpaperFolderLabel"
        Me.wallpaperFolderLabel.Size = New System.Drawing.Size(112, 19)
        Me.wallpaperFolderLabel.TabIndex = 3
        Me.wallpaperFolderLabel.Text = "Wallpaper Folder"
        '
        'remindersLabel
        '
        Me.remindersLabel.AutoSize = True
        Me.remindersLabel.Location = New System.Drawing.Point(49, 184)
        Me.remindersLabel.Name = "remindersLabel"
        Me.remindersLabel.Size = New System.Drawing.Size(103, 19)
        Me.remindersLabel.TabIndex = 6
        Me.remindersLabel.Text = "Your Reminders"
        '
        'ListContainer1
        '
        Me.ListContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListContainer1.Location = New System.Drawing.Point(49, 207)
        Me.ListContainer1.Name = "ListContainer1"
        Me.ListContainer1.Size = New System.Drawing.Size(599, 209)
        Me.ListContainer1.TabIndex = 7
        Me.ListContainer1.UseSelectable = True
        '
        'removeReminderButton
        '
        Me.removeReminderButton.Location = New System.Drawing.Point(573, 422)
        Me.removeReminderButton.Name = "removeReminderButton"
        Me.removeReminderButton.Size = New System.Drawing.Size(75, 23)
        Me.removeReminderButton.TabIndex = 8
        Me.removeReminderButton.Text = "Remove"
        Me.removeReminderButton.UseSelectable = True
        '
        'SystemPage
        '
        Me.Controls.Add(Me.removeReminderButton)
        Me.Controls.Add(Me.ListContainer1)
        Me.Controls.Add(Me.remindersLabel)
        Me.Controls.Add(Me.wallpaperBrowseButton)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.wallpaperFolderLabel)
        Me.Controls.Add(Me.screenshotBrowseButton)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.screenshotFolderLabel)
        Me.Name = "SystemPage"
        Me.Size = New System.Drawing.Size(701, 530)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents screenshotFolderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents TextBox1 As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents screenshotBrowseButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents wallpaperBrowseButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents TextBox2 As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents wallpaperFolderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents remindersLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents ListContainer1 As Syn.Theme.Extension.MetroListBox
    Friend WithEvents removeReminderButton As Syn.Theme.Controls.MetroButton

End Class
