Imports Syn.Engine

''' <summary>
''' The News plug-in. It registers its settings page, which keeps the news feed, what is spoken and
''' the reading intervals in the plug-in's settings file.
''' </summary>
Public Class News
    Inherits SynPlugin

    ''' <summary>
    ''' The settings page, created in Initialize.
    ''' </summary>
    Private myPage As NewsPage = Nothing

    Public Overrides Sub Initialize()
        Try
            'Create a new instance of the Plugin's MetroPage
            myPage = New NewsPage(Me)

            'Create an icon for our Plugin within the settings panel
            Dim Icon As New SynIcon()
            Icon.Plugin = Me
            Icon.Page = myPage
            Icon.Title = SynText.Generate(Me, "icon:title")
            Icon.Description = SynText.Generate(Me, "icon:description")
            Me.Engine.SettingsPanel.AddIcon(Icon)
        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

End Class
