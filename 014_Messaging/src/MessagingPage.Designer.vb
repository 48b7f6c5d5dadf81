<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessagingPage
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
        Me.googleUsernameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.GUserTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.saveGoogleButton = New Syn.Theme.Controls.MetroButton()
        Me.enableGoogleCheckBox = New Syn.Theme.Controls.MetroToggle()
        Me.GPasswordTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.googlePasswordLabel = New Syn.Theme.Controls.MetroLabel()
        Me.GPasswordConfirmTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.googleConfirmPasswordLabel = New Syn.Theme.Controls.MetroLabel()
        Me.MPasswordConfirmTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.msnConfirmPasswordLabel = New Syn.Theme.Controls.MetroLabel()
        Me.MPasswordTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.msnPasswordLabel = New Syn.Theme.Controls.MetroLabel()
        Me.enableMsnCheckBox = New Syn.Theme.Controls.MetroToggle()
        Me.saveMsnButton = New Syn.Theme.Controls.MetroButton()
        Me.MUserTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.msnUsernameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.googleStatusLabel = New Syn.Theme.Controls.MetroLabel()
        Me.msnStatusLabel = New Syn.Theme.Controls.MetroLabel()
        Me.GStatusTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.MStatusTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.SuspendLayout()
        '
        'googleUsernameLabel
        '
        Me.googleUsernameLabel.AutoSize = True
        Me.googleUsernameLabel.Location = New System.Drawing.Point(60, 49)
        Me.googleUsernameLabel.Name = "googleUsernameLabel"
        Me.googleUsernameLabel.Size = New System.Drawing.Size(95, 19)
        Me.googleUsernameLabel.TabIndex = 0
        Me.googleUsernameLabel.Text = "Gmail Email ID"
        '
        'GUserTextBox
        '
        Me.GUserTextBox.Lines = New String(-1) {}
        Me.GUserTextBox.Location = New System.Drawing.Point(60, 71)
        Me.GUserTextBox.MaxLength = 32767
        Me.GUserTextBox.Name = "GUserTextBox"
        Me.GUserTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.GUserTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GUserTextBox.SelectedText = ""
        Me.GUserTextBox.Size = New System.Drawing.Size(285, 23)
        Me.GUserTextBox.TabIndex = 1
        Me.GUserTextBox.UseSelectable = True
        '
        'saveGoogleButton
        '
        Me.saveGoogleButton.Location = New System.Drawing.Point(270, 300)
        Me.saveGoogleButton.Name = "saveGoogleButton"
        Me.saveGoogleButton.Size = New System.Drawing.Size(75, 23)
        Me.saveGoogleButton.TabIndex = 2
        Me.saveGoogleButton.Text = "Save"
        Me.saveGoogleButton.UseSelectable = True
        '
        'enableGoogleCheckBox
        '
        Me.enableGoogleCheckBox.AutoSize = True
        Me.enableGoogleCheckBox.Location = New System.Drawing.Point(265, 48)
        Me.enableGoogleCheckBox.Name = "enableGoogleCheckBox"
        Me.enableGoogleCheckBox.Size = New System.Drawing.Size(80, 17)
        Me.enableGoogleCheckBox.TabIndex = 3
        Me.enableGoogleCheckBox.Text = "Off"
        Me.enableGoogleCheckBox.UseSelectable = True
        '
        'GPasswordTextBox
        '
        Me.GPasswordTextBox.Lines = New String(-1) {}
        Me.GPasswordTextBox.Location = New System.Drawing.Point(60, 131)
        Me.GPasswordTextBox.MaxLength = 32767
        Me.GPasswordTextBox.Name = "GPasswordTextBox"
        Me.GPasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.GPasswordTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GPasswordTextBox.SelectedText = ""
        Me.GPasswordTextBox.Size = New System.Drawing.Size(285, 23)
        Me.GPasswordTextBox.TabIndex = 5
        Me.GPasswordTextBox.UseSelectable = True
        Me.GPasswordTextBox.UseSystemPasswordChar = True
        '
        'googlePasswordLabel
        '
        Me.googlePasswordLabel.AutoSize = True
        Me.googlePasswordLabel.Location = New System.Drawing.Point(60, 109)
        Me.googlePasswordLabel.Name = "googlePasswordLabel"
        Me.googlePasswordLabel.Size = New System.Drawing.Size(64, 19)
        Me.googlePasswordLabel.TabIndex = 4
        Me.googlePasswordLabel.Text = "Password"
        '
        'GPasswordConfirmTextBox
        '
        Me.GPasswordConfirmTextBox.Lines = New String(-1) {}
        Me.GPasswordConfirmTextBox.Location = New System.Drawing.Point(60, 196)
        Me.GPasswordConfirmTextBox.MaxLength = 32767
        Me.GPasswordConfirmTextBox.Name = "GPasswordConfirmTextBox"
        Me.GPasswordConfirmTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.GPasswordConfirmTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GPasswordConfirmTextBox.SelectedText = ""
        Me.GPasswordConfirmTextBox.Size = New System.Drawing.Size(285, 23)
        Me.GPasswordConfirmTextBox.TabIndex = 7
        Me.GPasswordConfirmTextBox.UseSelectable = True
        Me.GPasswordConfirmTextBox.UseSystemPasswordChar = True
        '
        'googleConfirmPasswordLabel
        '
        Me.googleConfirmPasswordLabel.AutoSize = True
        Me.googleConfirmPasswordLabel.Location = New System.Drawing.Point(60, 174)
        Me.googleConfirmPasswordLabel.Name = "googleConfirmPasswordLabel"
        Me.googleConfirmPasswordLabel.Size = New System.Drawing.Size(116, 19)
        Me.googleConfirmPasswordLabel.TabIndex = 6
        Me.googleConfirmPasswordLabel.Text = "Confirm Password"
        '
        'MPasswordConfirmTextBox
        '
        Me.MPasswordConfirmTextBox.Lines = New String(-1) {}
        Me.MPasswordConfirmTextBox.Location = New System.Drawing.Point(406, 196)
        Me.MPasswordConfirmTextBox.MaxLength = 32767
        Me.MPasswordConfirmTextBox.Name = "MPasswordConfirmTextBox"
        Me.MPasswordConfirmTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.MPasswordConfirmTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MPasswordConfirmTextBox.SelectedText = ""
        Me.MPasswordConfirmTextBox.Size = New System.Drawing.Size(285, 23)
        Me.MPasswordConfirmTextBox.TabIndex = 15
        Me.MPasswordConfirmTextBox.UseSelectable = True
        Me.MPasswordConfirmTextBox.UseSystemPasswordChar = True
        '
        'msnConfirmPasswordLabel
        '
        Me.msnConfirmPasswordLabel.AutoSize = True
        Me.msnConfirmPasswordLabel.Location = New System.Drawing.Point(406, 174)
        Me.msnConfirmPasswordLabel.Name = "msnConfirmPasswordLabel"
        Me.msnConfirmPasswordLabel.Size = New System.Drawing.Size(116, 19)
        Me.msnConfirmPasswordLabel.TabIndex = 14
        Me.msnConfirmPasswordLabel.Text = "Confirm Password"
        '
        'MPasswordTextBox
        '
        Me.MPasswordTextBox.Lines = New String(-1) {}
        Me.MPasswordTextBox.Location = New System.Drawing.Point(406, 131)
        Me.MPasswordTextBox.MaxLength = 32767
        Me.MPasswordTextBox.Name = "MPasswordTextBox"
        Me.MPasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.MPasswordTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MPasswordTextBox.SelectedText = ""
        Me.MPasswordTextBox.Size = New System.Drawing.Size(285, 23)
        Me.MPasswordTextBox.TabIndex = 13
        Me.MPasswordTextBox.UseSelectable = True
        Me.MPasswordTextBox.UseSystemPasswordChar = True
        '
        'msnPasswordLabel
        '
        Me.msnPasswordLabel.AutoSize = True
        Me.msnPasswordLabel.Location = New System.Drawing.Point(406, 109)
        Me.msnPasswordLabel.Name = "msnPasswordLabel"
        Me.msnPasswordLabel.Size = New System.Drawing.Size(64, 19)
        Me.msnPasswordLabel.TabIndex = 12
        Me.msnPasswordLabel.Text = "Password"
        '
        'enableMsnCheckBox
        '
        Me.enableMsnCheckBox.AutoSize = True
        Me.enableMsnCheckBox.Location = New System.Drawing.Point(611, 48)
        Me.enableMsnCheckBox.Name = "enableMsnCheckBox"
        Me.enableMsnCheckBox.Size = New System.Drawing.Size(80, 17)
        Me.enableMsnCheckBox.TabIndex = 11
        Me.enableMsnCheckBox.Text = "Off"
        Me.enableMsnCheckBox.UseSelectable = True
        '
        'saveMsnButton
        '
        Me.saveMsnButton.Location = New System.Drawing.Point(611, 300)
        Me.saveMsnButton.Name = "saveMsnButton"
        Me.saveMsnButton.Size = New System.Drawing.Size(75, 23)
        Me.saveMsnButton.TabIndex = 10
        Me.saveMsnButton.Text = "Save"
        Me.saveMsnButton.UseSelectable = True
        '
        'MUserTextBox
        '
        Me.MUserTextBox.Lines = New String(-1) {}
        Me.MUserTextBox.Location = New System.Drawing.Point(406, 71)
        Me.MUserTextBox.MaxLength = 32767
        Me.MUserTextBox.Name = "MUserTextBox"
        Me.MUserTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MUserTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MUserTextBox.SelectedText = ""
        Me.MUserTextBox.Size = New System.Drawing.Size(285, 23)
        Me.MUserTextBox.TabIndex = 9
        Me.MUserTextBox.UseSelectable = True
        '
        'msnUsernameLabel
        '
        Me.msnUsernameLabel.AutoSize = True
        Me.msnUsernameLabel.Location = New System.Drawing.Point(406, 49)
        Me.msnUsernameLabel.Name = "msnUsernameLabel"
        Me.msnUsernameLabel.Size = New System.Drawing.Size(90, 19)
        Me.msnUsernameLabel.TabIndex = 8
        Me.msnUsernameLabel.Text = "MSN Email ID"
        '
        'googleStatusLabel
        '
        Me.googleStatusLabel.AutoSize = True
        Me.googleStatusLabel.Location = New System.Drawing.Point(60, 238)
        Me.googleStatusLabel.Name = "googleStatusLabel"
        Me.googleStatusLabel.Size = New System.Drawing.Size(43, 19)
        Me.googleStatusLabel.TabIndex = 16
        Me.googleStatusLabel.Text = "Status"
        '
        'msnStatusLabel
        '
        Me.msnStatusLabel.AutoSize = True
        Me.msnStatusLabel.Location = New System.Drawing.Point(406, 238)
        Me.msnStatusLabel.Name = "msnStatusLabel"
        Me.msnStatusLabel.Size = New System.Drawing.Size(43, 19)
        Me.msnStatusLabel.TabIndex = 18
        Me.msnStatusLabel.Text = "Status"
        '
        'GStatusTextBox
        '
        Me.GStatusTextBox.Lines = New String(-1) {}
        Me.GStatusTextBox.Location = New System.Drawing.Point(60, 260)
        Me.GStatusTextBox.MaxLength = 32767
        Me.GStatusTextBox.Name = "GStatusTextBox"
        Me.GStatusTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.GStatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GStatusTextBox.SelectedText = ""
        Me.GStatusTextBox.Size = New System.Drawing.Size(285, 23)
        Me.GStatusTextBox.TabIndex = 20
        Me.GStatusTextBox.UseSelectable = True
        '
        'MStatusTextBox
        '
        Me.MStatusTextBox.Lines = New String(-1) {}
        Me.MStatusTextBox.Location = New System.Drawing.Point(406, 260)
        Me.MStatusTextBox.MaxLength = 32767
        Me.MStatusTextBox.Name = "MStatusTextBox"
        Me.MStatusTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MStatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MStatusTextBox.SelectedText = ""
        Me.MStatusTextBox.Size = New System.Drawing.Size(285, 23)
        Me.MStatusTextBox.TabIndex = 21
        Me.MStatusTextBox.UseSelectable = True
        '
        'MessagingPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MStatusTextBox)
        Me.Controls.Add(Me.GStatusTextBox)
        Me.Controls.Add(Me.msnStatusLabel)
        Me.Controls.Add(Me.googleStatusLabel)
        Me.Controls.Add(Me.MPasswordConfirmTextBox)
        Me.Controls.Add(Me.msnConfirmPasswordLabel)
        Me.Controls.Add(Me.MPasswordTextBox)
        Me.Controls.Add(Me.msnPasswordLabel)
        Me.Controls.Add(Me.enableMsnCheckBox)
        Me.Controls.Add(Me.saveMsnButton)
        Me.Controls.Add(Me.MUserTextBox)
        Me.Controls.Add(Me.msnUsernameLabel)
        Me.Controls.Add(Me.GPasswordConfirmTextBox)
        Me.Controls.Add(Me.googleConfirmPasswordLabel)
        Me.Controls.Add(Me.GPasswordTextBox)
        Me.Controls.Add(Me.googlePasswordLabel)
        Me.Controls.Add(Me.enableGoogleCheckBox)
        Me.Controls.Add(Me.saveGoogleButton)
        Me.Controls.Add(Me.GUserTextBox)
        Me.Controls.Add(Me.googleUsernameLabel)
        Me.Name = "MessagingPage"
        Me.Size = New System.Drawing.Size(766, 391)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents googleUsernameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents GUserTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents saveGoogleButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents enableGoogleCheckBox As Syn.Theme.Controls.MetroToggle
    Friend WithEvents GPasswordTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents googlePasswordLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents GPasswordConfirmTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents googleConfirmPasswordLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents MPasswordConfirmTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents msnConfirmPasswordLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents MPasswordTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents msnPasswordLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents enableMsnCheckBox As Syn.Theme.Controls.MetroToggle
    Friend WithEvents saveMsnButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents MUserTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents msnUsernameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents googleStatusLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents msnStatusLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents GStatusTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents MStatusTextBox As Syn.Theme.Controls.MetroTextBox

End Class
