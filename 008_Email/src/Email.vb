Imports Syn.Engine

''' <summary>
''' The Email plug-in. It registers its settings page, which keeps the mail account, the Facebook and
''' Twitter addresses and the notification interval in the plug-in's settings file.
''' </summary>
Public Class Email
    Inherits SynPlugin

    ''' <summary>
    ''' The settings page, created in Initialize.
    ''' </summary>
    Private myPage As EmailMetroPage = Nothing

    Public Overrides Sub Initialize()
        Try
            'Create a new instance of the Plugin's MetroPage
            myPage = New EmailMetroPage(Me)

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
