Imports Syn.Engine

''' <summary>
''' Implements the settings page for the Translator plugin.
''' </summary>
Public Class TranslatorPage

    ''' <summary>
    ''' Creates a new page for the Translator plugin.
    ''' </summary>
    ''' <param name="theOwner">The owner of this page.</param>
    Public Sub New(theOwner As Translator)
        Try

            'This call is required by the designer.
            InitializeComponent()

            'Save the paramethers
            myOwner = theOwner

            'load settings
            If myOwner.SettingsLoaded Then
                ' Setting Checked here raises CheckedChanged, so the handler's IsReady check
                ' decides whether loading writes the value back. CBool reads the True/False text
                ' the handler stores; any other text throws, and the catch then also skips the
                ' label translation below.
                enableTranslationCheckBox.Checked = CBool(myOwner.SettingsFile.GetElementsByTagName("enabled").Item(0).InnerText)
            End If

            'This is to translate the text
            enableTranslationCheckBox.Text = SynText.Generate(myOwner, "page:enableTranslationCheckBox")

        Catch ex As Exception
            Call SynLogger.Log(Me, "Constructor", ex)
        End Try

    End Sub

    Private myOwner As Translator

    Private Sub enableTranslationCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles enableTranslationCheckBox.CheckedChanged

        Try
            If myOwner.IsReady Then
                ' Boolean.ToString writes True or False, the form CBool reads back when the page
                ' is built.
                myOwner.SettingsFile.GetElementsByTagName("enabled").Item(0).InnerText = enableTranslationCheckBox.Checked.ToString
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            Call SynLogger.Log(Me, "enableTranslationCheckBox_CheckedChanged", ex)
        End Try

    End Sub

    Private Sub TranslatorPage_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter

        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:TranslatorPage"))

    End Sub

    Private Sub enableTranslationCheckBox_MouseEnter(sender As Object, e As EventArgs) Handles enableTranslationCheckBox.MouseEnter

        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:enableTranslationCheckBox"))

    End Sub
End Class
