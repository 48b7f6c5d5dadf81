<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailMetroPage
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
        Me.emailIDLabel = New Syn.Theme.Controls.MetroLabel()
        Me.EmailBox = New Syn.Theme.Controls.MetroTextBox()
        Me.PasswordBox = New Syn.Theme.Controls.MetroTextBox()
        Me.passwordLabel = New Syn.Theme.Controls.MetroLabel()
        Me.RePasswordBox = New Syn.Theme.Controls.MetroTextBox()
        Me.confirmPasswordLabel = New Syn.Theme.Controls.MetroLabel()
        Me.facebookBox = New Syn.Theme.Controls.MetroTextBox()
        Me.facebookSecretLabel = New Syn.Theme.Controls.MetroLabel()
        Me.twitterBox = New Syn.Theme.Controls.MetroTextBox()
        Me.twitterEmailLabel = New Syn.Theme.Controls.MetroLabel()
        Me.saveButton = New Syn.Theme.Controls.MetroButton()
        Me.maximumEmailLabel = New Syn.Theme.Controls.MetroLabel()
        Me.minimumEmailLabel = New Syn.Theme.Controls.MetroLabel()
        Me.maximumEmailBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.emailTimingLabel = New Syn.Theme.Controls.MetroLabel()
        Me.minimumEmailBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.SuspendLayout()
        '
        'emailIDLabel
        '
        Me.emailIDLabel.AutoSize = True
        Me.emailIDLabel.Location = New System.Drawing.Point(56, 30)
        Me.emailIDLabel.Name = "emailIDLabel"
        Me.emailIDLabel.Size = New System.Drawing.Size(57, 19)
        Me.emailIDLabel.TabIndex = 0
        Me.emailIDLabel.Text = "Email ID"
        '
        'EmailBox
        '
        Me.EmailBox.Lines = New String(-1) {}
        Me.EmailBox.Location = New System.Drawing.Point(56, 52)
        Me.EmailBox.MaxLength = 32767
        Me.EmailBox.Name = "EmailBox"
        Me.EmailBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.EmailBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.EmailBox.SelectedText = ""
        Me.EmailBox.Size = New System.Drawing.Size(326, 23)
        Me.EmailBox.TabIndex = 1
        Me.EmailBox.UseSelectable = True
        '
        'PasswordBox
        '
        Me.PasswordBox.Lines = New String(-1) {}
        Me.PasswordBox.Location = New System.Drawing.Point(56, 100)
        Me.PasswordBox.MaxLength = 32767
        Me.PasswordBox.Name = "PasswordBox"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.PasswordBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.PasswordBox.SelectedText = ""
        Me.PasswordBox.Size = New System.Drawing.Size(326, 23)
        Me.PasswordBox.TabIndex = 3
        Me.PasswordBox.UseSelectable = True
        Me.PasswordBox.UseSystemPasswordChar = True
        '
        'passwordLabel
        '
        Me.passwordLabel.AutoSize = True
        Me.passwordLabel.Location = New System.Drawing.Point(56, 78)
        Me.passwordLabel.Name = "passwordLabel"
        Me.passwordLabel.Size = New System.Drawing.Size(64, 19)
        Me.passwordLabel.TabIndex = 2
        Me.passwordLabel.Text = "Password"
        '
        'RePasswordBox
        '
        Me.RePasswordBox.Lines = New String(-1) {}
        Me.RePasswordBox.Location = New System.Drawing.Point(56, 148)
        Me.RePasswordBox.MaxLength = 32767
        Me.RePasswordBox.Name = "RePasswordBox"
        Me.RePasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.RePasswordBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.RePasswordBox.SelectedText = ""
        Me.RePasswordBox.Size = New System.Drawing.Size(326, 23)
        Me.RePasswordBox.TabIndex = 5
        Me.RePasswordBox.UseSelectable = True
        Me.RePasswordBox.UseSystemPasswordChar = True
        '
        'confirmPasswordLabel
        '
        Me.confirmPasswordLabel.AutoSize = True
        Me.confirmPasswordLabel.Location = New System.Drawing.Point(56, 126)
        Me.confirmPasswordLabel.Name = "confirmPasswordLabel"
        Me.confirmPasswordLabel.Size = New System.Drawing.Size(116, 19)
        Me.confirmPasswordLabel.TabIndex = 4
        Me.confirmPasswordLabel.Text = "Confirm Password"
        '
        'facebookBox
        '
        Me.facebookBox.Lines = New String(-1) {}
        Me.facebookBox.Location = New System.Drawing.Point(56, 216)
        Me.facebookBox.MaxLength = 32767
        Me.facebookBox.Name = "facebookBox"
        Me.facebookBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.facebookBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.facebookBox.SelectedText = ""
        Me.facebookBox.Size = New System.Drawing.Size(326, 23)
        Me.facebookBox.TabIndex = 7
        Me.facebookBox.UseSelectable = True
        '
        'facebookSecretLabel
        '
        Me.facebookSecretLabel.AutoSize = True
        Me.facebookSecretLabel.Location = New System.Drawing.Point(56, 194)
        Me.facebookSecretLabel.Name = "facebookSecretLabel"
        Me.facebookSecretLabel.Size = New System.Drawing.Size(190, 19)
        Me.facebookSecretLabel.TabIndex = 6
        Me.facebookSecretLabel.Text = "Your Secret Facebook Email ID"
        '
        'twitterBox
        '
        Me.twitterBox.Lines = New String(-1) {}
        Me.twitterBox.Location = New System.Drawing.Point(56, 264)
        Me.twitterBox.MaxLength = 32767
        Me.twitterBox.Name = "twitterBox"
        Me.twitterBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.twitterBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.twitterBox.SelectedText = ""
        Me.twitterBox.Size = New System.Drawing.Size(326, 23)
        Me.twitterBox.TabIndex = 9
        Me.twitterBox.UseSelectable = True
        '
        'twitterEmailLabel
        '
        Me.twitterEmailLabel.AutoSize = True
        Me.twitterEmailLabel.Location = New System.Drawing.Point(56, 242)
        Me.twitterEmailLabel.Name = "twitterEmailLabel"
        Me.twitterEmailLabel.Size = New System.Drawing.Size(132, 19)
        Me.twitterEmailLabel.TabIndex = 8
        Me.twitterEmailLabel.Text = "Your Twitter Email ID"
        '
        'saveButton
        '
        Me.saveButton.Location = New System.Drawing.Point(307, 293)
        Me.saveButton.Name = "saveButton"
        Me.saveButton.Size = New System.Drawing.Size(75, 23)
        Me.saveButton.TabIndex = 10
        Me.saveButton.Text = "Save"
        Me.saveButton.UseSelectable = True
        '
        'maximumEmailLabel
        '
        Me.maximumEmailLabel.AutoSize = True
        Me.maximumEmailLabel.Location = New System.Drawing.Point(390, 371)
        Me.maximumEmailLabel.Name = "maximumEmailLabel"
        Me.maximumEmailLabel.Size = New System.Drawing.Size(16, 19)
        Me.maximumEmailLabel.TabIndex = 19
        Me.maximumEmailLabel.Text = "0"
        '
        'minimumEmailLabel
        '
        Me.minimumEmailLabel.AutoSize = True
        Me.minimumEmailLabel.Location = New System.Drawing.Point(193, 371)
        Me.minimumEmailLabel.Name = "minimumEmailLabel"
        Me.minimumEmailLabel.Size = New System.Drawing.Size(16, 19)
        Me.minimumEmailLabel.TabIndex = 18
        Me.minimumEmailLabel.Text = "0"
        '
        'maximumEmailBox
        '
        Me.maximumEmailBox.BackColor = System.Drawing.Color.Transparent
        Me.maximumEmailBox.Location = New System.Drawing.Point(253, 371)
        Me.maximumEmailBox.Maximum = 200
        Me.maximumEmailBox.Minimum = 1
        Me.maximumEmailBox.Name = "maximumEmailBox"
        Me.maximumEmailBox.Size = New System.Drawing.Size(131, 23)
        Me.maximumEmailBox.TabIndex = 17
        Me.maximumEmailBox.Text = "MetroTrackBar2"
        '
        'emailTimingLabel
        '
        Me.emailTimingLabel.AutoSize = True
        Me.emailTimingLabel.Location = New System.Drawing.Point(56, 349)
        Me.emailTimingLabel.Name = "emailTimingLabel"
        Me.emailTimingLabel.Size = New System.Drawing.Size(223, 19)
        Me.emailTimingLabel.TabIndex = 16
        Me.emailTimingLabel.Text = "Email Notification Interval ( Minutes )"
        '
        'minimumEmailBox
        '
        Me.minimumEmailBox.BackColor = System.Drawing.Color.Transparent
        Me.minimumEmailBox.Location = New System.Drawing.Point(56, 371)
        Me.minimumEmailBox.Maximum = 200
        Me.minimumEmailBox.Minimum = 1
        Me.minimumEmailBox.Name = "minimumEmailBox"
        Me.minimumEmailBox.Size = New System.Drawing.Size(131, 23)
        Me.minimumEmailBox.TabIndex = 15
        Me.minimumEmailBox.Text = "MetroTrackBar1"
        '
        'EmailMetroPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.maximumEmailLabel)
        Me.Controls.Add(Me.minimumEmailLabel)
        Me.Controls.Add(Me.maximumEmailBox)
        Me.Controls.Add(Me.emailTimingLabel)
        Me.Controls.Add(Me.minimumEmailBox)
        Me.Controls.Add(Me.saveButton)
        Me.Controls.Add(Me.twitterBox)
        Me.Controls.Add(Me.twitterEmailLabel)
        Me.Controls.Add(Me.facebookBox)
        Me.Controls.Add(Me.facebookSecretLabel)
        Me.Controls.Add(Me.RePasswordBox)
        Me.Controls.Add(Me.confirmPasswordLabel)
        Me.Controls.Add(Me.PasswordBox)
        Me.Controls.Add(Me.passwordLabel)
        Me.Controls.Add(Me.EmailBox)
        Me.Controls.Add(Me.emailIDLabel)
        Me.Name = "EmailMetroPage"
        Me.Size = New System.Drawing.Size(621, 427)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents emailIDLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents EmailBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents PasswordBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents passwordLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents RePasswordBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents confirmPasswordLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents facebookBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents facebookSecretLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents twitterBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents twitterEmailLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents saveButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents maximumEmailLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents minimumEmailLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents maximumEmailBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents emailTimingLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents minimumEmailBox As Syn.Theme.Controls.MetroTrackBar

End Class
