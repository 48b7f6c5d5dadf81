' Registers the Map plugin with the engine and handles its voice commands. Initialize loads speech
' choices and adds three term parsers and a gear, then adds a settings icon whose page is a
' GmapPluginPage and posts a silent, low-priority ready message. Each term class loads its
' patterns from the plugin registered as "Map", and the zoom terms are declared children of the
' search term. GmapGear receives those terms. SearchMap opens a MapPanel, while ZoomInMap and
' ZoomOutMap act on the first topmost panel found in the shared MapPanelList.
Imports Syn.Engine
Imports GMap.NET.MapProviders

Public Class Map : Inherits SynPlugin

    ''' <summary>
    ''' Shared by all instances, so the zoom handlers see every panel in this list; nothing in this
    ''' file adds entries to it.
    ''' </summary>
    Public Shared Property MapPanelList As New List(Of MapPanel)

    Public Overrides Sub Initialize()

        Try

            Me.Engine.SpeechRecognizer.LoadChoices(ChoiceList)
            Me.Engine.AddAutoParser(New GmapSearchTerm)
            Me.Engine.AddAutoParser(New GmapZoomInTerm)
            Me.Engine.AddAutoParser(New GmapZoomOutTerm)
            Me.Engine.AddGear(New GmapGear)

            Dim SynIcon As New SynIcon
            SynIcon.Plugin = Me
            ' The page gets this plugin so that it can read and save this plugin's settings file.
            SynIcon.Page = New GmapPluginPage(Me)
            SynIcon.Title = SynText.Generate(Me, "icon:title")
            SynIcon.Description = SynText.Generate(Me, "icon:description")
            SynIcon.DisplayImage = My.Resources.GmapImage
            Me.Engine.SettingsPanel.AddIcon(SynIcon)

            Dim SynResponse As New SynResponse
            SynResponse.Message = SynText.Generate(Me, "icon:ready")
            SynResponse.Speak = False
            SynResponse.Priority = SynResponse.ResponsePriority.Low
            Engine.ServiceCaller.Respond(SynResponse)


        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

    Public NotInheritable Class GmapSearchTerm : Inherits SynData

        Public Sub New()

            ' Looks up the plugin by the literal name "Map", so patterns load only if the plugin
            ' is registered under that name.
            Data.LoadPatterns(SynPlugin.GetPlugin("Map"))

        End Sub

    End Class

    Public NotInheritable Class GmapZoomInTerm : Inherits SynData

        Public Sub New()

            Data.LoadPatterns(SynPlugin.GetPlugin("Map"))
            ' Registers this term as a child of GmapSearchTerm rather than as a standalone term.
            Data.ChildOf(Of GmapSearchTerm)()

        End Sub

    End Class

    Public NotInheritable Class GmapZoomOutTerm : Inherits SynData

        Public Sub New()

            Data.LoadPatterns(SynPlugin.GetPlugin("Map"))
            Data.ChildOf(Of GmapSearchTerm)()

        End Sub

    End Class

    Public NotInheritable Class GmapGear : Inherits SynGear

        Public Sub SearchMap(cmd As GmapSearchTerm)


            Try
                ' The search text is whatever follows the matched pattern in the caller's message.
                Dim searchStr As String = SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value)
                Dim response As New SynResponse()
                response.Priority = SynResponse.ResponsePriority.Low
                response.Message = SynText.Generate("Map", "searchMap", searchStr)
                cmd.Data.Caller.Respond(response)


                Dim mp As New MapPanel(searchStr, SynPlugin.GetPlugin("Map"), cmd.Data.Caller)
                ' Keeps the search command in the caller's context memory after the panel is
                ' built.
                cmd.Data.Caller.Context.Memory.AddData(cmd)
                mp.Show()
            Catch ex As Exception

                ' Runs even after the acknowledgment above was sent, so a failed panel produces
                ' both messages.
                cmd.Data.Caller.Respond(SynText.Generate("Map", "searchMap:error"))
                SynLogger.Log(Me, "SearchMap", ex)
            Finally

            End Try
        End Sub

        Public Sub ZoomInMap(cmd As GmapZoomInTerm)
            Try
                cmd.Data.Caller.Respond("Zooming In")


                ' Only the first topmost panel is zoomed. If none exists, nothing changes,
                ' although "Zooming In" was already sent.
                For Each maps As MapPanel In Map.MapPanelList
                    If maps.IsTopMostWindow = True Then
                        maps.ZoomIn()
                        Exit For
                    End If

                Next

            Catch ex As Exception
                SynLogger.Log(Me, "ZoomInMap", ex)
            End Try
        End Sub

        Public Sub ZoomOutMap(cmd As GmapZoomOutTerm)
            Try

                For Each maps As MapPanel In Map.MapPanelList
                    If maps.IsTopMostWindow = True Then
                        maps.ZoomOut()
                        ' The reply is sent only when a topmost panel was found and zoomed.
                        cmd.Data.Caller.Respond("Map", "zoomOutMap")
                        Exit For
                    End If
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "ZoomOutMap", ex)
            End Try
        End Sub

    End Class

End Class
