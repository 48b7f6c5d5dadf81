Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq

''' <summary>
''' Map through the host: the map windows it opens (Map.MapPanelList) and what their map control shows,
''' written as its text: "place - provider - zoom N".
''' </summary>
Public Class MapTests

    Private Shared ReadOnly Property Plugin As SynPlugin
        Get
            Return Engine.Plugins("Map")
        End Get
    End Property

    Private Shared Function Panels() As List(Of Form)
        ' MapPanelList is read through reflection with a Nothing target, as a shared property, and
        ' its elements are cast to Form.
        Dim list As IEnumerable = Plugin.GetType().GetProperty("MapPanelList").GetValue(Nothing)
        Return list.Cast(Of Form)().ToList()
    End Function

    Private Shared Function Shown(ByVal panel As Form) As String
        ' The map control's Text is the "place - provider - zoom N" string that the assertions
        ' compare against.
        Return panel.Controls("gMapControl").Text
    End Function

    Private Shared Function Find(Of T As Control)(ByVal name As String) As T
        ' The plug-in's page is shown before its controls are searched, and Single fails the test
        ' when the name is missing or found twice.
        Dim icon = Engine.SettingsPanel.Icons.First(Function(i) i.Plugin Is Plugin)
        Engine.SettingsPanel.ShowPage(icon)
        Return CType(icon.Page.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Chooses the item in the page's combo box, as the user does.</summary>
    Private Shared Sub Choose(ByVal combo As String, ByVal item As String)
        Dim box = Find(Of ComboBox)(combo)
        ' Setting SelectedIndex raises the box's change events as a user's choice would; an item
        ' not in the list gives IndexOf -1, which clears the selection.
        box.SelectedIndex = box.Items.IndexOf(item)
    End Sub

    Private Shared Function Saved(ByVal name As String) As String
        ' Reads the settings file from disk rather than the loaded settings, so it proves the page
        ' actually saved.
        Return XDocument.Load(Plugin.SettingsFilePath).Root.Element(name).Value
    End Function

    ''' <summary>Closes the maps earlier tests left open and puts the shipped settings back.</summary>
    Public Sub New()
        ' xUnit builds a new instance for each test, so this resets every test to no open maps,
        ' OpenStreetMap, default zoom 12 and a zoom step of 2.
        For Each panel As Form In Panels()
            panel.Close()
        Next
        Choose("mapComboBox", "OpenStreetMap")
        Choose("DefaultZoomComboBox", "12")
        Choose("ZoomLevelComboBox", "2")
    End Sub

    <Fact>
    Public Sub SendsItsReadyMessage()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Map is ready")
    End Sub

    <Fact>
    Public Sub MapOfOpensTheMapOfThePlace()
        Assert.Equal({"Showing Lisbon."}, Type("map of Lisbon"))
        Dim panel As Form = Panels().Single()
        Assert.True(panel.Visible)
        Assert.Equal("Lisbon - OpenStreetMap - zoom 12", Shown(panel))
    End Sub

    <Fact>
    Public Sub ZoomInZoomsTheMapInByTheStep()
        Type("map of Oslo")
        Assert.Equal({"Zooming In"}, Type("zoom in"))
        ' From the default zoom 12, one step of 2 gives 14.
        Assert.Equal("Oslo - OpenStreetMap - zoom 14", Shown(Panels().Single()))
    End Sub

    <Fact>
    Public Sub ZoomOutZoomsTheMapOutAndReplies()
        Type("map of Bergen")
        Assert.Equal({"Zooming out"}, Type("zoom out"))
        ' 12 minus the step of 2 gives 10.
        Assert.Equal("Bergen - OpenStreetMap - zoom 10", Shown(Panels().Single()))
    End Sub

    <Fact>
    Public Sub OnlyTheNewestMapIsZoomed()
        Type("map of Porto")
        Type("map of Braga")
        Type("zoom in")
        ' Panels lists the maps oldest first, so Porto keeps 12 and only the newest, Braga, goes
        ' to 14.
        Assert.Equal({"Porto - OpenStreetMap - zoom 12", "Braga - OpenStreetMap - zoom 14"}, Panels().Select(AddressOf Shown))
    End Sub

    <Fact>
    Public Sub ZoomOutWithNoMapOpenSaysNothing()
        ' With no map open, the command gets no response at all rather than an error message.
        Assert.Empty(Type("zoom out"))
    End Sub

    <Fact>
    Public Sub ClosedMapLeavesTheList()
        Type("map of Faro")
        Panels().Single().Close()
        ' Closing a panel removes it from MapPanelList; the constructor's cleanup loop relies on
        ' this too.
        Assert.Empty(Panels())
    End Sub

    <Fact>
    Public Sub PageSavesProviderAndDefaultZoomForTheNextMap()
        Choose("mapComboBox", "BingMap")
        Choose("DefaultZoomComboBox", "5")
        Assert.Equal("BingMap", Saved("provider"))
        Assert.Equal("5", Saved("defaultzoom"))
        Type("map of Evora")
        ' The next map takes the saved provider and default zoom, not the shipped ones.
        Assert.Equal("Evora - BingMap - zoom 5", Shown(Panels().Single()))
    End Sub

    <Fact>
    Public Sub ZoomStepIsSavedAndTheZoomStaysWithinItsBounds()
        Choose("ZoomLevelComboBox", "20")
        Assert.Equal("20", Saved("zoomlevel"))
        Type("map of Sintra")
        Type("zoom in")
        ' 12 plus a step of 20 would be 32 but is held at 20; 20 minus 20 would be 0 but is held
        ' at 1.
        Assert.Equal("Sintra - OpenStreetMap - zoom 20", Shown(Panels().Single()))
        Type("zoom out")
        Assert.Equal("Sintra - OpenStreetMap - zoom 1", Shown(Panels().Single()))
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim box = Find(Of ComboBox)("mapComboBox")
        ' OnMouseEnter is protected, so it is invoked through reflection to act as a hover without
        ' a real pointer.
        GetType(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        Assert.Equal("The provider whose map is shown.", Engine.SettingsPanel.Information)
    End Sub

End Class
