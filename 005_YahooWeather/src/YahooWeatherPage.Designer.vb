Imports Syn.Theme.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YahooWeatherPage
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
        Me.woeidLabel = New Syn.Theme.Controls.MetroLabel()
        Me.TextBox1 = New Syn.Theme.Controls.MetroTextBox()
        Me.saveWoeidButton = New Syn.Theme.Controls.MetroButton()
        Me.getWoeidButton = New Syn.Theme.Controls.MetroButton()
        Me.timingLabel = New Syn.Theme.Controls.MetroLabel()
        Me.minimumBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.maximumBox = New Syn.Theme.Controls.MetroTrackBar()
        Me.placeNameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.minimumLabel = New Syn.Theme.Controls.MetroLabel()
        Me.maximumLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'woeidLabel
        '
        Me.woeidLabel.AutoSize = True
        Me.woeidLabel.Location = New System.Drawing.Point(52, 33)
        Me.woeidLabel.Name = "woeidLabel"
        Me.woeidLabel.Size = New System.Drawing.Size(230, 19)
        Me.woeidLabel.TabIndex = 0
        Me.woeidLabel.Text = "Please enter the WOEID of your Place"
        '
        'TextBox1
        '
        Me.TextBox1.Lines = New String(-1) {}
        Me.TextBox1.Location = New System.Drawing.Point(52, 55)
        Me.TextBox1.MaxLength = 32767
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.TextBox1.SelectedText = ""
        Me.TextBox1.Size = New System.Drawing.Size(306, 23)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.UseSelectable = True
        '
        'saveWoeidButton
        '
        Me.saveWoeidButton.Location = New System.Drawing.Point(364, 55)
        Me.saveWoeidButton.Name = "saveWoeidButton"
        Me.saveWoeidButton.Size = New System.Drawing.Size(75, 23)
        Me.saveWoeidButton.TabIndex = 2
        Me.saveWoeidButton.Text = "Save"
        Me.saveWoeidButton.UseSelectable = True
        '
        'getWoeidButton
        '
        Me.getWoeidButton.Location = New System.Drawing.Point(445, 55)
        Me.getWoeidButton.Name = "getWoeidButton"
        Me.getWoeidButton.Size = New System.Drawing.Size(75, 23)
        Me.getWoeidButton.TabIndex = 3
        Me.getWoeidButton.Text = "Get WOEID..."
        Me.getWoeidButton.UseSelectable = True
        '
        'timingLabel
        '
        Me.timingLabel.AutoSize = True
        Me.timingLabel.Location = New System.Drawing.Point(52, 137)
        Me.timingLabel.Name = "timingLabel"
        Me.timingLabel.Size = New System.Drawing.Size(187, 19)
        Me.timingLabel.TabIndex = 4
        Me.timingLabel.Text = "Notification Interval ( Minutes )"
        '
        'minimumBox
        '
        Me.minimumBox.BackColor = System.Drawing.Color.Transparent
        Me.minimumBox.Location = New System.Drawing.Point(52, 159)
        Me.minimumBox.Maximum = 200
        Me.minimumBox.Minimum = 1
        Me.minimumBox.Name = "minimumBox"
        Me.minimumBox.Size = New System.Drawing.Size(144, 23)
        Me.minimumBox.TabIndex = 5
        Me.minimumBox.Text = "MetroTrackBar1"
        '
        'maximumBox
        '
        Me.maximumBox.BackColor = System.Drawing.Color.Transparent
        Me.maximumBox.Location = New System.Drawing.Point(238, 159)
        Me.maximumBox.Maximum = 200
        Me.maximumBox.Minimum = 1
        Me.maximumBox.Name = "maximumBox"
        Me.maximumBox.Size = New System.Drawing.Size(144, 23)
        Me.maximumBox.TabIndex = 6
        Me.maximumBox.Text = "MetroTrackBar2"
        '
        'placeNameLabel
        '
        Me.placeNameLabel.AutoSize = True
        Me.placeNameLabel.Location = New System.Drawing.Point(52, 81)
        Me.placeNameLabel.Name = "placeNameLabel"
        Me.placeNameLabel.Size = New System.Drawing.Size(43, 19)
        Me.placeNameLabel.TabIndex = 7
        Me.placeNameLabel.Text = "Place:"
        '
        'minimumLabel
        '
        Me.minimumLabel.AutoSize = True
        Me.minimumLabel.Location = New System.Drawing.Point(202, 159)
        Me.minimumLabel.Name = "minimumLabel"
        Me.minimumLabel.Size = New System.Drawing.Size(16, 19)
        Me.minimumLabel.TabIndex = 8
        Me.minimumLabel.Text = "0"
        '
        'maximumLabel
        '
        Me.maximumLabel.AutoSize = True
        Me.maximumLabel.Location = New System.Drawing.Point(388, 159)
        Me.maximumLabel.Name = "maximumLabel"
        Me.maximumLabel.Size = New System.Drawing.Size(16, 19)
        Me.maximumLabel.TabIndex = 9
        Me.maximumLabel.Text = "0"
        '
        'YahooWeatherPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.maximumLabel)
        Me.Controls.Add(Me.minimumLabel)
        Me.Controls.Add(Me.placeNameLabel)
        Me.Controls.Add(Me.maximumBox)
        Me.Controls.Add(Me.minimumBox)
        Me.Controls.Add(Me.timingLabel)
        Me.Controls.Add(Me.getWoeidButton)
        Me.Controls.Add(Me.saveWoeidButton)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.woeidLabel)
        Me.Name = "YahooWeatherPage"
        Me.Size = New System.Drawing.Size(551, 284)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents woeidLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents TextBox1 As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents saveWoeidButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents getWoeidButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents timingLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents minimumBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents maximumBox As Syn.Theme.Controls.MetroTrackBar
    Friend WithEvents placeNameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents minimumLabel As MetroLabel
    Friend WithEvents maximumLabel As MetroLabel
End Class
