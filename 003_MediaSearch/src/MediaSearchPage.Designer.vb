<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MediaSearchPage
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
        Me.searchCountLabel = New Syn.Theme.Controls.MetroLabel()
        Me.searchCountComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.SuspendLayout()
        '
        'searchCountLabel
        '
        Me.searchCountLabel.AutoSize = True
        Me.searchCountLabel.Location = New System.Drawing.Point(55, 25)
        Me.searchCountLabel.Name = "searchCountLabel"
        Me.searchCountLabel.Size = New System.Drawing.Size(87, 19)
        Me.searchCountLabel.TabIndex = 0
        Me.searchCountLabel.Text = "Search Count"
        '
        'searchCountComboBox
        '
        Me.searchCountComboBox.FormattingEnabled = True
        Me.searchCountComboBox.ItemHeight = 23
        Me.searchCountComboBox.Items.AddRange(New Object() {"5", "10", "15", "20", "25"})
        Me.searchCountComboBox.Location = New System.Drawing.Point(55, 47)
        Me.searchCountComboBox.Name = "searchCountComboBox"
        Me.searchCountComboBox.Size = New System.Drawing.Size(121, 29)
        Me.searchCountComboBox.TabIndex = 1
        Me.searchCountComboBox.UseSelectable = True
        '
        'MediaSearchPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.searchCountComboBox)
        Me.Controls.Add(Me.searchCountLabel)
        Me.Name = "MediaSearchPage"
        Me.Size = New System.Drawing.Size(420, 293)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents searchCountLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents searchCountComboBox As Syn.Theme.Controls.MetroComboBox

End Class
