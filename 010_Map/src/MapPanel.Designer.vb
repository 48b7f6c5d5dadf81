Imports Syn.Theme.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MapPanel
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
        Me.gMapControl = New GMap.NET.WindowsForms.GMapControl()
        Me.SuspendLayout()
        '
        'gMapControl
        '
        Me.gMapControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gMapControl.Location = New System.Drawing.Point(20, 60)
        Me.gMapControl.MaxZoom = 20
        Me.gMapControl.MinZoom = 1
        Me.gMapControl.Name = "gMapControl"
        Me.gMapControl.Size = New System.Drawing.Size(760, 460)
        Me.gMapControl.TabIndex = 0
        '
        'MapPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 540)
        Me.Controls.Add(Me.gMapControl)
        Me.Name = "MapPanel"
        Me.Padding = New System.Windows.Forms.Padding(20, 60, 20, 20)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gMapControl As GMap.NET.WindowsForms.GMapControl

End Class
