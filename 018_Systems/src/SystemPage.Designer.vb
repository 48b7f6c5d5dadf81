Partial Class SystemPage
    Inherits Syn.Theme.Controls.MetroUserControl

    Private Sub InitializeComponent()
        Me.screenshotFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.screenshotFolderTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.screenshotBrowseButton = New Syn.Theme.Controls.MetroButton()
        Me.wallpaperBrowseButton = New Syn.Theme.Controls.MetroButton()
        Me.wallpaperFolderTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.wallpaperFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.remindersLabel = New Syn.Theme.Controls.MetroLabel()
        Me.remindersListBox = New Syn.Theme.Extension.MetroListBox()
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
        'screenshotFolderTextBox
        '
        Me.screenshotFolderTextBox.Lines = New String(-1) {}
        Me.screenshotFolderTextBox.Location = New System.Drawing.Point(49, 51)
        Me.screenshotFolderTextBox.MaxLength = 32767
        Me.screenshotFolderTextBox.Name = "screenshotFolderTextBox"
        Me.screenshotFolderTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.screenshotFolderTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.screenshotFolderTextBox.SelectedText = ""
        Me.screenshotFolderTextBox.Size = New System.Drawing.Size(518, 23)
        Me.screenshotFolderTextBox.TabIndex = 1
        Me.screenshotFolderTextBox.UseSelectable = True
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
        'wallpaperFolderTextBox
        '
        Me.wallpaperFolderTextBox.Lines = New String(-1) {}
        Me.wallpaperFolderTextBox.Location = New System.Drawing.Point(49, 127)
        Me.wallpaperFolderTextBox.MaxLength = 32767
        Me.wallpaperFolderTextBox.Name = "wallpaperFolderTextBox"
        Me.wallpaperFolderTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wallpaperFolderTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.wallpaperFolderTextBox.SelectedText = ""
        Me.wallpaperFolderTextBox.Size = New System.Drawing.Size(518, 23)
        Me.wallpaperFolderTextBox.TabIndex = 4
        Me.wallpaperFolderTextBox.UseSelectable = True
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
        'remindersListBox
        '
        Me.remindersListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.remindersListBox.Location = New System.Drawing.Point(49, 207)
        Me.remindersListBox.Name = "remindersListBox"
        Me.remindersListBox.Size = New System.Drawing.Size(599, 209)
        Me.remindersListBox.TabIndex = 7
        Me.remindersListBox.UseSelectable = True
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
        Me.Controls.Add(Me.remindersListBox)
        Me.Controls.Add(Me.remindersLabel)
        Me.Controls.Add(Me.wallpaperBrowseButton)
        Me.Controls.Add(Me.wallpaperFolderTextBox)
        Me.Controls.Add(Me.wallpaperFolderLabel)
        Me.Controls.Add(Me.screenshotBrowseButton)
        Me.Controls.Add(Me.screenshotFolderTextBox)
        Me.Controls.Add(Me.screenshotFolderLabel)
        Me.Name = "SystemPage"
        Me.Size = New System.Drawing.Size(701, 530)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents screenshotFolderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents screenshotFolderTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents screenshotBrowseButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents wallpaperBrowseButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents wallpaperFolderTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents wallpaperFolderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents remindersLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents remindersListBox As Syn.Theme.Extension.MetroListBox
    Friend WithEvents removeReminderButton As Syn.Theme.Controls.MetroButton

End Class
