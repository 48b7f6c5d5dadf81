' Backs the Map plugin's settings page, keeping three combo boxes in step with elements of the
' owner's settings XML. The constructor selects each combo's item from the stored provider,
' default zoom and zoom level, then sets the label text. Each SelectedIndexChanged handler writes
' the combo's text back into the matching element and saves, but only while the owner reports
' IsReady. Setting SelectedIndex in the constructor can itself raise those handlers, so IsReady
' decides whether they write during setup. The MouseEnter handlers show help text on the engine's
' settings panel.
Imports Syn.Engine

Public Class GmapPluginPage
    Private myOwner As Map
    Public Sub New(theOwner As Map)
        Try       '/Initialize plugin property
            InitializeComponent()

            ' Stored before any other use, because every handler reads settings and the engine
            ' through this field.
            myOwner = theOwner

            If myOwner.SettingsLoaded Then
                ' IndexOf returns -1 when the stored text matches no item, which leaves the combo
                ' with nothing selected. If an element is missing, Item(0) is Nothing, and the
                ' exception skips all later steps, including the label text.
                mapComboBox.SelectedIndex = mapComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("provider").Item(0).InnerText)
                DefaultZoomComboBox.SelectedIndex = DefaultZoomComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("defaultzoom").Item(0).InnerText)
                ZoomLevelComboBox.SelectedIndex = ZoomLevelComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("zoomlevel").Item(0).InnerText)
            End If

            mapProviderLabel.Text = SynText.Generate(myOwner, "page:mapProviderLabel")
            defaultZoomLabel.Text = SynText.Generate(myOwner, "page:defaultZoomLabel")
            zoomInOutLabel.Text = SynText.Generate(myOwner, "page:zoomInOutLabel")

        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub    

    Private Sub DefaultZoomComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DefaultZoomComboBox.SelectedIndexChanged
        Try
            If myOwner.IsReady Then
                ' Stores the displayed text, not the index, because the constructor matches stored
                ' text back to items with IndexOf.
                myOwner.SettingsFile.GetElementsByTagName("defaultzoom").Item(0).InnerText = DefaultZoomComboBox.Text
                ' Saves on every change, so each selection is written out right away.
                myOwner.SaveSettings()
            End If
            
        Catch ex As Exception
            SynLogger.Log(Me, "DefaultZoomComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    Private Sub ZoomLevelComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ZoomLevelComboBox.SelectedIndexChanged
        Try
            If myOwner.IsReady Then
                myOwner.SettingsFile.GetElementsByTagName("zoomlevel").Item(0).InnerText = ZoomLevelComboBox.Text
                myOwner.SaveSettings()
            End If
            
        Catch ex As Exception
            SynLogger.Log(Me, "ZoomLevelComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    Private Sub mapComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mapComboBox.SelectedIndexChanged
        Try
            If myOwner.IsReady Then
                myOwner.SettingsFile.GetElementsByTagName("provider").Item(0).InnerText = mapComboBox.Text
                myOwner.SaveSettings()
            End If
            
        Catch ex As Exception
            SynLogger.Log(Me, "mapComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    Private Sub GmapPluginPage_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' Text comes from the "display:" keys in the owner's text resources.
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:GmapPluginPage"))
    End Sub

    Private Sub mapComboBox_MouseEnter(sender As Object, e As EventArgs) Handles mapComboBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:mapComboBox"))
    End Sub

    Private Sub DefaultZoomComboBox_MouseEnter(sender As Object, e As EventArgs) Handles DefaultZoomComboBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:DefaultZoomComboBox"))
    End Sub

    Private Sub ZoomLevelComboBox_MouseEnter(sender As Object, e As EventArgs) Handles ZoomLevelComboBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:ZoomLevelComboBox"))
    End Sub
End Class
