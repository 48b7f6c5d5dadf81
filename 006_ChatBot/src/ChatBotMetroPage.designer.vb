<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChatBotMetroPage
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
        Me.selectBotLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SelectChatBoxComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.saveIDButton = New Syn.Theme.Controls.MetroButton()
        Me.BotIdTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.MetroListBox1 = New Syn.Theme.Extension.MetroListBox()
        Me.selectVerbotComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.selectVerbotLabel = New Syn.Theme.Controls.MetroLabel()
        Me.botIDLabel = New Syn.Theme.Controls.MetroLabel()
        Me.editLabel = New Syn.Theme.Controls.MetroLabel()
        Me.patternLabel = New Syn.Theme.Controls.MetroLabel()
        Me.PatternTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.ReplyTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.replyLabel = New Syn.Theme.Controls.MetroLabel()
        Me.addSwatchButton = New Syn.Theme.Controls.MetroButton()
        Me.removeSwatchButton = New Syn.Theme.Controls.MetroButton()
        Me.SuspendLayout()
        '
        'selectBotLabel
        '
        Me.selectBotLabel.AutoSize = True
        Me.selectBotLabel.Location = New System.Drawing.Point(64, 24)
        Me.selectBotLabel.Name = "selectBotLabel"
        Me.selectBotLabel.Size = New System.Drawing.Size(124, 19)
        Me.selectBotLabel.TabIndex = 0
        Me.selectBotLabel.Text = "Select your ChatBot"
        '
        'SelectChatBoxComboBox
        '
        Me.SelectChatBoxComboBox.FormattingEnabled = True
        Me.SelectChatBoxComboBox.ItemHeight = 23
        Me.SelectChatBoxComboBox.Items.AddRange(New Object() {"None", "AIML", "Pandorabot", "Verbot"})
        Me.SelectChatBoxComboBox.Location = New System.Drawing.Point(64, 46)
        Me.SelectChatBoxComboBox.Name = "SelectChatBoxComboBox"
        Me.SelectChatBoxComboBox.Size = New System.Drawing.Size(166, 29)
        Me.SelectChatBoxComboBox.TabIndex = 1
        Me.SelectChatBoxComboBox.UseSelectable = True
        '
        'saveIDButton
        '
        Me.saveIDButton.Location = New System.Drawing.Point(304, 119)
        Me.saveIDButton.Name = "saveIDButton"
        Me.saveIDButton.Size = New System.Drawing.Size(75, 23)
        Me.saveIDButton.TabIndex = 2
        Me.saveIDButton.Text = "Save"
        Me.saveIDButton.UseSelectable = True
        Me.saveIDButton.Visible = False
        '
        'BotIdTextBox
        '
        Me.BotIdTextBox.Lines = New String(-1) {}
        Me.BotIdTextBox.Location = New System.Drawing.Point(64, 119)
        Me.BotIdTextBox.MaxLength = 32767
        Me.BotIdTextBox.Name = "BotIdTextBox"
        Me.BotIdTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.BotIdTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.BotIdTextBox.SelectedText = ""
        Me.BotIdTextBox.Size = New System.Drawing.Size(234, 23)
        Me.BotIdTextBox.TabIndex = 3
        Me.BotIdTextBox.UseSelectable = True
        Me.BotIdTextBox.Visible = False
        '
        'MetroListBox1
        '
        Me.MetroListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroListBox1.Location = New System.Drawing.Point(64, 201)
        Me.MetroListBox1.Name = "MetroListBox1"
        Me.MetroListBox1.Size = New System.Drawing.Size(547, 260)
        Me.MetroListBox1.TabIndex = 4
        Me.MetroListBox1.UseSelectable = True
        '
        'selectVerbotComboBox
        '
        Me.selectVerbotComboBox.FormattingEnabled = True
        Me.selectVerbotComboBox.ItemHeight = 23
        Me.selectVerbotComboBox.Location = New System.Drawing.Point(275, 46)
        Me.selectVerbotComboBox.Name = "selectVerbotComboBox"
        Me.selectVerbotComboBox.Size = New System.Drawing.Size(336, 29)
        Me.selectVerbotComboBox.TabIndex = 6
        Me.selectVerbotComboBox.UseSelectable = True
        '
        'selectVerbotLabel
        '
        Me.selectVerbotLabel.AutoSize = True
        Me.selectVerbotLabel.Location = New System.Drawing.Point(275, 24)
        Me.selectVerbotLabel.Name = "selectVerbotLabel"
        Me.selectVerbotLabel.Size = New System.Drawing.Size(124, 19)
        Me.selectVerbotLabel.TabIndex = 5
        Me.selectVerbotLabel.Text = "Select your ChatBot"
        '
        'botIDLabel
        '
        Me.botIDLabel.AutoSize = True
        Me.botIDLabel.Location = New System.Drawing.Point(64, 97)
        Me.botIDLabel.Name = "botIDLabel"
        Me.botIDLabel.Size = New System.Drawing.Size(45, 19)
        Me.botIDLabel.TabIndex = 7
        Me.botIDLabel.Text = "Bot ID"
        Me.botIDLabel.Visible = False
        '
        'editLabel
        '
        Me.editLabel.AutoSize = True
        Me.editLabel.Location = New System.Drawing.Point(64, 179)
        Me.editLabel.Name = "editLabel"
        Me.editLabel.Size = New System.Drawing.Size(354, 19)
        Me.editLabel.TabIndex = 8
        Me.editLabel.Text = "Edit your Swatches below ( make sure the syntax is correct )"
        '
        'patternLabel
        '
        Me.patternLabel.AutoSize = True
        Me.patternLabel.Location = New System.Drawing.Point(58, 471)
        Me.patternLabel.Name = "patternLabel"
        Me.patternLabel.Size = New System.Drawing.Size(51, 19)
        Me.patternLabel.TabIndex = 9
        Me.patternLabel.Text = "Pattern"
        '
        'PatternTextBox
        '
        Me.PatternTextBox.Lines = New String(-1) {}
        Me.PatternTextBox.Location = New System.Drawing.Point(115, 467)
        Me.PatternTextBox.MaxLength = 32767
        Me.PatternTextBox.Name = "PatternTextBox"
        Me.PatternTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.PatternTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.PatternTextBox.SelectedText = ""
        Me.PatternTextBox.Size = New System.Drawing.Size(370, 23)
        Me.PatternTextBox.TabIndex = 10
        Me.PatternTextBox.UseSelectable = True
        '
        'ReplyTextBox
        '
        Me.ReplyTextBox.Lines = New String(-1) {}
        Me.ReplyTextBox.Location = New System.Drawing.Point(115, 496)
        Me.ReplyTextBox.MaxLength = 32767
        Me.ReplyTextBox.Name = "ReplyTextBox"
        Me.ReplyTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ReplyTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.ReplyTextBox.SelectedText = ""
        Me.ReplyTextBox.Size = New System.Drawing.Size(370, 23)
        Me.ReplyTextBox.TabIndex = 12
        Me.ReplyTextBox.UseSelectable = True
        '
        'replyLabel
        '
        Me.replyLabel.AutoSize = True
        Me.replyLabel.Location = New System.Drawing.Point(68, 500)
        Me.replyLabel.Name = "replyLabel"
        Me.replyLabel.Size = New System.Drawing.Size(41, 19)
        Me.replyLabel.TabIndex = 11
        Me.replyLabel.Text = "Reply"
        '
        'addSwatchButton
        '
        Me.addSwatchButton.Location = New System.Drawing.Point(410, 525)
        Me.addSwatchButton.Name = "addSwatchButton"
        Me.addSwatchButton.Size = New System.Drawing.Size(75, 23)
        Me.addSwatchButton.TabIndex = 13
        Me.addSwatchButton.Text = "Add"
        Me.addSwatchButton.UseSelectable = True
        '
        'removeSwatchButton
        '
        Me.removeSwatchButton.Location = New System.Drawing.Point(536, 467)
        Me.removeSwatchButton.Name = "removeSwatchButton"
        Me.removeSwatchButton.Size = New System.Drawing.Size(75, 23)
        Me.removeSwatchButton.TabIndex = 14
        Me.removeSwatchButton.Text = "Remove"
        Me.removeSwatchButton.UseSelectable = True
        '
        'ChatBotMetroPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.removeSwatchButton)
        Me.Controls.Add(Me.addSwatchButton)
        Me.Controls.Add(Me.ReplyTextBox)
        Me.Controls.Add(Me.replyLabel)
        Me.Controls.Add(Me.PatternTextBox)
        Me.Controls.Add(Me.patternLabel)
        Me.Controls.Add(Me.editLabel)
        Me.Controls.Add(Me.botIDLabel)
        Me.Controls.Add(Me.selectVerbotComboBox)
        Me.Controls.Add(Me.selectVerbotLabel)
        Me.Controls.Add(Me.MetroListBox1)
        Me.Controls.Add(Me.BotIdTextBox)
        Me.Controls.Add(Me.saveIDButton)
        Me.Controls.Add(Me.SelectChatBoxComboBox)
        Me.Controls.Add(Me.selectBotLabel)
        Me.Name = "ChatBotMetroPage"
        Me.Size = New System.Drawing.Size(675, 636)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents selectBotLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents SelectChatBoxComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents saveIDButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents BotIdTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents MetroListBox1 As Syn.Theme.Extension.MetroListBox
    Friend WithEvents selectVerbotComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents selectVerbotLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents botIDLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents editLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents patternLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents PatternTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents ReplyTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents replyLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents addSwatchButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents removeSwatchButton As Syn.Theme.Controls.MetroButton

End Class
