<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MediaPage
    Inherits Syn.Theme.Controls.MetroUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.songFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.songFolderTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.saveRadioButton = New Syn.Theme.Controls.MetroButton()
        Me.customRadioCheckBox = New Syn.Theme.Controls.MetroCheckBox()
        Me.mediaPlayerContainer = New Syn.Theme.Extension.MetroListBox()
        Me.selectSongFolderButton = New Syn.Theme.Controls.MetroButton()
        Me.radioStationComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.selectRadioLabel = New Syn.Theme.Controls.MetroLabel()
        Me.customLinkBox = New Syn.Theme.Controls.MetroTextBox()
        Me.displayFormCheckBox = New Syn.Theme.Controls.MetroCheckBox()
        Me.integrateCheckBox = New Syn.Theme.Controls.MetroCheckBox()
        Me.totalSongsLabel = New Syn.Theme.Controls.MetroLabel()
        Me.mediaPlayerListLabel = New Syn.Theme.Controls.MetroLabel()
        Me.totalVideosLabel = New Syn.Theme.Controls.MetroLabel()
        Me.selectVideoFolderButton = New Syn.Theme.Controls.MetroButton()
        Me.videoFolderTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.videoFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'songFolderLabel
        '
        Me.songFolderLabel.AutoSize = True
        Me.songFolderLabel.Location = New System.Drawing.Point(85, 33)
        Me.songFolderLabel.Name = "songFolderLabel"
        Me.songFolderLabel.Size = New System.Drawing.Size(86, 19)
        Me.songFolderLabel.TabIndex = 0
        Me.songFolderLabel.Text = "Songs Folder"
        '
        'songFolderTextBox
        '
        Me.songFolderTextBox.Lines = New String(-1) {}
        Me.songFolderTextBox.Location = New System.Drawing.Point(85, 55)
        Me.songFolderTextBox.MaxLength = 32767
        Me.songFolderTextBox.Name = "songFolderTextBox"
        Me.songFolderTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.songFolderTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.songFolderTextBox.SelectedText = ""
        Me.songFolderTextBox.Size = New System.Drawing.Size(477, 23)
        Me.songFolderTextBox.TabIndex = 1
        Me.songFolderTextBox.UseSelectable = True
        '
        'saveRadioButton
        '
        Me.saveRadioButton.Location = New System.Drawing.Point(568, 275)
        Me.saveRadioButton.Name = "saveRadioButton"
        Me.saveRadioButton.Size = New System.Drawing.Size(75, 23)
        Me.saveRadioButton.TabIndex = 2
        Me.saveRadioButton.Text = "Save"
        Me.saveRadioButton.UseSelectable = True
        '
        'customRadioCheckBox
        '
        Me.customRadioCheckBox.AutoSize = True
        Me.customRadioCheckBox.Location = New System.Drawing.Point(85, 254)
        Me.customRadioCheckBox.Name = "customRadioCheckBox"
        Me.customRadioCheckBox.Size = New System.Drawing.Size(145, 15)
        Me.customRadioCheckBox.TabIndex = 3
        Me.customRadioCheckBox.Text = "Use Custom Radio Link"
        Me.customRadioCheckBox.UseSelectable = True
        '
        'mediaPlayerContainer
        '
        Me.mediaPlayerContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mediaPlayerContainer.Location = New System.Drawing.Point(85, 348)
        Me.mediaPlayerContainer.Name = "mediaPlayerContainer"
        Me.mediaPlayerContainer.Size = New System.Drawing.Size(329, 239)
        Me.mediaPlayerContainer.TabIndex = 4
        Me.mediaPlayerContainer.UseSelectable = True
        '
        'selectSongFolderButton
        '
        Me.selectSongFolderButton.Location = New System.Drawing.Point(568, 55)
        Me.selectSongFolderButton.Name = "selectSongFolderButton"
        Me.selectSongFolderButton.Size = New System.Drawing.Size(75, 23)
        Me.selectSongFolderButton.TabIndex = 5
        Me.selectSongFolderButton.Text = "Select"
        Me.selectSongFolderButton.UseSelectable = True
        '
        'radioStationComboBox
        '
        Me.radioStationComboBox.FormattingEnabled = True
        Me.radioStationComboBox.ItemHeight = 23
        Me.radioStationComboBox.Location = New System.Drawing.Point(85, 211)
        Me.radioStationComboBox.Name = "radioStationComboBox"
        Me.radioStationComboBox.Size = New System.Drawing.Size(340, 29)
        Me.radioStationComboBox.TabIndex = 6
        Me.radioStationComboBox.UseSelectable = True
        '
        'selectRadioLabel
        '
        Me.selectRadioLabel.AutoSize = True
        Me.selectRadioLabel.Location = New System.Drawing.Point(85, 189)
        Me.selectRadioLabel.Name = "selectRadioLabel"
        Me.selectRadioLabel.Size = New System.Drawing.Size(200, 19)
        Me.selectRadioLabel.TabIndex = 7
        Me.selectRadioLabel.Text = "Select your Default Radio Station"
        '
        'customLinkBox
        '
        Me.customLinkBox.Lines = New String(-1) {}
        Me.customLinkBox.Location = New System.Drawing.Point(85, 275)
        Me.customLinkBox.MaxLength = 32767
        Me.customLinkBox.Name = "customLinkBox"
        Me.customLinkBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.customLinkBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.customLinkBox.SelectedText = ""
        Me.customLinkBox.Size = New System.Drawing.Size(477, 23)
        Me.customLinkBox.TabIndex = 8
        Me.customLinkBox.UseSelectable = True
        '
        'displayFormCheckBox
        '
        Me.displayFormCheckBox.AutoSize = True
        Me.displayFormCheckBox.Location = New System.Drawing.Point(437, 348)
        Me.displayFormCheckBox.Name = "displayFormCheckBox"
        Me.displayFormCheckBox.Size = New System.Drawing.Size(132, 15)
        Me.displayFormCheckBox.TabIndex = 9
        Me.displayFormCheckBox.Text = "Display Media Player"
        Me.displayFormCheckBox.UseSelectable = True
        '
        'integrateCheckBox
        '
        Me.integrateCheckBox.AutoSize = True
        Me.integrateCheckBox.Location = New System.Drawing.Point(437, 369)
        Me.integrateCheckBox.Name = "integrateCheckBox"
        Me.integrateCheckBox.Size = New System.Drawing.Size(203, 15)
        Me.integrateCheckBox.TabIndex = 10
        Me.integrateCheckBox.Text = "Integrate with other Media Players"
        Me.integrateCheckBox.UseSelectable = True
        '
        'totalSongsLabel
        '
        Me.totalSongsLabel.AutoSize = True
        Me.totalSongsLabel.Location = New System.Drawing.Point(85, 81)
        Me.totalSongsLabel.Name = "totalSongsLabel"
        Me.totalSongsLabel.Size = New System.Drawing.Size(132, 19)
        Me.totalSongsLabel.TabIndex = 11
        Me.totalSongsLabel.Text = "Total Songs Loaded :"
        '
        'mediaPlayerListLabel
        '
        Me.mediaPlayerListLabel.AutoSize = True
        Me.mediaPlayerListLabel.Location = New System.Drawing.Point(85, 326)
        Me.mediaPlayerListLabel.Name = "mediaPlayerListLabel"
        Me.mediaPlayerListLabel.Size = New System.Drawing.Size(202, 19)
        Me.mediaPlayerListLabel.TabIndex = 12
        Me.mediaPlayerListLabel.Text = "List of Compatible Media Players"
        '
        'totalVideosLabel
        '
        Me.totalVideosLabel.AutoSize = True
        Me.totalVideosLabel.Location = New System.Drawing.Point(85, 159)
        Me.totalVideosLabel.Name = "totalVideosLabel"
        Me.totalVideosLabel.Size = New System.Drawing.Size(136, 19)
        Me.totalVideosLabel.TabIndex = 16
        Me.totalVideosLabel.Text = "Total Videos Loaded :"
        '
        'selectVideoFolderButton
        '
        Me.selectVideoFolderButton.Location = New System.Drawing.Point(568, 133)
        Me.selectVideoFolderButton.Name = "selectVideoFolderButton"
        Me.selectVideoFolderButton.Size = New System.Drawing.Size(75, 23)
        Me.selectVideoFolderButton.TabIndex = 15
        Me.selectVideoFolderButton.Text = "Select"
        Me.selectVideoFolderButton.UseSelectable = True
        '
        'videoFolderTextBox
        '
        Me.videoFolderTextBox.Lines = New String(-1) {}
        Me.videoFolderTextBox.Location = New System.Drawing.Point(85, 133)
        Me.videoFolderTextBox.MaxLength = 32767
        Me.videoFolderTextBox.Name = "videoFolderTextBox"
        Me.videoFolderTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.videoFolderTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.videoFolderTextBox.SelectedText = ""
        Me.videoFolderTextBox.Size = New System.Drawing.Size(477, 23)
        Me.videoFolderTextBox.TabIndex = 14
        Me.videoFolderTextBox.UseSelectable = True
        '
        'videoFolderLabel
        '
        Me.videoFolderLabel.AutoSize = True
        Me.videoFolderLabel.Location = New System.Drawing.Point(85, 111)
        Me.videoFolderLabel.Name = "videoFolderLabel"
        Me.videoFolderLabel.Size = New System.Drawing.Size(90, 19)
        Me.videoFolderLabel.TabIndex = 13
        Me.videoFolderLabel.Text = "Videos Folder"
        '
        'MediaPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.totalVideosLabel)
        Me.Controls.Add(Me.selectVideoFolderButton)
        Me.Controls.Add(Me.videoFolderTextBox)
        Me.Controls.Add(Me.videoFolderLabel)
        Me.Controls.Add(Me.mediaPlayerListLabel)
        Me.Controls.Add(Me.totalSongsLabel)
        Me.Controls.Add(Me.integrateCheckBox)
        Me.Controls.Add(Me.displayFormCheckBox)
        Me.Controls.Add(Me.customLinkBox)
        Me.Controls.Add(Me.selectRadioLabel)
        Me.Controls.Add(Me.radioStationComboBox)
        Me.Controls.Add(Me.selectSongFolderButton)
        Me.Controls.Add(Me.mediaPlayerContainer)
        Me.Controls.Add(Me.customRadioCheckBox)
        Me.Controls.Add(Me.saveRadioButton)
        Me.Controls.Add(Me.songFolderTextBox)
        Me.Controls.Add(Me.songFolderLabel)
        Me.Name = "MediaPage"
        Me.Size = New System.Drawing.Size(739, 617)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents songFolderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents songFolderTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents saveRadioButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents customRadioCheckBox As Syn.Theme.Controls.MetroCheckBox
    Friend WithEvents mediaPlayerContainer As Syn.Theme.Extension.MetroListBox
    Friend WithEvents selectSongFolderButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents radioStationComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents selectRadioLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents customLinkBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents displayFormCheckBox As Syn.Theme.Controls.MetroCheckBox
    Friend WithEvents integrateCheckBox As Syn.Theme.Controls.MetroCheckBox
    Friend WithEvents totalSongsLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents mediaPlayerListLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents totalVideosLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents selectVideoFolderButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents videoFolderTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents videoFolderLabel As Syn.Theme.Controls.MetroLabel

End Class
