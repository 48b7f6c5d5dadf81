' Adds voice-driven image and video search to the Syn engine. Initialize registers the two term
' types as auto-parsers, along with a MediaSearchGear whose SearchImage and SearchVideo methods
' take those term types as arguments. Each search method takes the query from the caller's message
' and speaks an acknowledgment. It then runs a Google search capped by the limit setting and fills
' an ImageExplorer window with one item per result. The limit value is shared with
' MediaSearchPage, which edits and saves it.
Imports Syn.Engine
Imports Syn.Utility
Imports Google.API
Imports Google.API.Search
Imports ImageExplorerControl

Public Class MediaSearch
    Inherits SynPlugin

#Region "Sub Classes"

    ''' <summary>
    ''' Both term classes load their patterns from the plugin registered under the name
    ''' "MediaSearch", so that plugin must be registered by the time they are constructed.
    ''' </summary>
    Public Class ImageSearchTerm
        Inherits SynData
        Sub New()
            Me.Data.LoadPatterns(SynPlugin.GetPlugin("MediaSearch"))
        End Sub
    End Class

    Public Class VideoSearchTerm
        Inherits SynData
        Sub New()
            Me.Data.LoadPatterns(SynPlugin.GetPlugin("MediaSearch"))
        End Sub
    End Class

    Public NotInheritable Class MediaSearchGear
        Inherits SynGear

        Public Sub SearchImage(ByVal cmd As ImageSearchTerm)
            Try
                ' The query is the part of the message after the matched pattern text, and it is
                ' also inserted into the spoken reply.
                Dim parameter As String = Syn.Engine.SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value)
                ' The acknowledgment is sent before the search starts, so it is heard even if the
                ' search or a thumbnail download throws afterwards.
                Dim reply As New SynResponse
                reply.Message = SynText.Generate(SynPlugin.GetPlugin("MediaSearch"), "SearchImage", parameter)
                reply.Speak = True
                reply.Priority = SynResponse.ResponsePriority.CommandResponse
                cmd.Data.Caller.Respond(reply)
                Dim simpleSearch As New GimageSearchClient("")
                ' The result count is the text of the first limit element in the plugin's settings
                ' file, the same value MediaSearchPage edits and saves.
                Dim imageResult As IList(Of IImageResult) = simpleSearch.Search(parameter, SynPlugin.GetPlugin("MediaSearch").SettingsFile.GetElementsByTagName("limit").Item(0).InnerText)
                Dim ImageExplorer As New ImageExplorer
                ' Thumbnails are downloaded one at a time inside the loop, so the window opens
                ' only after every download finishes. A failure on any result skips Show and is
                ' only logged.
                For Each result As IImageResult In imageResult
                    Dim item As New ImageExplorerItem
                    item.ThumbnailImage = SynFunctionUtility.GetImageFromURL(result.TbImage.Url)
                    item.ImageUrl = result.Url
                    item.ThumbnailImageUrl = result.TbImage.Url
                    ImageExplorer.ImageExplorerItemList.Add(item)

                Next
                ImageExplorer.Show()
            Catch ex As Exception
                SynLogger.Log(Me, "SearchImage", ex)
            End Try
        End Sub
        Public Sub SearchVideo(ByVal cmd As VideoSearchTerm)
            Try
                Dim parameter As String = Syn.Engine.SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value)
                Dim simpleSearch As New GvideoSearchClient("")
                Dim reply As New SynResponse
                reply.Message = SynText.Generate(SynPlugin.GetPlugin("MediaSearch"), "SearchVideo", parameter)
                reply.Speak = True
                reply.Priority = SynResponse.ResponsePriority.CommandResponse
                cmd.Data.Caller.Respond(reply)

                Dim videoResult As IList(Of IVideoResult) = simpleSearch.Search(parameter, SynPlugin.GetPlugin("MediaSearch").SettingsFile.GetElementsByTagName("limit").Item(0).InnerText)

                Dim ImageExplorer As New ImageExplorer
                For Each result As IVideoResult In videoResult
                    Dim item As New ImageExplorerItem
                    item.ThumbnailImage = SynFunctionUtility.GetImageFromURL(result.TbImage.Url)
                    item.ImageUrl = result.Url
                    item.ThumbnailImageUrl = result.TbImage.Url
                    ' Video items are marked with the Video type, while image items keep the
                    ' default type.
                    item.UrlType = ImageExplorerItem.Type.Video
                    ImageExplorer.ImageExplorerItemList.Add(item)
                Next
                ImageExplorer.Show()
            Catch ex As Exception
                SynLogger.Log(Me, "SearchVideo", ex)
            End Try
        End Sub
    End Class

#End Region

    Public Overrides Sub Initialize()
        Try

            ' Setup runs in this order. An exception at any step skips all the remaining steps,
            ' including the ready message, and is only logged.
            Me.Engine.SpeechRecognizer.LoadChoices(Me.ChoiceList)
            Me.Engine.AddAutoParser(New ImageSearchTerm())
            Me.Engine.AddAutoParser(New VideoSearchTerm())
            Me.Engine.AddGear(New MediaSearchGear())

            Dim Icon As New SynIcon
            Icon.Plugin = Me
            ' The page receives this plugin so it can read and save the limit setting.
            Icon.Page = New MediaSearchPage(Me)
            Icon.Title = SynText.Generate(Me, "icon:title")
            Icon.Description = SynText.Generate(Me, "icon:description")
            Icon.DisplayImage = My.Resources.MediaSearchImage
            Me.Engine.SettingsPanel.AddIcon(Icon)

            Dim ready As New SynResponse
            ready.Message = SynText.Generate(Me, "icon:ready")
            ' The ready message is sent as text only, without speech.
            ready.Speak = False
            ready.Priority = SynResponse.ResponsePriority.CommandResponse
            Me.Engine.ServiceCaller.Respond(ready)

        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub


End Class
