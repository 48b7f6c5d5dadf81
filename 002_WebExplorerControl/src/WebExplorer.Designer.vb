Imports Syn.Theme.Controls
Imports Syn.Theme.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebExplorer
    Inherits MetroForm

    'Form overrides dispose to clean up the component list.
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
        Me.browserPanel = New Syn.Theme.Controls.MetroPanel()
        Me.navigationComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.SuspendLayout
        '
        'browserPanel
        '
        Me.browserPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browserPanel.HorizontalScrollbarBarColor = true
        Me.browserPanel.HorizontalScrollbarHighlightOnWheel = false
        Me.browserPanel.HorizontalScrollbarSize = 10
        Me.browserPanel.Location = New System.Drawing.Point(20, 60)
        Me.browserPanel.Name = "browserPanel"
        Me.browserPanel.Size = New System.Drawing.Size(984, 560)
        Me.browserPanel.TabIndex = 0
        Me.browserPanel.VerticalScrollbarBarColor = true
        Me.browserPanel.VerticalScrollbarHighlightOnWheel = false
        Me.browserPanel.VerticalScrollbarSize = 10
        '
        'navigationComboBox
        '
        Me.navigationComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.navigationComboBox.FormattingEnabled = true
        Me.navigationComboBox.ItemHeight = 23
        Me.navigationComboBox.Location = New System.Drawing.Point(858, 25)
        Me.navigationComboBox.Name = "navigationComboBox"
        Me.navigationComboBox.PromptText = "Navigate"
        Me.navigationComboBox.Size = New System.Drawing.Size(143, 29)
        Me.navigationComboBox.TabIndex = 1
        Me.navigationComboBox.UseSelectable = true
        Me.navigationComboBox.Visible = false
        '
        'WebExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 640)
        Me.Controls.Add(Me.navigationComboBox)
        Me.Controls.Add(Me.browserPanel)
        Me.Name = "WebExplorer"
        Me.Text = "Web Explorer"
        Me.Style = Syn.Theme.MetroColorStyle.Blue
        Me.Theme = Syn.Theme.MetroThemeStyle.Light
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents browserPanel As MetroPanel
    Friend WithEvents navigationComboBox As MetroComboBox
End Class
