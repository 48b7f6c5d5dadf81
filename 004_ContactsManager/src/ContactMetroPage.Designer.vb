<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ContactMetroPage
    Inherits Syn.Theme.Controls.MetroUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.addVoiceCheckBox = New Syn.Theme.Controls.MetroCheckBox()
        Me.knownContactsLabel = New Syn.Theme.Controls.MetroLabel()
        Me.contactListBox = New Syn.Theme.Extension.MetroListBox()
        Me.removeButton = New Syn.Theme.Controls.MetroButton()
        Me.nameTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.nameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.phoneNumberLabel = New Syn.Theme.Controls.MetroLabel()
        Me.phoneNumberTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.addressLabel = New Syn.Theme.Controls.MetroLabel()
        Me.addressTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.addButton = New Syn.Theme.Controls.MetroButton()
        Me.SuspendLayout()
        '
        'addVoiceCheckBox
        '
        Me.addVoiceCheckBox.AutoSize = True
        Me.addVoiceCheckBox.Location = New System.Drawing.Point(56, 29)
        Me.addVoiceCheckBox.Name = "addVoiceCheckBox"
        Me.addVoiceCheckBox.Size = New System.Drawing.Size(122, 15)
        Me.addVoiceCheckBox.TabIndex = 0
        Me.addVoiceCheckBox.Text = "Add Voice Choices"
        Me.addVoiceCheckBox.UseSelectable = True
        '
        'knownContactsLabel
        '
        Me.knownContactsLabel.AutoSize = True
        Me.knownContactsLabel.Location = New System.Drawing.Point(56, 105)
        Me.knownContactsLabel.Name = "knownContactsLabel"
        Me.knownContactsLabel.Size = New System.Drawing.Size(101, 19)
        Me.knownContactsLabel.TabIndex = 1
        Me.knownContactsLabel.Text = "Known Contacts"
        '
        'contactListBox
        '
        Me.contactListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.contactListBox.Location = New System.Drawing.Point(56, 127)
        Me.contactListBox.Name = "contactListBox"
        Me.contactListBox.Size = New System.Drawing.Size(205, 286)
        Me.contactListBox.TabIndex = 2
        Me.contactListBox.UseSelectable = True
        '
        'removeButton
        '
        Me.removeButton.Location = New System.Drawing.Point(186, 419)
        Me.removeButton.Name = "removeButton"
        Me.removeButton.Size = New System.Drawing.Size(75, 23)
        Me.removeButton.TabIndex = 3
        Me.removeButton.Text = "Remove"
        Me.removeButton.UseSelectable = True
        '
        'nameTextBox
        '
        Me.nameTextBox.Lines = New String(-1) {}
        Me.nameTextBox.Location = New System.Drawing.Point(282, 139)
        Me.nameTextBox.MaxLength = 32767
        Me.nameTextBox.Name = "nameTextBox"
        Me.nameTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.nameTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.nameTextBox.SelectedText = ""
        Me.nameTextBox.Size = New System.Drawing.Size(205, 23)
        Me.nameTextBox.TabIndex = 4
        Me.nameTextBox.UseSelectable = True
        '
        'nameLabel
        '
        Me.nameLabel.AutoSize = True
        Me.nameLabel.Location = New System.Drawing.Point(282, 117)
        Me.nameLabel.Name = "nameLabel"
        Me.nameLabel.Size = New System.Drawing.Size(106, 19)
        Me.nameLabel.TabIndex = 5
        Me.nameLabel.Text = "Name ( Unique )"
        '
        'phoneNumberLabel
        '
        Me.phoneNumberLabel.AutoSize = True
        Me.phoneNumberLabel.Location = New System.Drawing.Point(282, 193)
        Me.phoneNumberLabel.Name = "phoneNumberLabel"
        Me.phoneNumberLabel.Size = New System.Drawing.Size(99, 19)
        Me.phoneNumberLabel.TabIndex = 7
        Me.phoneNumberLabel.Text = "Phone Number"
        '
        'phoneNumberTextBox
        '
        Me.phoneNumberTextBox.Lines = New String(-1) {}
        Me.phoneNumberTextBox.Location = New System.Drawing.Point(282, 215)
        Me.phoneNumberTextBox.MaxLength = 32767
        Me.phoneNumberTextBox.Name = "phoneNumberTextBox"
        Me.phoneNumberTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.phoneNumberTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.phoneNumberTextBox.SelectedText = ""
        Me.phoneNumberTextBox.Size = New System.Drawing.Size(304, 23)
        Me.phoneNumberTextBox.TabIndex = 6
        Me.phoneNumberTextBox.UseSelectable = True
        '
        'addressLabel
        '
        Me.addressLabel.AutoSize = True
        Me.addressLabel.Location = New System.Drawing.Point(282, 265)
        Me.addressLabel.Name = "addressLabel"
        Me.addressLabel.Size = New System.Drawing.Size(56, 19)
        Me.addressLabel.TabIndex = 9
        Me.addressLabel.Text = "Address"
        '
        'addressTextBox
        '
        Me.addressTextBox.Lines = New String(-1) {}
        Me.addressTextBox.Location = New System.Drawing.Point(282, 289)
        Me.addressTextBox.MaxLength = 32767
        Me.addressTextBox.Multiline = True
        Me.addressTextBox.Name = "addressTextBox"
        Me.addressTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.addressTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.addressTextBox.SelectedText = ""
        Me.addressTextBox.Size = New System.Drawing.Size(304, 124)
        Me.addressTextBox.TabIndex = 8
        Me.addressTextBox.UseSelectable = True
        '
        'addButton
        '
        Me.addButton.Location = New System.Drawing.Point(511, 419)
        Me.addButton.Name = "addButton"
        Me.addButton.Size = New System.Drawing.Size(75, 23)
        Me.addButton.TabIndex = 10
        Me.addButton.Text = "Add"
        Me.addButton.UseSelectable = True
        '
        'ContactMetroPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.addButton)
        Me.Controls.Add(Me.addressLabel)
        Me.Controls.Add(Me.addressTextBox)
        Me.Controls.Add(Me.phoneNumberLabel)
        Me.Controls.Add(Me.phoneNumberTextBox)
        Me.Controls.Add(Me.nameLabel)
        Me.Controls.Add(Me.nameTextBox)
        Me.Controls.Add(Me.removeButton)
        Me.Controls.Add(Me.contactListBox)
        Me.Controls.Add(Me.knownContactsLabel)
        Me.Controls.Add(Me.addVoiceCheckBox)
        Me.Name = "ContactMetroPage"
        Me.Size = New System.Drawing.Size(650, 541)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents addVoiceCheckBox As Syn.Theme.Controls.MetroCheckBox
    Friend WithEvents knownContactsLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents contactListBox As Syn.Theme.Extension.MetroListBox
    Friend WithEvents removeButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents nameTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents nameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents phoneNumberLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents phoneNumberTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents addressLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents addressTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents addButton As Syn.Theme.Controls.MetroButton
End Class
