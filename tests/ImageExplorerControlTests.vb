Imports System.IO

Public Class ImageExplorerControlTests

    ''' <summary>The image viewers open now, oldest first.</summary>
    Private ReadOnly Property Viewers As Object
        Get
            Dim control As Object = Engine.Plugins("ImageExplorerControl")
            Return control.ImageExplorerList
        End Get
    End Property

    ''' <summary>The image opened last (ImageExplorer.tempFile).</summary>
    Private ReadOnly Property OpenedImage As String
        Get
            Return Viewers.GetType().GetGenericArguments()(0).GetField("tempFile").GetValue(Nothing)
        End Get
    End Property

    ''' <summary>What the desktop's opener was asked to open.</summary>
    Private Function Opened() As String
        Dim log As String = Path.Combine(Engine.SettingsDirectory, "opened.log")
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

    ''' <summary>Opens a viewer with the search's results through the media search.</summary>
    Private Function Search(ByVal line As String) As Object
        ' Each search first sets the limit in the plug-in's loaded settings to 5, so every viewer
        ' here holds five items: "open item 1" to "open item 5" are in range and "open item 40" is
        ' not.
        Engine.Plugins("MediaSearch").SettingsFile.GetElementsByTagName("limit").Item(0).InnerText = "5"
        Type(line)
        ' The viewer just opened is taken to be the newest, the last element of the list.
        Return Viewers(Viewers.Count - 1)
    End Function

    <Fact>
    Public Sub SendsItsReadyMessage()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Image Explorer plugin has been initialized")
    End Sub

    <Fact>
    Public Sub OpenItemSavesTheImageAsAJpegAndOpensIt()
        Dim viewer As Object = Search("search images of mountains")
        Try
            ' The reply only echoes the item number, so what was actually opened is checked
            ' separately through OpenedImage and the opener log.
            Assert.Equal({"Opening item 2"}, Type("open item 2"))
            Dim file As String = OpenedImage
            Assert.EndsWith(".jpg", file)
            Using image As Drawing.Image = Drawing.Image.FromFile(file)
                ' The decoded format's GUID is compared, not just the extension, so a file in
                ' another format that only carries a .jpg name fails here.
                Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg.Guid, image.RawFormat.Guid)
                Assert.True(image.Width > 200)
            End Using
            Assert.Contains("(opens) " & file, Opened())
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OpenItemOpensAVideoItemsAddress()
        Dim viewer As Object = Search("search videos of cats")
        Try
            ' The list is zero-based, so index 2 is the item that "open item 3" refers to; for a
            ' video item, ImageUrl holds the web address that gets opened.
            Dim address As String = viewer.ImageExplorerItemList(2).ImageUrl
            Assert.Equal({"Opening item 3"}, Type("open item 3"))
            Assert.Contains("(opens) " & address, Opened())
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OpenItemOutOfRangeOpensNothing()
        Dim viewer As Object = Search("search images of cats")
        Try
            ' The last-opened image and the log are taken before the command, because an
            ' out-of-range number must still get its echo reply but change neither.
            Dim before As String = OpenedImage
            Dim log As String = Opened()
            Assert.Equal({"Opening item 40"}, Type("open item 40"))
            Assert.Equal(before, OpenedImage)
            Assert.Equal(log, Opened())
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SetAsWallpaperUsesTheLastOpenedImage()
        Dim viewer As Object = Search("search images of beach")
        Try
            Type("open item 1")
            ' The wallpaper comes from the image the previous "open item 1" stored, so these two
            ' lines must run in this order.
            Assert.Equal({"Image set as wallpaper"}, Type("set as wallpaper"))
            Dim log As String = File.ReadAllText(Path.Combine(Engine.SettingsDirectory, "desktop.log"))
            ' EndsWith includes the trailing newline, so the wallpaper line has to be the log's
            ' latest entry, not just any earlier one.
            Assert.EndsWith("set the wallpaper to " & OpenedImage & Environment.NewLine, log)
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CloseSearchClosesTheNewestViewer()
        Dim older As Object = Search("search images of cats")
        Dim newer As Object = Search("search videos of cats")
        Try
            Assert.Equal({"Search Window closed"}, Type("close search"))
            ' "close search" disposes only the newest viewer, and the older one becomes the last
            ' element again.
            Assert.True(newer.IsDisposed)
            Assert.False(older.IsDisposed)
            Assert.Same(older, Viewers(Viewers.Count - 1))
        Finally
            ' Only the older viewer is closed here, because the command has already closed the
            ' newer one.
            older.Close()
        End Try
    End Sub

End Class
