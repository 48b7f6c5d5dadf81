Imports System.Xml
Imports Syn.Engine

''' <summary>
''' The Messaging plug-in. It registers its settings page for the Google/Jabber and MSN accounts, signs in
''' to MSN at start (when the msn switch is on) so that incoming chats are answered by the engine, and
''' signs out when the engine stops.
''' </summary>
Public Class Messaging
    Inherits SynPlugin

    ''' <summary>
    ''' The settings page, created in Initialize.
    ''' </summary>
    Private myPage As MessagingPage = Nothing
    ''' <summary>
    ''' The MSN client, created in Initialize once MyDoc is set, since its constructor reads the account from it.
    ''' </summary>
    Private myMessenger As MsnMessenger = Nothing

    Public Overrides Sub Initialize()
        Try
            'Get our settings file for the MSN account.
            MyDoc = SettingsFile

            'Create a new instance of the Plugin's MetroPage
            myPage = New MessagingPage(Me)

            'Create an icon for our Plugin within the settings panel
            Dim Icon As New SynIcon()
            Icon.Plugin = Me
            Icon.Page = myPage
            Icon.Title = SynText.Generate(Me, "icon:title")
            Icon.Description = SynText.Generate(Me, "icon:description")
            Me.Engine.SettingsPanel.AddIcon(Icon)

            'Sign in to MSN, and out again when the engine stops.
            myMessenger = New MsnMessenger(Me)
            myMessenger.Login(Me.Engine.ServiceCaller)
            AddHandler Me.Engine.Stopping, AddressOf Engine_Stopping
        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

    Private Sub Engine_Stopping(ByVal sender As Object, ByVal e As EventArgs)
        Try
            myMessenger.LogOut(Me.Engine.ServiceCaller)
        Catch ex As Exception
            SynLogger.Log(Me, "Engine_Stopping", ex)
        End Try
    End Sub

End Class

''' <summary>
''' State shared by the plug-in's classes.
''' </summary>
Public Module MessagingModule

    ''' <summary>
    ''' The plug-in's settings file, set in Messaging.Initialize. MsnMessenger reads the MSN account from it, so
    ''' it is Nothing until Initialize has run.
    ''' </summary>
    Friend MyDoc As XmlDocument

End Module
