<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslatorPage
    Inherits Syn.Theme.Controls.MetroUserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.enableTranslationCheckBox = New Syn.Theme.Controls.MetroToggle()
        Me.SuspendLayout()
        '
        'enableTranslationCheckBox
        '
        Me.enableTranslationCheckBox.AutoSize = True
        Me.enableTranslationCheckBox.Location = New System.Drawing.Point(65, 33)
        Me.enableTranslationCheckBox.Name = "enableTranslationCheckBox"
        Me.enableTranslationCheckBox.Size = New System.Drawing.Size(80, 17)
        Me.enableTranslationCheckBox.TabIndex = 0
        Me.enableTranslationCheckBox.Text = "Off"
        Me.enableTranslationCheckBox.UseSelectable = True
        '
        'TranslatorPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.enableTranslationCheckBox)
        Me.Name = "TranslatorPage"
        Me.Size = New System.Drawing.Size(487, 299)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents enableTranslationCheckBox As Syn.Theme.Controls.MetroToggle

End Class
