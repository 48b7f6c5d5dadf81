Imports System.IO
Imports System.Windows.Forms

Public Class MediaSearchTests

    Private ReadOnly Property Plugin As Object
        Get
            ' Late-bound: SettingsFile, SettingsFilePath and the viewer members are only resolved
            ' when a test runs.
            Return Engine.Plugins("MediaSearch")
        End Get
    End Property

    ''' <summary>The image viewers open now, oldest first.</summary>
    Private ReadOnly Property Viewers As Object
        Get
            Dim control As Object = Engine.Plugins("ImageExplorerControl")
            Return control.ImageExplorerList
        End Get
    End Property

    Private Function SettingsPage() As UserControl
        ' Single fails the test when the plug-in has no settings icon or has more than one.
        Return Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is Plugin).Page
    End Function

    Private Function ComboOf(ByVal page As Control) As ComboBox
        ' The recursive Find reaches the combo box however deeply the page nests it.
        Return CType(page.Controls.Find("searchCountComboBox", True)(0), ComboBox)
    End Function

    <Fact>
    Public Sub SendsItsReadyMessageAndHasItsIcon()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Media Search is ready")
        Dim icon = Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is Plugin)
        Assert.Equal("Media Search", icon.Title)
        Assert.Equal(48, icon.DisplayImage.Width)
    End Sub

    <Fact>
    Public Sub SearchImagesShowsUpToTheLimitOfNumberedThumbnails()
        ' The limit is written into the loaded settings before searching, because the number of
        ' results depends on it.
        Plugin.SettingsFile.GetElementsByTagName("limit").Item(0).InnerText = "5"
        Assert.Equal({"Searching images of cats"}, Type("search images of cats"))
        Dim viewer As Object = Viewers(Viewers.Count - 1)
        Try
            Assert.True(viewer.Visible)
            ' With the limit at five, the list holds exactly five items and the viewer's flow
            ' panel shows one control for each.
            Assert.Equal(5, viewer.ImageExplorerItemList.Count)
            Assert.StartsWith("http://images.example.com/", CStr(viewer.ImageExplorerItemList(0).ImageUrl))
            Assert.Equal(5, viewer.Controls.Find("FlowLayoutPanel1", True)(0).Controls.Count)
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SearchVideosPagesToTheLastResult()
        ' The index holds 9 cat videos: more than one page, fewer than the limit.
        Plugin.SettingsFile.GetElementsByTagName("limit").Item(0).InnerText = "25"
        ' "find" leads to the same search as "search", as the reply shows.
        Assert.Equal({"Searching videos of cats"}, Type("find videos of cats"))
        Dim viewer As Object = Viewers(Viewers.Count - 1)
        Try
            ' Nine items with a limit of 25 show that the search keeps paging until the results
            ' run out, instead of stopping after the first page or waiting to fill the limit.
            Assert.Equal(9, viewer.ImageExplorerItemList.Count)
            Dim item = viewer.ImageExplorerItemList(0)
            Assert.Equal("Video", item.UrlType.ToString())
            Assert.StartsWith("http://videos.example.com/watch?v=", CStr(item.ImageUrl))
            Assert.NotNull(item.ThumbnailImage)
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsPageSavesTheLimitAndANewPageShowsIt()
        Dim combo As ComboBox = ComboOf(SettingsPage())
        ' Choosing an entry saves at once, and the file is then read from disk to prove it.
        combo.SelectedIndex = combo.Items.IndexOf("15")
        Dim saved As New Xml.XmlDocument
        saved.Load(Plugin.SettingsFilePath)
        Assert.Equal("15", saved.GetElementsByTagName("limit").Item(0).InnerText)
        ' A second page, built with the plug-in as its constructor argument, shows the saved 15,
        ' so the value outlives the first page.
        Dim another As Control = Activator.CreateInstance(SettingsPage().GetType(), Plugin)
        Assert.Equal("15", ComboOf(another).Text)
    End Sub

    <Fact>
    Public Sub SettingsPageGivesHoverHelp()
        Dim page As UserControl = SettingsPage()
        ' The page and its combo box each set their own help text on hover, and each is checked
        ' straight after its own OnMouseEnter.
        page.GetType().GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page, {EventArgs.Empty})
        Assert.Equal("Media Search finds images and videos on the web and shows them numbered in a viewer.", Engine.SettingsPanel.Information)
        Dim combo As ComboBox = ComboOf(page)
        combo.GetType().GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(combo, {EventArgs.Empty})
        Assert.Equal("How many results a search shows, from 5 to 25.", Engine.SettingsPanel.Information)
    End Sub

    <Fact>
    Public Sub SearchWithoutALimitOpensNoViewer()
        Dim limit = Plugin.SettingsFile.GetElementsByTagName("limit").Item(0)
        Dim parent = limit.ParentNode
        ' Removing the element leaves the settings without a limit; Finally appends the same node
        ' back so later tests find it.
        parent.RemoveChild(limit)
        Try
            Dim before As Integer = Viewers.Count
            Assert.Equal({"Searching images of dogs"}, Type("search images of dogs"))
            ' The reply still arrives, but no viewer is added when there is no limit.
            Assert.Equal(before, Viewers.Count)
        Finally
            parent.AppendChild(limit)
        End Try
    End Sub

End Class
