' Settings page where the user picks how many results a media search returns. The combo box
' mirrors the limit element of the owner's settings file. The constructor selects the stored
' value, and each later change writes the new value back and saves the file. Mouse-over handlers
' show help text in the engine's settings panel.
Imports Syn.Engine
Public Class MediaSearchPage
    Private myOwner As MediaSearch

    Public Sub New(ByVal theOwner As MediaSearch)
        Try

            InitializeComponent()
            ' myOwner is set before SelectedIndex because assigning the index can raise
            ' SelectedIndexChanged, and that handler reads myOwner.
            myOwner = theOwner
            ' If the stored limit is not one of the listed items, IndexOf returns -1 and the combo
            ' box shows no selection.
            searchCountComboBox.SelectedIndex = searchCountComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("limit").Item(0).InnerText)
            searchCountLabel.Text = SynText.Generate(myOwner, "page:searchCountLabel")
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    Private Sub searchCountComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchCountComboBox.SelectedIndexChanged
        Try
            ' The value is saved only when the owner reports both IsReady and SettingsLoaded.
            ' Otherwise the selection changes on screen but the settings file stays as it was.
            If myOwner.IsReady AndAlso myOwner.SettingsLoaded Then
                myOwner.SettingsFile.GetElementsByTagName("limit").Item(0).InnerText = searchCountComboBox.Text
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "searchCountComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub


    Private Sub MediaSearchPage_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Me.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:MediaSearchPage"))
    End Sub

    Private Sub searchCountComboBox_MouseEnter(sender As System.Object, e As System.EventArgs) Handles searchCountComboBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:searchCountComboBox"))
    End Sub
End Class
