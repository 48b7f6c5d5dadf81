''' <summary>
''' Describes one result: its thumbnail, target URL and title. UrlType defaults to Image and decides
''' how OpenImage handles the item.
''' </summary>
Public Class ImageExplorerItem

    Public Enum Type
        Image
        Video
        Web
    End Enum

    Public Property ThumbnailImageUrl As String
    Public Property ThumbnailImage As Drawing.Image
    Public Property ImageUrl As String
    Public Property Title As String
    Public Property UrlType As Type = Type.Image


    Public Sub New()

    End Sub

End Class
