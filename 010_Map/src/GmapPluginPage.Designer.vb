<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GmapPluginPage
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
        Me.mapProviderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.mapComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.DefaultZoomComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.defaultZoomLabel = New Syn.Theme.Controls.MetroLabel()
        Me.ZoomLevelComboBox = New Syn.Theme.Controls.MetroComboBox()
        Me.zoomInOutLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'mapProviderLabel
        '
        Me.mapProviderLabel.AutoSize = True
        Me.mapProviderLabel.Location = New System.Drawing.Point(54, 25)
        Me.mapProviderLabel.Name = "mapProviderLabel"
        Me.mapProviderLabel.Size = New System.Drawing.Size(90, 19)
        Me.mapProviderLabel.TabIndex = 0
        Me.mapProviderLabel.Text = "Map Provider"
        '
        'mapComboBox
        '
        Me.mapComboBox.FormattingEnabled = True
        Me.mapComboBox.ItemHeight = 23
        Me.mapComboBox.Items.AddRange(New Object() {"BingMap", "GoogleMap", "OpenStreetMap", "CzechMap", "YahooMap"})
        Me.mapComboBox.Location = New System.Drawing.Point(54, 47)
        Me.mapComboBox.Name = "mapComboBox"
        Me.mapComboBox.Size = New System.Drawing.Size(155, 29)
        Me.mapComboBox.TabIndex = 1
        Me.mapComboBox.UseSelectable = True
        '
        'DefaultZoomComboBox
        '
        Me.DefaultZoomComboBox.FormattingEnabled = True
        Me.DefaultZoomComboBox.ItemHeight = 23
        Me.DefaultZoomComboBox.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.DefaultZoomComboBox.Location = New System.Drawing.Point(54, 124)
        Me.DefaultZoomComboBox.Name = "DefaultZoomComboBox"
        Me.DefaultZoomComboBox.Size = New System.Drawing.Size(121, 29)
        Me.DefaultZoomComboBox.TabIndex = 3
        Me.DefaultZoomComboBox.UseSelectable = True
        '
        'defaultZoomLabel
        '
        Me.defaultZoomLabel.AutoSize = True
        Me.defaultZoomLabel.Location = New System.Drawing.Point(54, 102)
        Me.defaultZoomLabel.Name = "defaultZoomLabel"
        Me.defaultZoomLabel.Size = New System.Drawing.Size(123, 19)
        Me.defaultZoomLabel.TabIndex = 2
        Me.defaultZoomLabel.Text = "Default Zoom Level"
        '
        'ZoomLevelComboBox
        '
        Me.ZoomLevelComboBox.FormattingEnabled = True
        Me.ZoomLevelComboBox.ItemHeight = 23
        Me.ZoomLevelComboBox.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.ZoomLevelComboBox.Location = New System.Drawing.Point(54, 201)
        Me.ZoomLevelComboBox.Name = "ZoomLevelComboBox"
        Me.ZoomLevelComboBox.Size = New System.Drawing.Size(184, 29)
        Me.ZoomLevelComboBox.TabIndex = 5
        Me.ZoomLevelComboBox.UseSelectable = True
        '
        'zoomInOutLabel
        '
        Me.zoomInOutLabel.AutoSize = True
        Me.zoomInOutLabel.Location = New System.Drawing.Point(54, 179)
        Me.zoomInOutLabel.Name = "zoomInOutLabel"
        Me.zoomInOutLabel.Size = New System.Drawing.Size(184, 19)
        Me.zoomInOutLabel.TabIndex = 4
        Me.zoomInOutLabel.Text = "Zoom In and Zoom Out Level"
        '
        'GmapPluginPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ZoomLevelComboBox)
        Me.Controls.Add(Me.zoomInOutLabel)
        Me.Controls.Add(Me.DefaultZoomComboBox)
        Me.Controls.Add(Me.defaultZoomLabel)
        Me.Controls.Add(Me.mapComboBox)
        Me.Controls.Add(Me.mapProviderLabel)
        Me.Name = "GmapPluginPage"
        Me.Size = New System.Drawing.Size(584, 395)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mapProviderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents mapComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents DefaultZoomComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents defaultZoomLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents ZoomLevelComboBox As Syn.Theme.Controls.MetroComboBox
    Friend WithEvents zoomInOutLabel As Syn.Theme.Controls.MetroLabel

End Class
