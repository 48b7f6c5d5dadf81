Imports Syn.Engine
Imports Syn.Utility
Imports GMap.NET.MapProviders
Imports System.Windows.Forms

''' <summary>
''' Form that shows a searched place on a map. Each instance joins Map.MapPanelList when built and
''' leaves it when closing, so the list holds only open maps, oldest first.
''' </summary>
Public Class MapPanel

    Private myMap As Map

    Public Sub New(searchStr As String, currentMap As Map, caller As SynCaller)
        Try
            InitializeComponent()
            myMap = currentMap
            ' Must be paired with the removal in MapPanel_FormClosing. IsTopMostWindow treats the
            ' last entry as the newest map.
            Map.MapPanelList.Add(Me)

            Me.Text = searchStr
            ' The provider's name and the zoom are the texts the settings page stores, such as
            ' "OpenStreetMap" and "12".
            gMapControl.MapProvider = GMapProviders.TryGetProvider(Setting("provider"))
            gMapControl.Zoom = CInt(Setting("defaultzoom"))
            gMapControl.SetPositionByKeywords(searchStr)
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    Private Function Setting(name As String) As String
        Return myMap.SettingsFile.GetElementsByTagName(name).Item(0).InnerText
    End Function

    ''' <summary>
    ''' Zooms in by the zoom step of the settings, read at each call; the map keeps the zoom within
    ''' its bounds.
    ''' </summary>
    Public Sub ZoomIn()
        If Me.InvokeRequired = True Then
            Me.Invoke(New Action(AddressOf ZoomIn))
        Else
            Try
                gMapControl.Zoom = gMapControl.Zoom + CInt(Setting("zoomlevel"))
            Catch ex As Exception
                SynLogger.Log(Me, "ZoomIn", ex)
            End Try
        End If
    End Sub

    Public Sub ZoomOut()
        If Me.InvokeRequired = True Then
            Me.Invoke(New Action(AddressOf ZoomOut))
        Else
            Try
                gMapControl.Zoom = gMapControl.Zoom - CInt(Setting("zoomlevel"))
            Catch ex As Exception
                SynLogger.Log(Me, "ZoomOut", ex)
            End Try
        End If
    End Sub

    Public Function IsTopMostWindow() As Boolean
        If Me.InvokeRequired = True Then
            Return CType(Me.Invoke(New Func(Of Boolean)(Function() IsTopMostWindow())), Boolean)
        Else
            Try
                ' The newest map counts as top-most even when it is not focused.
                Return SynWin32Utility.WindowIsFocused(Me.Handle) _
                    Or Map.MapPanelList.Item(Map.MapPanelList.Count - 1).Handle = Me.Handle
            Catch ex As Exception
                SynLogger.Log(Me, "IsTopMostWindow", ex)
            End Try
        End If

        Return False
    End Function

    Private Sub MapPanel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Map.MapPanelList.Remove(Me)
        Catch ex As Exception
            SynLogger.Log(Me, "MapPanel_FormClosing", ex)
        End Try
    End Sub

End Class
