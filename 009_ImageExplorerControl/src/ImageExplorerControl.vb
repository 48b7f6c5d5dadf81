' Adds the image explorer to the engine as a plugin: it loads its speech choices, registers three
' parsers and one gear, then sends a silent low-priority response. The shared window list is
' filled by the ImageExplorer forms themselves. Each gear method is called with a parsed term. It
' acts on the first window in the list that reports itself as topmost, replies to the caller, and
' stops. If no window qualifies, nothing happens and no reply is sent.
Imports Syn.Engine

Public Class ImageExplorerControl
    Inherits SynPlugin

    ''' <summary>
    ''' Holds windows in the order they loaded, with entries removed as each window closes.
    ''' </summary>
    Public Shared Property ImageExplorerList As New List(Of ImageExplorer)

    Public Sub New()
    End Sub

    Public Overrides Sub Initialize()
        Try

            Engine.SpeechRecognizer.LoadChoices(MyBase.ChoiceList)

            Engine.AddAutoParser(New OpenItemTerm)
            Engine.AddAutoParser(New SetWallpaperTerm)
            Engine.AddAutoParser(New CloseSearchTerm)
            Engine.AddGear(New ImageExplorerGear)

            Dim response As New SynResponse
            response.Message = "Image Explorer plugin has been initialized"
            response.Speak = False
            response.Priority = SynResponse.ResponsePriority.LOW
            Engine.ServiceCaller.Respond(response)
        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

    Public NotInheritable Class OpenItemTerm
        Inherits SynData

        Public Sub New()
            ' Patterns are looked up by the plugin name "ImageExplorerControl", so this string has
            ' to match the name this plugin is registered under.
            Data.LoadPatterns(SynPlugin.GetPlugin("ImageExplorerControl"))
        End Sub

    End Class

    Public Class CloseSearchTerm
        Inherits SynData

        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("ImageExplorerControl"))
        End Sub

    End Class

    Public NotInheritable Class SetWallpaperTerm
        Inherits SynData

        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("ImageExplorerControl"))
        End Sub

    End Class

    Public NotInheritable Class ImageExplorerGear
        Inherits SynGear


        Public Sub CloseSearch(ByVal cmd As CloseSearchTerm)
            Try
                For Each expWin As ImageExplorer In ImageExplorerControl.ImageExplorerList
                    If expWin.IsTopMostWindow Then
                        ' Closing raises FormClosing, which removes this window from the list
                        ' being enumerated. Exit For stops the loop before it would advance over
                        ' the changed list.
                        expWin.CloseWindow()
                        cmd.Data.Caller.Respond("Search Window closed")
                        Exit For
                    End If
                Next
            Catch ex As Exception
                SynLogger.Log(Me, "CloseSearch", ex)
            End Try
        End Sub

        Public Sub OpenItem(ByVal cmd As OpenItemTerm, ByVal index As Syn.Engine.Data.IntegerData)
            Try
                For Each expWin As ImageExplorer In ImageExplorerControl.ImageExplorerList
                    If expWin.IsTopMostWindow Then
                        ' The reply comes before the open, and the index is passed on still
                        ' 1-based.
                        cmd.Data.Caller.Respond("Opening item " & index.Value.ToString)
                        expWin.OpenImage(index.Value)
                        Exit For
                    End If
                Next
            Catch ex As Exception
                SynLogger.Log(Me, "OpenItem", ex)
            End Try
        End Sub

        Public Sub SetAsWallpaper(ByVal cmd As SetWallpaperTerm)
            Try
                For Each expWin As ImageExplorer In ImageExplorerControl.ImageExplorerList
                    If expWin.IsTopMostWindow Then
                        ' Uses the shared tempFile, which is the image most recently opened by any
                        ' window, not necessarily by this one.
                        expWin.SetImageWallpaper()
                        cmd.Data.Caller.Respond("Image set as wallpaper")
                        Exit For
                    End If
                Next
            Catch ex As Exception
                SynLogger.Log(Me, "SetAsWallpaper", ex)
            End Try
        End Sub

    End Class

End Class
