Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Opens a plug-in's settings page through its icon in the settings panel, drives its controls as a
''' user would and reads back the settings file the page saved.
''' </summary>
Public Module Pages

    ''' <summary>The plug-in's icon in the settings panel.</summary>
    Public Function IconOf(ByVal pluginName As String) As SynIcon
        Return Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin.Name = pluginName)
    End Function

    ''' <summary>Shows the icon's page in the settings panel, as choosing it after /settings does, and returns the page.</summary>
    Public Function OpenPage(ByVal pluginName As String) As Control
        Dim icon As SynIcon = IconOf(pluginName)
        Engine.SettingsPanel.ShowPage(icon)
        Return icon.Page
    End Function

    ''' <summary>A new page of the icon's page type, built from the plug-in's current settings.</summary>
    Public Function NewPage(ByVal pluginName As String) As Control
        Dim icon As SynIcon = IconOf(pluginName)
        Return CType(Activator.CreateInstance(icon.Page.GetType(), icon.Plugin), Control)
    End Function

    ''' <summary>The page's control of that name.</summary>
    Public Function Find(ByVal page As Control, ByVal name As String) As Object
        Return page.Controls.Find(name, True).Single()
    End Function

    ''' <summary>Raises a control's event through its On method, for example Raise(button, "Click").</summary>
    Public Sub Raise(ByVal control As Control, ByVal eventName As String)
        Dim method As MethodInfo = control.GetType().GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {GetType(EventArgs)}, Nothing)
        method.Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>The plug-in's settings file as saved on disk.</summary>
    Public Function Saved(ByVal pluginName As String) As XmlDocument
        Dim document As New XmlDocument
        document.Load(Engine.Plugins(pluginName).SettingsFilePath)
        Return document
    End Function

    ''' <summary>The first element of that name in the saved settings file.</summary>
    Public Function SavedElement(ByVal pluginName As String, ByVal tag As String) As XmlElement
        Return CType(Saved(pluginName).GetElementsByTagName(tag).Item(0), XmlElement)
    End Function

End Module
