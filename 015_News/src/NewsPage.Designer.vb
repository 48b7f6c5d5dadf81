<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewsPage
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
        Me.newsRssLabel = New Syn.Theme.Controls.MetroLabel()
        Me.newsComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.disasterTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.minimumNewsBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.newsUrlLabel = New Syn.Theme.Controls.MetroLabel()
        Me.disasterRssLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SpeakComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.speakLabel = New Syn.Theme.Controls.MetroLabel()
        Me.newsTimingLabel = New Syn.Theme.Controls.MetroLabel()
        Me.maximumNewsBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.maximumDisasterBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.disasterTimingLabel = New Syn.Theme.Controls.MetroLabel()
        Me.minimumDisasterBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.minimumNewsLabel = New Syn.Theme.Controls.MetroLabel()
        Me.maximumNewsLabel = New Syn.Theme.Controls.MetroLabel()
        Me.minimumDisasterLabel = New Syn.Theme.Controls.MetroLabel()
        Me.maximumDisasterLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'newsRssLabel
        '
        Me.newsRssLabel.AutoSize = True
        Me.newsRssLabel.Location = New System.Drawing.Point(51, 31)
        Me.newsRssLabel.Name = "newsRssLabel"
        Me.newsRssLabel.Size = New System.Drawing.Size(92, 19)
        Me.newsRssLabel.TabIndex = 0
        Me.newsRssLabel.Text = "News RSS Link"
        '
        'newsComboBox
        '
        Me.newsComboBox.FormattingEnabled = True
        Me.newsComboBox.ItemHeight = 23
        Me.newsComboBox.Location = New System.Drawing.Point(51, 53)
        Me.newsComboBox.Name = "newsComboBox"
        Me.newsComboBox.Size = New System.Drawing.Size(147, 29)
        Me.newsComboBox.TabIndex = 1
        Me.newsComboBox.UseSelectable = True
        '
        'disasterTextBox
        '
        Me.disasterTextBox.Lines = New String(-1) {}
        Me.disasterTextBox.Location = New System.Drawing.Point(51, 130)
        Me.disasterTextBox.MaxLength = 32767
        Me.disasterTextBox.Name = "disasterTextBox"
        Me.disasterTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.disasterTextBox.ReadOnly = True
        Me.disasterTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.disasterTextBox.SelectedText = ""
        Me.disasterTextBox.Size = New System.Drawing.Size(502, 23)
        Me.disasterTextBox.TabIndex = 2
        Me.disasterTextBox.UseSelectable = True
        '
        'minimumNewsBox
        '
        Me.minimumNewsBox.BackColor = System.Drawing.Color.Transparent
        Me.minimumNewsBox.Location = New System.Drawing.Point(51, 324)
        Me.minimumNewsBox.Maximum = 200
        Me.minimumNewsBox.Minimum = 1
        Me.minimumNewsBox.Name = "minimumNewsBox"
        Me.minimumNewsBox.Size = New System.Drawing.Size(131, 23)
        Me.minimumNewsBox.TabIndex = 3
        Me.minimumNewsBox.Text = "MetroTrackBar1"
        '
        'newsUrlLabel
        '
        Me.newsUrlLabel.AutoSize = True
        Me.newsUrlLabel.Location = New System.Drawing.Point(204, 63)
        Me.newsUrlLabel.Name = "newsUrlLabel"
        Me.newsUrlLabel.Size = New System.Drawing.Size(32, 19)
        Me.newsUrlLabel.TabIndex = 4
        Me.newsUrlLabel.Text = "URL"
        '
        'disasterRssLabel
        '
        Me.disasterRssLabel.AutoSize = True
        Me.disasterRssLabel.Location = New System.Drawing.Point(51, 108)
        Me.disasterRssLabel.Name = "disasterRssLabel"
        Me.disasterRssLabel.Size = New System.Drawing.Size(92, 19)
        Me.disasterRssLabel.TabIndex = 5
        Me.disasterRssLabel.Text = "News RSS Link"
        '
        'SpeakComboBox
        '
        Me.SpeakComboBox.FormattingEnabled = True
        Me.SpeakComboBox.ItemHeight = 23
        Me.SpeakComboBox.Items.AddRange(New Object() {"News", "Disasters", "Both", "None"})
        Me.SpeakComboBox.Location = New System.Drawing.Point(51, 224)
        Me.SpeakComboBox.Name = "SpeakComboBox"
        Me.SpeakComboBox.Size = New System.Drawing.Size(147, 29)
        Me.SpeakComboBox.TabIndex = 7
        Me.SpeakComboBox.UseSelectable = True
        '
        'speakLabel
        '
        Me.speakLabel.AutoSize = True
        Me.speakLabel.Location = New System.Drawing.Point(51, 202)
        Me.speakLabel.Name = "speakLabel"
        Me.speakLabel.Size = New System.Drawing.Size(44, 19)
        Me.speakLabel.TabIndex = 6
        Me.speakLabel.Text = "Speak"
        '
        'newsTimingLabel
        '
        Me.newsTimingLabel.AutoSize = True
        Me.newsTimingLabel.Location = New System.Drawing.Point(51, 302)
        Me.newsTimingLabel.Name = "newsTimingLabel"
        Me.newsTimingLabel.Size = New System.Drawing.Size(222, 19)
        Me.newsTimingLabel.TabIndex = 8
        Me.newsTimingLabel.Text = "News Notification Interval ( Minutes )"
        '
        'maximumNewsBox
        '
        Me.maximumNewsBox.BackColor = System.Drawing.Color.Transparent
        Me.maximumNewsBox.Location = New System.Drawing.Point(248, 324)
        Me.maximumNewsBox.Maximum = 200
        Me.maximumNewsBox.Minimum = 1
        Me.maximumNewsBox.Name = "maximumNewsBox"
        Me.maximumNewsBox.Size = New System.Drawing.Size(131, 23)
        Me.maximumNewsBox.TabIndex = 9
        Me.maximumNewsBox.Text = "MetroTrackBar2"
        '
        'maximumDisasterBox
        '
        Me.maximumDisasterBox.BackColor = System.Drawing.Color.Transparent
        Me.maximumDisasterBox.Location = New System.Drawing.Point(248, 394)
        Me.maximumDisasterBox.Maximum = 200
        Me.maximumDisasterBox.Minimum = 1
        Me.maximumDisasterBox.Name = "maximumDisasterBox"
        Me.maximumDisasterBox.Size = New System.Drawing.Size(131, 23)
        Me.maximumDisasterBox.TabIndex = 12
        Me.maximumDisasterBox.Text = "MetroTrackBar2"
        '
        'disasterTimingLabel
        '
        Me.disasterTimingLabel.AutoSize = True
        Me.disasterTimingLabel.Location = New System.Drawing.Point(51, 372)
        Me.disasterTimingLabel.Name = "disasterTimingLabel"
        Me.disasterTimingLabel.Size = New System.Drawing.Size(236, 19)
        Me.disasterTimingLabel.TabIndex = 11
        Me.disasterTimingLabel.Text = "Disaster Notification Interval ( Minutes )"
        '
        'minimumDisasterBox
        '
        Me.minimumDisasterBox.BackColor = System.Drawing.Color.Transparent
        Me.minimumDisasterBox.Location = New System.Drawing.Point(51, 394)
        Me.minimumDisasterBox.Maximum = 200
        Me.minimumDisasterBox.Minimum = 1
        Me.minimumDisasterBox.Name = "minimumDisasterBox"
        Me.minimumDisasterBox.Size = New System.Drawing.Size(131, 23)
        Me.minimumDisasterBox.TabIndex = 10
        Me.minimumDisasterBox.Text = "MetroTrackBar1"
        '
        'minimumNewsLabel
        '
        Me.minimumNewsLabel.AutoSize = True
        Me.minimumNewsLabel.Location = New System.Drawing.Point(188, 324)
        Me.minimumNewsLabel.Name = "minimumNewsLabel"
        Me.minimumNewsLabel.Size = New System.Drawing.Size(16, 19)
        Me.minimumNewsLabel.TabIndex = 13
        Me.minimumNewsLabel.Text = "0"
        '
        'maximumNewsLabel
        '
        Me.maximumNewsLabel.AutoSize = True
        Me.maximumNewsLabel.Location = New System.Drawing.Point(385, 324)
        Me.maximumNewsLabel.Name = "maximumNewsLabel"
        Me.maximumNewsLabel.Size = New System.Drawing.Size(16, 19)
        Me.maximumNewsLabel.TabIndex = 14
        Me.maximumNewsLabel.Text = "0"
        '
        'minimumDisasterLabel
        '
        Me.minimumDisasterLabel.AutoSize = True
        Me.minimumDisasterLabel.Location = New System.Drawing.Point(188, 394)
        Me.minimumDisasterLabel.Name = "minimumDisasterLabel"
        Me.minimumDisasterLabel.Size = New System.Drawing.Size(16, 19)
        Me.minimumDisasterLabel.TabIndex = 15
        Me.minimumDisasterLabel.Text = "0"
        '
        'maximumDisasterLabel
        '
        Me.maximumDisasterLabel.AutoSize = True
        Me.maximumDisasterLabel.Location = New System.Drawing.Point(385, 394)
        Me.maximumDisasterLabel.Name = "maximumDisasterLabel"
        Me.maximumDisasterLabel.Size = New System.Drawing.Size(16, 19)
        Me.maximumDisasterLabel.TabIndex = 16
        Me.maximumDisasterLabel.Text = "0"
        '
        'NewsPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.maximumDisasterLabel)
        Me.Controls.Add(Me.minimumDisasterLabel)
        Me.Controls.Add(Me.maximumNewsLabel)
        Me.Controls.Add(Me.minimumNewsLabel)
        Me.Controls.Add(Me.maximumDisasterBox)
        Me.Controls.Add(Me.disasterTimingLabel)
        Me.Controls.Add(Me.minimumDisasterBox)
        Me.Controls.Add(Me.maximumNewsBox)
        Me.Controls.Add(Me.newsTimingLabel)
        Me.Controls.Add(Me.SpeakComboBox)
        Me.Controls.Add(Me.speakLabel)
        Me.Controls.Add(Me.disasterRssLabel)
        Me.Controls.Add(Me.newsUrlLabel)
        Me.Controls.Add(Me.minimumNewsBox)
        Me.Controls.Add(Me.disasterTextBox)
        Me.Controls.Add(Me.newsComboBox)
        Me.Controls.Add(Me.newsRssLabel)
        Me.Name = "NewsPage"
        Me.Size = New System.Drawing.Size(644, 481)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents newsRssLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents newsComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents disasterTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents minimumNewsBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents newsUrlLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents disasterRssLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents SpeakComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents speakLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents newsTimingLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents maximumNewsBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents maximumDisasterBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents disasterTimingLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents minimumDisasterBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents minimumNewsLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents maximumNewsLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents minimumDisasterLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents maximumDisasterLabel As Syn.Theme.Controls.MetroLabel

End Class
