' Shows a window of numbered thumbnails for a list of items and lets voice commands act on it. On
' load the form adds itself to the shared ImageExplorerControl.ImageExplorerList, and on closing
' it removes itself, so the list holds the open windows in load order. IsTopMostWindow uses that
' order to pick which window a command targets. OpenImage saves a downloaded image to a temp JPEG
' and records its path in the shared tempFile, which SetImageWallpaper reads, so a wallpaper can
' only be set after some image has been opened.
Imports Syn

Public Class ImageExplorer

    Private animation As Syn.Utility.Animation.FormAnimation
    ''' <summary>
    ''' Shared by every window: it holds the last image saved by any window's OpenImage. While it is
    ''' still empty, SetImageWallpaper does nothing.
    ''' </summary>
    Public Shared tempFile As String = ""

    ''' <summary>
    ''' Fill this before the form loads, because the Load handler builds the thumbnails from it only
    ''' once.
    ''' </summary>
    Public Property ImageExplorerItemList As List(Of ImageExplorerItem)

    Public Sub New()
        Try
            Me.InitializeComponent()
            Me.ImageExplorerItemList = New List(Of ImageExplorerItem)
            Me.animation = New Syn.Utility.Animation.FormAnimation(Me)
        Catch ex As Exception
            Engine.SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    Private Sub ImageExplorer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Registering at load puts the newest window at the end of the shared list, which
            ' IsTopMostWindow treats as the current one.
            ImageExplorerControl.ImageExplorerList.Add(Me)

            Dim indexCount As Integer = 0
            For Each item As ImageExplorerItem In Me.ImageExplorerItemList
                ' The count starts at 1, matching the 1-based index that OpenImage takes.
                indexCount = indexCount + 1
                Dim picBox As New PictureBox
                picBox.Image = item.ThumbnailImage()
                picBox.Size = picBox.Image.Size
                picBox.BorderStyle = BorderStyle.FixedSingle

                Using g As Graphics = Graphics.FromImage(picBox.Image), numberFont As New Font("Tahoma", 20)
                    ' The number is drawn 40 pixels in from the bottom-right corner. For example,
                    ' a 200x150 thumbnail gets its label at (160, 110).
                    g.DrawString(indexCount.ToString, numberFont, System.Drawing.Brushes.Red, picBox.Image.Width - 40, picBox.Image.Height - 40)
                End Using

                Me.FlowLayoutPanel1.Controls.Add(picBox)
            Next
        Catch ex As Exception
            Engine.SynLogger.Log(Me, "ImageExplorer_Load", ex)
        End Try
    End Sub
   
    Public Sub CloseWindow()
        Try
            If Me.InvokeRequired Then
                ' When called from a thread other than the form's, this runs itself again on the
                ' form's thread, which then takes the Close branch.
                Me.Invoke(New Action(AddressOf Me.CloseWindow))
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Engine.SynLogger.Log(Me, "CloseWindow", ex)
        End Try
    End Sub

    Public Sub OpenImage(index As Integer)
        Try
            ' Converts the 1-based number shown on the thumbnail to a list position, so item 1 is
            ' entry 0. An index that is out of range throws, and the exception is logged.
            Dim item As ImageExplorerItem = Me.ImageExplorerItemList(index - 1)
            If item.UrlType = ImageExplorerItem.Type.Image Then
                Dim tempPath As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.ChangeExtension(IO.Path.GetRandomFileName(), ".jpg"))
                ' Copying into a new Bitmap lets the file be saved as JPEG whatever the source
                ' format was.
                Using downloaded As Image = Syn.Utility.SynFunctionUtility.GetImageFromURL(item.ImageUrl), bmp As New Bitmap(downloaded)
                    bmp.Save(tempPath, Imaging.ImageFormat.Jpeg)
                End Using
                ImageExplorer.tempFile = tempPath
                Process.Start(tempPath)
            ElseIf item.UrlType = ImageExplorerItem.Type.Video Then
                Dim videoUri As Uri = Nothing
                ' Only absolute http or https URLs are launched, and other schemes are ignored.
                ' Items of type Web match neither branch.
                If Uri.TryCreate(item.ImageUrl, UriKind.Absolute, videoUri) _
                    AndAlso (videoUri.Scheme = Uri.UriSchemeHttp OrElse videoUri.Scheme = Uri.UriSchemeHttps) Then
                    Process.Start(videoUri.AbsoluteUri)
                End If
            End If
        Catch ex As Exception
            Engine.SynLogger.Log(Me, "OpenImage", ex)
        End Try
    End Sub

    Public Function IsTopMostWindow() As Boolean
        Try
            ' The Or evaluates both sides. If the list is empty, the Count - 1 lookup throws, and
            ' the catch makes the method return False.
            Return Syn.Utility.SynWin32Utility.WindowIsFocused(Me.Handle) _
            Or ImageExplorerControl.ImageExplorerList.Item(ImageExplorerControl.ImageExplorerList.Count - 1).Handle = Me.Handle


        Catch ex As Exception
            Engine.SynLogger.Log(Me, "IsTopMostWindow", ex)
        End Try

        Return False
    End Function

    Public Sub SetImageWallpaper()
        Try

            If ImageExplorer.tempFile <> "" Then
                Syn.Utility.SynWin32Utility.SetWallpaper(ImageExplorer.tempFile)
            End If

        Catch ex As Exception
            Engine.SynLogger.Log(Me, "SetImageWallpaper", ex)
        End Try
    End Sub

    Private Sub ImageExplorer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

                ImageExplorerControl.ImageExplorerList.Remove(Me)

        Catch ex As Exception
            Engine.SynLogger.Log(Me, "ImageExplorer_FormClosing", ex)
        End Try
    End Sub

End Class
