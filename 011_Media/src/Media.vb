' Turns spoken or typed commands into media actions. It covers songs, videos and internet radio,
' plus a simple alarm. Initialize builds the player form, registers the term types, the two
' file-name parsers, the MediaGear handlers and the alarm service. It then loads the song and
' video folders into shared caches. SongParser and VideoParser read those caches to tag "play
' <name>" phrases, and the gear's handlers act on the tagged terms. Each handler first tries a
' running external player through shortcut keys and falls back to the embedded control, keeping
' the shared PlayerMode and the gear's pause flag in step.
Imports Syn.Engine
Imports Syn.Utility
Imports Syn.Utility.SynFunctionUtility
Imports System.IO

Public Class Media
    Inherits SynPlugin

    ''' <summary>
    ''' Folder scanned by RefreshSongList; it is re-read from the "songpath" setting on every
    ''' refresh, so changing the setting and refreshing is enough to switch folders.
    ''' </summary>
    Dim songFolder As String
    Dim videoFolder As String
    ''' <summary>
    ''' Shared so the nested parser and gear classes can reach the form without holding a plugin
    ''' reference; it stays Nothing until Initialize runs, and the PlayerMode setter dereferences
    ''' it.
    ''' </summary>
    Public Shared Property MediaForm As MediaPlayerForm
    ''' <summary>
    ''' The embedded player control taken from the form; every fallback playback path, and newMedia
    ''' in the refresh methods, go through this one instance.
    ''' </summary>
    Public Shared Property MediaPlayer As AxWMPLib.AxWindowsMediaPlayer
    Dim myPage As MediaPage

    ''' <summary>
    ''' Media objects for every cached song, in folder order, appended wholesale to the playlist
    ''' built by PlayMusic; kept in step with SongList by RefreshSongList.
    ''' </summary>
    Shared allSongs As New List(Of WMPLib.IWMPMedia)
    ''' <summary>
    ''' Maps a song's full path (key) to its lower-cased file name without extension (value);
    ''' SongParser matches the value and hands the key to SongTerm.SongPath.
    ''' </summary>
    Shared SongList As New Dictionary(Of String, String)
    Shared allVideos As New List(Of WMPLib.IWMPMedia)
    Shared VideoList As New Dictionary(Of String, String)
#Region "Enumerations"
    ''' <summary>
    ''' Which kind of media the stop, pause, next, previous and info handlers treat as active; None
    ''' means none of them should act.
    ''' </summary>
    Public Enum MediaPlayerMode
        Song
        Video
        None
    End Enum
    Shared _mediaPlayerMode As MediaPlayerMode
    ''' <summary>
    ''' Setting Song or Video also resizes the form (700x400 or 800x600), so MediaForm must exist
    ''' before either value is assigned; None changes only the stored mode.
    ''' </summary>
    Public Shared Property PlayerMode() As MediaPlayerMode
        Get
            Return _mediaPlayerMode
        End Get
        Set(ByVal value As MediaPlayerMode)
            _mediaPlayerMode = value
            If value = MediaPlayerMode.Song Then
                MediaForm.Size = New Size(700, 400)
            ElseIf value = MediaPlayerMode.Video Then
                MediaForm.Size = New Size(800, 600)
            End If
        End Set
    End Property
#End Region
#Region "Parsers"
    ''' <summary>
    ''' Finds "play &lt;song name&gt;" phrases in the caller's message for each cached song and
    ''' records a SongTerm per match, which the gear's PlaySong consumes.
    ''' </summary>
    Public NotInheritable Class SongParser
        Inherits SynParser
        Public Sub New()

        End Sub
        Public Overrides Sub Parse(caller As SynCaller)
            Try
                ' Iterates over a copy of the keys, so a RefreshSongList that clears the
                ' dictionary mid-loop cannot invalidate this enumeration; a key removed meanwhile
                ' makes Item throw, which the Catch logs.
                For Each key In SongList.Keys.ToList
                    ' The lower-case file name, taken literally, becomes part of the regular
                    ' expression after "play ". Each match adds one SongTerm carrying the full path.
                    Dim matches As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, "\b(play " + Regex.Escape(SongList.Item(key)) + ")(?!\w)")
                    ' For a file "D:\Songs\My Tune.mp3" the cached value is "my tune", so "play my
                    ' tune now" gives one match while "play my tunes" gives none because of the
                    ' (?!\w) check.
                    Dim i As Integer = 0
                    For i = 0 To matches.Count - 1
                        Dim term As SongTerm = New SongTerm()
                        term.SongPath = key
                        caller.Context.AddData(term, matches.Item(i))
                    Next
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Same scheme as SongParser but over VideoList, producing VideoTerm entries that carry the
    ''' full video path for PlayMovie.
    ''' </summary>
    Public NotInheritable Class VideoParser
        Inherits SynParser
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Every cached video whose name appears after "play " adds its own term, so one message
        ''' can yield several VideoTerms if names overlap.
        ''' </summary>
        Public Overrides Sub Parse(caller As SynCaller)
            Try
                For Each key In VideoList.Keys.ToList
                    Dim matches As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, "\b(play " + Regex.Escape(VideoList.Item(key)) + ")(?!\w)")
                    Dim i As Integer = 0
                    For i = 0 To matches.Count - 1
                        Dim term As VideoTerm = New VideoTerm()
                        term.VideoPath = key
                        caller.Context.AddData(term, matches.Item(i))
                    Next
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Setup order matters: the form and control come first, then terms, parsers, the gear and
    ''' settings, and only then the settings page and media lists. The lists write into that page's
    ''' labels and build media through the control, so they must come last.
    ''' </summary>
    Public Overrides Sub Initialize()
        Try
            ' Creates the shared form before anything touches PlayerMode or MediaPlayer.
            MediaForm = New MediaPlayerForm(Me)
            MediaPlayer = MediaForm.AxWindowsMediaPlayer1

            ' Hands this plugin's choice list to the speech recognizer so spoken phrases can reach
            ' the pattern-based terms below.
            Engine.SpeechRecognizer.LoadChoices(Me.ChoiceList)

            ' Each of these term types loads its own patterns in its constructor; SongTerm and
            ' VideoTerm are not registered here because the two parsers create them.
            Engine.AddAutoParser(New PlayMusicTerm())
            Engine.AddAutoParser(New PlayVideoTerm())
            Engine.AddAutoParser(New StopMusicTerm())
            Engine.AddAutoParser(New StopVideoTerm())
            Engine.AddAutoParser(New IncreaseVolumeTerm())
            Engine.AddAutoParser(New DecreaseVolumeTerm())
            Engine.AddAutoParser(New NextSongTerm())
            Engine.AddAutoParser(New NextVideoTerm())
            Engine.AddAutoParser(New PreviousSongTerm())
            Engine.AddAutoParser(New PreviousVideoTerm())
            Engine.AddAutoParser(New PauseMusicTerm())
            Engine.AddAutoParser(New PauseVideoTerm())
            Engine.AddAutoParser(New SongNameTerm())
            Engine.AddAutoParser(New SingerNameTerm())
            Engine.AddAutoParser(New AlbumNameTerm())
            Engine.AddAutoParser(New RepeatModeTerm())
            Engine.AddAutoParser(New NormalModeTerm())
            Engine.AddAutoParser(New SetAlarmTerm())
            Engine.AddAutoParser(New StopAlarmTerm())
            Engine.AddAutoParser(New PlayRadioTerm())
            Engine.AddAutoParser(New ChangeRadioTerm())

            ' These parsers depend on SongList and VideoList, which stay empty until the refresh
            ' calls near the end of this method.
            Engine.AddParser(New SongParser())
            Engine.AddParser(New VideoParser())
            ' None leaves the form size untouched; the mode changes only when a play handler runs.
            PlayerMode = MediaPlayerMode.None

            ' The gear holds the command handlers and the alarm service registered further down.
            Dim gear As New MediaGear()
            Engine.AddGear(gear)
            ' Reads the first "songpath" and "videopath" elements; if either element is absent,
            ' Item(0) is Nothing, the InnerText access throws and the rest of Initialize is
            ' skipped by the Catch.
            songFolder = SettingsFile.GetElementsByTagName("songpath").Item(0).InnerText
            videoFolder = SettingsFile.GetElementsByTagName("videopath").Item(0).InnerText

            ' A missing or empty path falls back to the user's music folder, and the fallback is
            ' written back and saved so the next start reads a valid folder.
            If My.Computer.FileSystem.DirectoryExists(songFolder) = False Or String.IsNullOrEmpty(songFolder) Then
                songFolder = SpecialFolder(SpecialFolders.My_Music)

                ' Persists the fallback into the same element that RefreshSongList reads later,
                ' keeping the two in agreement.
                SettingsFile.GetElementsByTagName("songpath").Item(0).InnerText = songFolder
                SaveSettings()
            End If
            ' Same fallback for videos, using the user's videos folder.
            If My.Computer.FileSystem.DirectoryExists(videoFolder) = False Or String.IsNullOrEmpty(videoFolder) Then
                videoFolder = SpecialFolder(SpecialFolders.My_Videos)

                SettingsFile.GetElementsByTagName("videopath").Item(0).InnerText = videoFolder
                SaveSettings()
            End If

            ' The page must exist before RefreshSongList and RefreshVideoList, which write their
            ' counts into its labels.
            myPage = New MediaPage(Me)
            Dim settingsIcon As New SynIcon()
            settingsIcon.Plugin = Me
            settingsIcon.Page = myPage
            settingsIcon.Title = SynText.Generate(Me, "icon:title")
            settingsIcon.Description = SynText.Generate(Me, "icon:description")
            settingsIcon.DisplayImage = My.Resources.MediaImage
            Engine.SettingsPanel.AddIcon(settingsIcon)

            ' The service stays disabled until SetAlarm enables it, so the check in
            ' StartAlarmService does not act before an alarm time exists.
            gear.mainAlarmService.Description = "Alarm Service"
            gear.mainAlarmService.Enabled = False
            Engine.AddService(gear.mainAlarmService)

            ' Fills the caches that the parsers and PlayMusic/PlayVideo read; both need
            ' MediaPlayer and myPage set above.
            RefreshSongList()
            RefreshVideoList()
            ' Closes the form when the engine stops.
            AddHandler Engine.Stopping, AddressOf Closure

            ' A silent, high-priority readiness message sent through the service caller once setup
            ' has finished without an exception.
            Dim response As New SynResponse()
            response.Message = SynText.Generate(Me, "icon:ready")
            response.Speak = False
            response.Priority = SynResponse.ResponsePriority.High
            Engine.ServiceCaller.Respond(response)
        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Engine.Stopping handler; any failure while closing the form is ignored so shutdown is not
    ''' interrupted.
    ''' </summary>
    Private Sub Closure(sender As Object, e As EventArgs)
        Try
            If (MediaForm IsNot Nothing) Then
                MediaForm.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Music And Video Player"
    ''' <summary>
    ''' Rebuilds both song caches from scratch: clears them, then adds, for each top-level file that
    ''' passes the IsFile check, one media object and one path-to-name entry, and finally updates
    ''' the page's counter.
    ''' </summary>
    Public Sub RefreshSongList()
        Try
            ' Re-reads the setting rather than trusting the field, so a path changed elsewhere in
            ' the settings file is picked up here.
            songFolder = SettingsFile.GetElementsByTagName("songpath").Item(0).InnerText
            allSongs.Clear()
            SongList.Clear()

            ' The one-argument GetFiles lists only the folder itself, not its subfolders; a
            ' missing folder throws and is logged, leaving the caches empty.
            For Each fileName As String In My.Computer.FileSystem.GetFiles(songFolder)
                If IsFile(fileName) = 0 Then
                    allSongs.Add(MediaPlayer.newMedia(fileName))
                    ' File paths are unique within one folder, so Add cannot hit a duplicate key;
                    ' two files differing only in extension get the same value and both produce
                    ' matches in SongParser.
                    SongList.Add(fileName, IO.Path.GetFileNameWithoutExtension(fileName).ToLower)
                End If
            Next

            ' allSongs and SongList grow together, so either count gives the same total.
            myPage.totalSongsLabel.Text = "Total Songs Loaded : " + allSongs.Count.ToString()
        Catch ex As Exception
            SynLogger.Log(Me, "RefreshSongList", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Video counterpart of RefreshSongList, filtering with a different IsFile result and writing
    ''' to the video counter.
    ''' </summary>
    Public Sub RefreshVideoList()
        Try
            videoFolder = SettingsFile.GetElementsByTagName("videopath").Item(0).InnerText
            allVideos.Clear()
            VideoList.Clear()

            For Each fileName As String In My.Computer.FileSystem.GetFiles(videoFolder)
                ' Files are kept only when IsFile returns 6, the value tested here, rather than
                ' the 0 that RefreshSongList tests.
                If IsFile(fileName) = 6 Then
                    allVideos.Add(MediaPlayer.newMedia(fileName))
                    VideoList.Add(fileName, IO.Path.GetFileNameWithoutExtension(fileName).ToLower)
                End If
            Next

            ' Uses VideoList.Count, which equals allVideos.Count because both are filled in the
            ' same loop.
            myPage.totalVideosLabel.Text = "Total Videos Loaded : " + VideoList.Count.ToString()
        Catch ex As Exception
            SynLogger.Log(Me, "RefreshVideoList", ex)
        End Try
    End Sub

#End Region

#Region "Data Structures"
    ''' <summary>
    ''' The term classes below are the SynData types the engine matches. Most load their patterns in
    ''' the constructor, some by plugin object and some by the plugin name. Each public handler in
    ''' MediaGear takes one of them as its first parameter.
    ''' </summary>
    Public NotInheritable Class PlayRadioTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class PlayVideoTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns("Media")
        End Sub
    End Class
    ''' <summary>
    ''' Created by SongParser rather than by patterns; SongPath carries the full path of the matched
    ''' file, and it is empty until the parser sets it.
    ''' </summary>
    Public NotInheritable Class SongTerm
        Inherits SynData
        Public Property SongPath As String = ""
        Sub New()
            MyBase.New()
        End Sub
    End Class
    ''' <summary>
    ''' Created by VideoParser; VideoPath holds the full path that PlayMovie loads.
    ''' </summary>
    Public NotInheritable Class VideoTerm
        Inherits SynData
        Public Property VideoPath As String = ""
        Sub New()
            MyBase.New()
        End Sub
    End Class
    Public NotInheritable Class StopVideoTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns("Media")
        End Sub
    End Class
    Public NotInheritable Class SetAlarmTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class StopAlarmTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class PlayMusicTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class StopMusicTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class IncreaseVolumeTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class DecreaseVolumeTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class NextSongTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class NextVideoTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns("Media")
        End Sub
    End Class
    Public NotInheritable Class PreviousVideoTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns("Media")
        End Sub
    End Class
    Public NotInheritable Class PreviousSongTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class PauseMusicTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class PauseVideoTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns("Media")
        End Sub
    End Class
    Public NotInheritable Class SingerNameTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class SongNameTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class AlbumNameTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class RepeatModeTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class NormalModeTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
    Public NotInheritable Class ChangeRadioTerm
        Inherits SynData
        Sub New()
            MyBase.New()
            Data.LoadPatterns(SynPlugin.GetPlugin("Media"))
        End Sub
    End Class
#End Region


    ''' <summary>
    ''' Holds the command handlers and the alarm. Playback handlers first try to drive a running
    ''' external player through keyboard shortcuts, and use the embedded control only when that
    ''' returns False. The instance fields isPaused and theTime carry state between calls.
    ''' </summary>
    Public NotInheritable Class MediaGear
        Inherits SynGear

#Region "Properties"
        ''' <summary>
        ''' Result of GetCurrentPlayer; Others means no known external player window was found, and
        ''' every key-sending helper returns False for it.
        ''' </summary>
        Private Enum MediaPlayers
            Windows = 1
            VLC = 2
            iTunes = 3
            KMP = 4
            Others = 5
        End Enum
#End Region

#Region "Methods"
        ''' <summary>
        ''' Steps to the next station in the order the "radio" elements appear in settings, wrapping
        ''' to the first. When the pause flag is set it just resumes instead.
        ''' </summary>
        Public Sub ChangeRadio(cmd As ChangeRadioTerm)
            Try
                If Not isPaused Then
                    Dim radioList As New List(Of String)
                    ' Collects the "link" attribute of each radio element, so the list index is
                    ' the station's position in the settings file.
                    For Each radio As System.Xml.XmlElement In GetPlugin("Media").SettingsFile.GetElementsByTagName("radio")
                        radioList.Add(radio.GetAttribute("link"))
                    Next
                    If Media.MediaPlayer.URL <> "" Then
                        ' IndexOf returns -1 when the current URL is not a listed station, so
                        ' index + 1 is 0 and the first station plays; with three stations and the
                        ' current one at index 2, 3 is not below 3 and playback wraps to index 0.
                        Dim index As Integer = radioList.IndexOf(Media.MediaPlayer.URL)
                        If index + 1 < radioList.Count Then
                            Media.MediaPlayer.URL = radioList(index + 1)
                        Else
                            Media.MediaPlayer.URL = radioList(0)
                        End If
                    Else
                        ' With no stations configured, radioList(0) throws and the Catch logs it,
                        ' so no response is sent.
                        Media.MediaPlayer.URL = radioList(0)
                    End If

                    ' Each new station starts at full volume, overriding any earlier volume
                    ' change.
                    Media.MediaPlayer.settings.volume = 100
                    cmd.Data.Caller.Respond("Media", "change_radio")
                    ShowForm(Media.MediaForm, True)
                Else
                    Media.MediaPlayer.Ctlcontrols.play()
                    cmd.Data.Caller.Respond("Media", "resume_radio")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "ChangeRadio", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Starts the default or custom radio stream, or resumes when the pause flag is set.
        ''' </summary>
        Public Sub PlayRadio(cmd As PlayRadioTerm)
            Try
                Dim pl As SynPlugin = SynPlugin.GetPlugin("Media")
                If isPaused = False Then
                    ' The "custom" text is converted implicitly to Boolean, so it must read as a
                    ' Boolean literal such as "True" or "False", or the conversion throws and is
                    ' logged.
                    Dim custom As Boolean = pl.SettingsFile.GetElementsByTagName("custom").Item(0).InnerText
                    If Not custom Then
                        Dim defaultRadio As String = pl.SettingsFile.GetElementsByTagName("defaultradio").Item(0).InnerText
                        ' Scans every radio element; if several share the default name the last
                        ' one wins, and if none matches the URL keeps its previous value.
                        For Each radio As System.Xml.XmlElement In pl.SettingsFile.GetElementsByTagName("radio")
                            If radio.GetAttribute("name") = defaultRadio Then
                                Media.MediaPlayer.URL = radio.GetAttribute("link")
                            End If
                        Next
                    Else
                        Media.MediaPlayer.URL = pl.SettingsFile.GetElementsByTagName("customlink").Item(0).InnerText
                    End If

                    Media.MediaPlayer.settings.volume = 100
                    cmd.Data.Caller.Respond("Media", "play_radio")
                    ' Radio is treated as Song mode, so the song stop, pause and info commands
                    ' apply to it.
                    Media.PlayerMode = MediaPlayerMode.Song
                    ShowForm(Media.MediaForm, True)
                Else
                    Media.MediaPlayer.Ctlcontrols.play()
                    cmd.Data.Caller.Respond("Media", "resume_radio")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayRadio", ex)
            End Try
        End Sub

#Region "Playback Methods"
        ''' <summary>
        ''' Scans running processes and returns the first one, in enumeration order, whose name
        ''' contains a known player name. Only processes with a main window count. Any exception, or
        ''' no match, yields Others.
        ''' </summary>
        Private Function GetCurrentPlayer() As MediaPlayers
            Try
                For Each p As Process In Process.GetProcesses()
                    ' Processes without a main window, such as background helpers, are skipped.
                    If p.MainWindowHandle.ToInt32 <> 0 Then
                        If p.ProcessName.ToLower.Contains("wmplayer") Then
                            Return MediaPlayers.Windows
                        End If
                        If p.ProcessName.ToLower.Contains("vlc") Then
                            Return MediaPlayers.VLC
                        End If
                        If p.ProcessName.ToLower.Contains("itunes") Then
                            Return MediaPlayers.iTunes
                        End If
                        If p.ProcessName.ToLower.Contains("kmplayer") Then
                            Return MediaPlayers.KMP
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
            Return MediaPlayers.Others
        End Function

        ''' <summary>
        ''' Sends the player-specific "previous" shortcut in SendKeys notation (^ is Ctrl, braces
        ''' name special keys); the return value tells the caller whether any window received it.
        ''' </summary>
        Private Function PreviousTrack(player As MediaPlayers) As Boolean
            Try
                If player = MediaPlayers.Windows Then
                    Return SendShortcutKey("wmplayer", "^(b)")
                ElseIf player = MediaPlayers.VLC Then
                    Return SendShortcutKey("vlc", "p")
                ElseIf player = MediaPlayers.iTunes Then
                    Return SendShortcutKey("itunes", "{LEFT}")
                ElseIf player = MediaPlayers.KMP Then
                    Return SendShortcutKey("kmplayer", "{PGUP}")
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function
        ''' <summary>
        ''' Next-track counterpart of PreviousTrack; Others falls through to False so the caller
        ''' uses the embedded control.
        ''' </summary>
        Private Function NextTrack(player As MediaPlayers) As Boolean
            Try
                If player = MediaPlayers.Windows Then
                    Return SendShortcutKey("wmplayer", "^(f)")
                ElseIf player = MediaPlayers.VLC Then
                    Return SendShortcutKey("vlc", "n")
                ElseIf player = MediaPlayers.iTunes Then
                    Return SendShortcutKey("itunes", "{RIGHT}")
                ElseIf player = MediaPlayers.KMP Then
                    Return SendShortcutKey("kmplayer", "{PGDN}")
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Pause keys: each player uses the same key for play and pause, so PauseTrack and
        ''' PlayTrack send the same keys and act as a toggle in the external player.
        ''' </summary>
        Private Function PauseTrack(player As MediaPlayers) As Boolean
            Try
                If player = MediaPlayers.Windows Then
                    Return SendShortcutKey("wmplayer", "^(p)")
                ElseIf player = MediaPlayers.VLC Then
                    Return SendShortcutKey("vlc", " ")
                ElseIf player = MediaPlayers.iTunes Then
                    Return SendShortcutKey("itunes", " ")
                ElseIf player = MediaPlayers.KMP Then
                    Return SendShortcutKey("kmplayer", " ")
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Used by PlayMusic and PlayVideo; a True result means the external player took the
        ''' command and no embedded playlist is built.
        ''' </summary>
        Private Function PlayTrack(player As MediaPlayers) As Boolean
            Try
                If player = MediaPlayers.Windows Then
                    Return SendShortcutKey("wmplayer", "^(p)")
                ElseIf player = MediaPlayers.VLC Then
                    Return SendShortcutKey("vlc", " ")
                ElseIf player = MediaPlayers.iTunes Then
                    Return SendShortcutKey("itunes", " ")
                ElseIf player = MediaPlayers.KMP Then
                    Return SendShortcutKey("kmplayer", " ")
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function
        ''' <summary>
        ''' Stop keys differ per player; for the fourth branch the key is the same Space that
        ''' PauseTrack sends.
        ''' </summary>
        Private Function StopTrack(player As MediaPlayers) As Boolean
            Try
                If player = MediaPlayers.Windows Then
                    Return SendShortcutKey("wmplayer", "^(s)")
                ElseIf player = MediaPlayers.VLC Then
                    Return SendShortcutKey("vlc", "s")
                ElseIf player = MediaPlayers.iTunes Then
                    Return SendShortcutKey("itunes", " ")
                ElseIf player = MediaPlayers.KMP Then
                    Return SendShortcutKey("kmplayer", "^(Z)")
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Sends the key to every process whose name contains the given text, not just the first,
        ''' and returns True if at least one received it.
        ''' </summary>
        Private Function SendShortcutKey(window As String, key As String) As Boolean
            Dim sent As Boolean = False
            Try
                ' Keys are sent only when the integrate setting is on ("True", as the settings page
                ' writes it). Otherwise this returns False and callers use the built-in player.
                If CBool(GetPlugin("Media").SettingsFile.GetElementsByTagName("integrate").Item(0).InnerText) Then
                    ' Name matching is by substring on the lower-cased process name, so the
                    ' callers pass lower-case names.
                    For Each proc As Process In Process.GetProcesses()
                        If proc.ProcessName.ToLower.Contains(window) Then
                            ' A minimized window is activated, sent the key and minimized again,
                            ' so the user's window layout is restored afterwards.
                            If SynWin32Utility.IsWindowMinimized(CInt(proc.MainWindowHandle)) Then
                                SynWin32Utility.ActivateWindow(CInt(proc.MainWindowHandle))
                                SendKeys.SendWait(key)
                                SynWin32Utility.MinimizeWindow(CInt(proc.MainWindowHandle))
                                sent = True
                            Else
                                SynWin32Utility.ActivateWindow(CInt(proc.MainWindowHandle))
                                SendKeys.SendWait(key)
                                sent = True
                            End If
                        End If
                    Next

                End If
            Catch ex As Exception
                SynLogger.Log(Me, "SendShortcutKey", ex)
            End Try
            ' False is also returned after a logged exception, which sends the caller to the
            ' embedded-player fallback.
            Return sent
        End Function

        ''' <summary>
        ''' Plays one video chosen by VideoParser, or resumes the embedded player when the pause
        ''' flag is set, without building a new playlist.
        ''' </summary>
        Public Sub PlayMovie(cmd As VideoTerm)
            Try
                If Not isPaused Then
                    Media.PlayerMode = MediaPlayerMode.Video
                    ' A fresh one-item playlist replaces whatever was queued, so next and previous
                    ' have nothing else to move to afterwards.
                    Dim MyPlayList As WMPLib.IWMPPlaylist = Media.MediaPlayer.playlistCollection.newPlaylist("Playlist")
                    MyPlayList.appendItem(Media.MediaPlayer.newMedia(cmd.VideoPath))
                    Media.MediaPlayer.settings.setMode("shuffle", True)
                    Media.MediaPlayer.currentPlaylist = MyPlayList
                    Media.MediaPlayer.settings.volume = 100
                    ' The spoken reply gets the file name from GetFileName, with False as its
                    ' second argument.
                    cmd.Data.Caller.Respond("Media", "play_video", GetFileName(cmd.VideoPath, False))
                    ShowForm(Media.MediaForm, True)
                Else
                    Media.PlayerMode = MediaPlayerMode.Video
                    Media.MediaPlayer.Ctlcontrols.play()
                    cmd.Data.Caller.Respond("Media", "resume_video")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayMovie", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Handles a general "play video" command: first the external player, then all cached
        ''' videos shuffled into a new playlist, or a resume when the pause flag is set.
        ''' </summary>
        Public Sub PlayVideo(cmd As PlayVideoTerm)
            Try
                ' If an external player accepts the key, only the mode changes; the embedded
                ' player and the form are left alone.
                If PlayTrack(GetCurrentPlayer()) Then
                    Media.PlayerMode = MediaPlayerMode.Video
                    cmd.Data.Caller.Respond("Media", "play_video_all")
                ElseIf Not isPaused Then
                    Dim MyPlayList As WMPLib.IWMPPlaylist = Media.MediaPlayer.playlistCollection.newPlaylist("Playlist")
                    ' An empty video cache, for example after a failed refresh, gives the no_video
                    ' reply instead of an empty playlist.
                    If allVideos.Count > 0 Then
                        For Each item As WMPLib.IWMPMedia In allVideos
                            MyPlayList.appendItem(item)
                        Next
                        Media.PlayerMode = MediaPlayerMode.Video
                        Media.MediaPlayer.settings.setMode("shuffle", True)
                        Media.MediaPlayer.currentPlaylist = MyPlayList
                        Media.MediaPlayer.settings.volume = 100
                        cmd.Data.Caller.Respond("Media", "play_video_all")
                        ShowForm(Media.MediaForm, True)
                    Else
                        cmd.Data.Caller.Respond("Media", "no_video")
                    End If
                Else
                    Media.PlayerMode = MediaPlayerMode.Video
                    Media.MediaPlayer.Ctlcontrols.play()
                    cmd.Data.Caller.Respond("Media", "resume_video")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayVideo", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Stop, pause, next and previous share one shape: reply that nothing is playing unless the
        ''' mode matches, then try the external player, then the embedded control if the form
        ''' exists, else reply no_player.
        ''' </summary>
        Public Sub StopVideo(term As StopVideoTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Video Then
                    term.Data.Caller.Respond("Media", "no_video_playing")
                ElseIf StopTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "stop_video_request")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaForm.Hide()
                    Media.MediaPlayer.Ctlcontrols.stop()
                    isPaused = False
                    term.Data.Caller.Respond("Media", "stop_video_request")
                    Media.PlayerMode = MediaPlayerMode.None
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "StopVideo", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Sets the pause flag only on the embedded path; pausing an external player leaves the
        ''' flag unchanged.
        ''' </summary>
        Public Sub PauseVideo(term As PauseVideoTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Video Then
                    term.Data.Caller.Respond("Media", "no_video_playing")
                ElseIf PauseTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "pause_video")
                ElseIf Media.MediaForm IsNot Nothing Then
                    ' After this, every play handler checks isPaused and resumes this control
                    ' instead of loading new media.
                    Media.MediaPlayer.Ctlcontrols.pause()
                    isPaused = True
                    term.Data.Caller.Respond("Media", "pause_video")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PauseVideo", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Skips forward within the embedded playlist; after PlayMovie that list holds a single
        ''' item.
        ''' </summary>
        Public Sub PlayNextVideo(term As NextVideoTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Video Then
                    term.Data.Caller.Respond("Media", "no_video_playing")
                ElseIf NextTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "play_next_video")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.Ctlcontrols.next()
                    term.Data.Caller.Respond("Media", "play_next_video")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayNextVideo", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Mirror of PlayNextVideo using the previous-track shortcut or control call.
        ''' </summary>
        Public Sub PlayPreviousVideo(term As PreviousVideoTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Video Then
                    term.Data.Caller.Respond("Media", "no_video_playing")
                ElseIf PreviousTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "play_previous_video")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.Ctlcontrols.previous()
                    term.Data.Caller.Respond("Media", "play_previous_video")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayPreviousVideo", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Song counterpart of PlayMovie: plays the single file chosen by SongParser, or resumes
        ''' when the pause flag is set.
        ''' </summary>
        Public Sub PlaySong(cmd As SongTerm)
            Try
                If Not isPaused Then
                    Media.PlayerMode = MediaPlayerMode.Song
                    Dim MyPlayList As WMPLib.IWMPPlaylist = Media.MediaPlayer.playlistCollection.newPlaylist("Playlist")
                    MyPlayList.appendItem(Media.MediaPlayer.newMedia(cmd.SongPath))
                    Media.MediaPlayer.settings.setMode("shuffle", True)
                    Media.MediaPlayer.currentPlaylist = MyPlayList
                    Media.MediaPlayer.settings.volume = 100
                    cmd.Data.Caller.Respond("Media", "play_music")
                    ShowForm(Media.MediaForm, True)
                Else
                    Media.PlayerMode = MediaPlayerMode.Song
                    Media.MediaPlayer.Ctlcontrols.play()
                    cmd.Data.Caller.Respond("Media", "resume_music")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlaySong", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Plays every cached song shuffled, unless an external player accepted the play key or the
        ''' pause flag calls for a resume.
        ''' </summary>
        Public Sub PlayMusic(cmd As PlayMusicTerm)
            Try
                If PlayTrack(GetCurrentPlayer()) Then
                    Media.PlayerMode = MediaPlayerMode.Song
                    cmd.Data.Caller.Respond("Media", "play_music")
                ElseIf Not isPaused Then
                    Dim MyPlayList As WMPLib.IWMPPlaylist = Media.MediaPlayer.playlistCollection.newPlaylist("Playlist")
                    If allSongs.Count > 0 Then
                        For Each item As WMPLib.IWMPMedia In allSongs
                            MyPlayList.appendItem(item)
                        Next
                        Media.PlayerMode = MediaPlayerMode.Song
                        Media.MediaPlayer.settings.setMode("shuffle", True)
                        Media.MediaPlayer.currentPlaylist = MyPlayList
                        Media.MediaPlayer.settings.volume = 100
                        cmd.Data.Caller.Respond("Media", "play_music")
                        ShowForm(Media.MediaForm, True)
                    Else
                        cmd.Data.Caller.Respond("Media", "no_music")
                    End If
                Else
                    Media.PlayerMode = MediaPlayerMode.Song
                    Media.MediaPlayer.Ctlcontrols.play()
                    cmd.Data.Caller.Respond("Media", "resume_music")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayMusic", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Song counterpart of StopVideo; the embedded path resets both the pause flag and the mode
        ''' to None.
        ''' </summary>
        Public Sub StopMusic(term As StopMusicTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    term.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf StopTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "stop_music_request")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaForm.Hide()
                    Media.MediaPlayer.Ctlcontrols.stop()
                    isPaused = False
                    Media.PlayerMode = MediaPlayerMode.None
                    term.Data.Caller.Respond("Media", "stop_music_request")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "StopMusic", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Song counterpart of PauseVideo; the pause flag is set only when the embedded control is
        ''' paused.
        ''' </summary>
        Public Sub PauseMusic(term As PauseMusicTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    term.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf PauseTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "pause_music")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.Ctlcontrols.pause()
                    isPaused = True
                    term.Data.Caller.Respond("Media", "pause_music")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PauseMusic", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Advances within the shuffled embedded playlist, or sends the external next-track key
        ''' when one is running.
        ''' </summary>
        Public Sub PlayNextSong(term As NextSongTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    term.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf NextTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "play_next_song")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.Ctlcontrols.next()
                    term.Data.Caller.Respond("Media", "play_next_song")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayNextSong", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Goes back one track, through the same external-first, embedded-second order as the other
        ''' transport handlers.
        ''' </summary>
        Public Sub PlayPreviousSong(term As PreviousSongTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    term.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf PreviousTrack(GetCurrentPlayer()) Then
                    term.Data.Caller.Respond("Media", "play_previous_song")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.Ctlcontrols.previous()
                    term.Data.Caller.Respond("Media", "play_previous_song")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "PlayPreviousSong", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Speaks the current item's title from the embedded player's metadata; a missing item or
        ''' attribute leaves the text empty and selects the notFound reply.
        ''' </summary>
        Public Sub SongName(cmd As SongNameTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    cmd.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Dim _text As String = ""
                    Try
                        ' The inner Try keeps a failed metadata read from skipping the reply; only
                        ' the Respond calls reach the outer Catch.
                        _text = Media.MediaPlayer.currentMedia.getItemInfo("Title")
                    Catch ex As Exception

                    End Try

                    If _text <> "" Then
                        cmd.Data.Caller.Respond("Media", "songName:found", New String() {_text})
                    Else
                        cmd.Data.Caller.Respond("Media", "songName:notFound", New String() {_text})
                    End If
                Else
                    cmd.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "SongName", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern as SongName using the album attribute.
        ''' </summary>
        Public Sub AlbumName(cmd As AlbumNameTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    cmd.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Dim _text As String = ""
                    Try
                        _text = Media.MediaPlayer.currentMedia.getItemInfo("WM/AlbumTitle")
                    Catch ex As Exception

                    End Try
                    If _text <> "" Then
                        cmd.Data.Caller.Respond("Media", "albumName:found", New String() {_text})
                    Else
                        cmd.Data.Caller.Respond("Media", "albumName:notFound", New String() {_text})
                    End If
                Else
                    cmd.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "AlbumName", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Tries the display artist first and falls back to the author attribute only when the
        ''' first read gave an empty string.
        ''' </summary>
        Public Sub SingerName(cmd As SingerNameTerm)
            Try
                If Media.PlayerMode <> MediaPlayerMode.Song Then
                    cmd.Data.Caller.Respond("Media", "no_song_playing")
                ElseIf Media.MediaForm IsNot Nothing Then
                    Dim _text As String = ""
                    Try
                        _text = Media.MediaPlayer.currentMedia.getItemInfo("DisplayArtist")
                    Catch ex As Exception

                    End Try
                    ' Runs even if the first read threw, because _text is still empty in that
                    ' case.
                    Try
                        If _text = "" Then
                            _text = Media.MediaPlayer.currentMedia.getItemInfo("Author")
                        End If
                    Catch ex As Exception

                    End Try
                    If _text <> "" Then
                        cmd.Data.Caller.Respond("Media", "singerName:found", New String() {_text})
                    Else
                        cmd.Data.Caller.Respond("Media", "singerName:notFound", New String() {_text})
                    End If
                Else
                    cmd.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "SingerName", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Steps the embedded player's volume by 10; the PlayRadio, PlayMovie and play-all paths
        ''' reset it to 100 each time they start.
        ''' </summary>
        Public Sub IncreaseMediaVolume(term As IncreaseVolumeTerm)
            Try
                If Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.settings.volume += 10
                    term.Data.Caller.Respond("Media", "volume_increase")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "IncreaseMediaVolume", ex)
            End Try
        End Sub
        Public Sub DecreaseMediaVolume(term As DecreaseVolumeTerm)
            Try
                If Media.MediaForm IsNot Nothing Then
                    Media.MediaPlayer.settings.volume -= 10
                    term.Data.Caller.Respond("Media", "volume_decrease")
                Else
                    term.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "DecreaseMediaVolume", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Replaces the playlist with just the current item and turns on looping, so that one item
        ''' repeats; any other queued items are dropped.
        ''' </summary>
        Public Sub RepeatMode(cmd As RepeatModeTerm)
            Try
                If Media.MediaForm IsNot Nothing Then
                    ' With no current media the append or assignment throws and is logged, and no
                    ' reply is sent.
                    Dim MyPlayList As WMPLib.IWMPPlaylist = Media.MediaPlayer.playlistCollection.newPlaylist("Playlist")
                    MyPlayList.appendItem(Media.MediaPlayer.currentMedia)
                    Media.MediaPlayer.currentPlaylist = MyPlayList
                    Media.MediaPlayer.settings.setMode("loop", True)
                    cmd.Data.Caller.Respond("Media", "repeat_mode")
                Else
                    cmd.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "RepeatSong", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Rebuilds the same one-item playlist, turns shuffle on and looping off, so playback ends
        ''' after the current item rather than returning to the earlier queue.
        ''' </summary>
        Public Sub NormalMode(cmd As NormalModeTerm)
            Try
                If Media.MediaForm IsNot Nothing Then
                    Dim MyPlayList As WMPLib.IWMPPlaylist = Media.MediaPlayer.playlistCollection.newPlaylist("Playlist")
                    MyPlayList.appendItem(Media.MediaPlayer.currentMedia)
                    Media.MediaPlayer.currentPlaylist = MyPlayList
                    Media.MediaPlayer.settings.setMode("shuffle", True)
                    Media.MediaPlayer.settings.setMode("loop", False)
                    cmd.Data.Caller.Respond("Media", "normal_mode")
                Else
                    cmd.Data.Caller.Respond("Media", "no_player")
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "NormalMode", ex)
            End Try
        End Sub
#End Region

#Region "Clock/Alarm Methods"
        ''' <summary>
        ''' Set True by the pause handlers and False by the stop handlers on their embedded paths;
        ''' while True, each play handler, including both radio handlers, resumes instead of loading
        ''' media.
        ''' </summary>
        Dim isPaused As Boolean = False
        ''' <summary>
        ''' New Date equals Date.MinValue, which StartAlarmService treats as no alarm set.
        ''' </summary>
        Dim theTime As Date = New Date
        ''' <summary>
        ''' Created with this gear and registered by Initialize, which disables it first; the
        ''' SetAlarm overloads enable it.
        ''' </summary>
        Public mainAlarmService As New SynService(AddressOf StartAlarmService, "Alarm Service")
        ''' <summary>
        ''' Each call checks whether the alarm time has passed. If it has, it loops the alarm sound,
        ''' announces it and disables the service so it fires only once. theTime keeps its value
        ''' afterwards.
        ''' </summary>
        Private Sub StartAlarmService()
            Try
                If theTime <> Date.MinValue Then
                    If Now > theTime Then
                        ' BackgroundLoop repeats the sound until StopAlarm calls Audio.Stop.
                        My.Computer.Audio.Play(Engine.ContentsDirectory + "\SFX\Alarm.wav", AudioPlayMode.BackgroundLoop)
                        Engine.MainCaller.Respond("Media", "AlarmService:alarm")
                        mainAlarmService.Enabled = False
                    End If
                End If
            Catch ex As Exception
                ' LogOnce keeps a recurring failure from flooding the log.
                SynLogger.LogOnce(Me, "AlarmService", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Stops whatever sound My.Computer.Audio is playing and confirms; it does not change
        ''' theTime or the service state.
        ''' </summary>
        Public Sub StopAlarm(cmd As StopAlarmTerm)
            Try
                My.Computer.Audio.Stop()
                cmd.Data.Caller.Respond("Media", "AlarmService:stopped")
            Catch ex As Exception
                SynLogger.Log(Me, "StopAlarm", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Sets the alarm for the next occurrence of a clock time; only hour, minute and second are
        ''' used from the given value.
        ''' </summary>
        Public Sub SetAlarm(cmd As SetAlarmTerm, time As Data.DateTimeData)
            Try

                Dim tempTime As New Date
                ' A time already past today moves to tomorrow: at 22:00, a request for 07:30
                ' becomes tomorrow at 07:30, and the reply describes 34200 seconds (9.5 hours).
                If time.Value.TimeOfDay < Now.TimeOfDay Then
                    Dim tomorrow As Date = Now.AddDays(1)
                    tempTime = New Date(tomorrow.Year, tomorrow.Month, tomorrow.Day, time.Value.Hour, time.Value.Minute, time.Value.Second)
                Else
                    tempTime = New Date(Now.Year, Now.Month, Now.Day, time.Value.Hour, time.Value.Minute, time.Value.Second)
                End If
                theTime = tempTime
                ' The seconds until the alarm are truncated to Integer for the spoken sentence.
                cmd.Data.Caller.Respond("Media", "SetAlarm", SynText.TimeSpanSentence(CInt((tempTime - Now).TotalSeconds)))
                ' Enabled last, after theTime holds the new value.
                mainAlarmService.Enabled = True
            Catch ex As Exception
                SynLogger.Log(Me, "SetAlarm", ex)
            End Try

        End Sub
        ''' <summary>
        ''' Sets the alarm relative to now; SynText.GetTimeAfterTimeSpan turns the span into the
        ''' absolute time stored in theTime.
        ''' </summary>
        Public Sub SetAlarm(cmd As SetAlarmTerm, span As Data.TimeSpanData)
            Try
                Dim tempTime As New Date
                tempTime = SynText.GetTimeAfterTimeSpan(span.Value)
                theTime = tempTime
                ' The reply recomputes the distance from the current time rather than repeating
                ' the span, so it may be slightly under the requested amount.
                cmd.Data.Caller.Respond("Media", "SetAlarm", SynText.TimeSpanSentence(CInt((tempTime - Now).TotalSeconds)))
                mainAlarmService.Enabled = True
            Catch ex As Exception
                SynLogger.Log(Me, "SetAlarm", ex)
            End Try

        End Sub

#End Region
    End Class
#End Region

End Class
