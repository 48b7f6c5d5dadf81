Imports Syn.Engine

''' <summary>
''' The player window: the media player control fills it. Media keeps one for the whole session
''' and only its Closure closes it (when the engine stops), so a user's close hides it.
''' </summary>
Public Class MediaPlayerForm
    Private myOwner As Media
    Private engineStopping As Boolean = False

    Public Sub New(ByVal theOwner As Media)
        InitializeComponent()
        Try
            myOwner = theOwner
            ' Added before Media adds its Closure handler, so this runs first when the engine stops.
            AddHandler myOwner.Engine.Stopping, AddressOf Engine_Stopping
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    ''' <summary>
    ''' While the display setting is False the window stays hidden; the player in it still plays.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        Try
            If value AndAlso Not CBool(myOwner.SettingsFile.GetElementsByTagName("display").Item(0).InnerText) Then value = False
        Catch ex As Exception
            SynLogger.Log(Me, "SetVisibleCore", ex)
        End Try
        MyBase.SetVisibleCore(value)
    End Sub

    Private Sub Engine_Stopping(sender As Object, e As EventArgs)
        engineStopping = True
    End Sub

    Private Sub MediaPlayerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not engineStopping Then
                e.Cancel = True
                Hide()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "MediaPlayerForm_FormClosing", ex)
        End Try
    End Sub
End Class
