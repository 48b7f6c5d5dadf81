Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' Media through the host. Its song and video folders are pointed at temporary folders made here,
''' so nothing depends on the user's own Music and Videos folders.
''' </summary>
Public Class MediaTests

    ''' <summary>
    ''' Shared fields are set once for the class, so every test uses these same two folders;
    ''' notes.txt sits among the songs, yet the page reports 2 songs loaded.
    ''' </summary>
    Private Shared ReadOnly Songs As String = Folder("morning tune.mp3", "evening song (live).wav", "notes.txt")
    Private Shared ReadOnly Videos As String = Folder("holiday clip.mp4", "birthday party.avi")

    Private Shared Function Folder(ParamArray names As String()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "MediaTests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(path)
        For Each name As String In names
            ' Each file gets 64 zero bytes, enough to exist and be listed by name.
            File.WriteAllBytes(IO.Path.Combine(path, name), New Byte(63) {})
        Next
        ' An ID3v1 tag at the end of the file: title, artist and album, 30 bytes each.
        Dim tag As String = "TAG" & "Morning Tune".PadRight(30, ChrW(0)) & "The Larks".PadRight(30, ChrW(0)) & "Dawn".PadRight(30, ChrW(0)) & New String(ChrW(0), 35)
        ' The tag is 3 + 3 × 30 + 35 = 128 ASCII bytes, the fixed ID3v1 size, with the last 35
        ' zeros covering year, comment and genre. Only an .mp3 first name gets a tag, so the .wav
        ' stays untagged, and Folder() with no names yields an empty folder.
        If names.Length > 0 AndAlso names(0).EndsWith(".mp3") Then File.AppendAllText(IO.Path.Combine(path, names(0)), tag, Text.Encoding.ASCII)
        Return path
    End Function

    Private ReadOnly Property Plugin As Object
        Get
            Return Engine.Plugins("Media")
        End Get
    End Property

    Private ReadOnly Property Player As Object
        Get
            Return Plugin.MediaPlayer
        End Get
    End Property

    ''' <summary>Points the settings at the test folders, rescans them and stops whatever plays.</summary>
    Public Sub New()
        ' This runs before every test, and some tests point songpath elsewhere or start playback,
        ' so the folders are set back, both lists rebuilt and any music or video stopped.
        SetSetting("songpath", Songs)
        SetSetting("videopath", Videos)
        Plugin.RefreshSongList()
        Plugin.RefreshVideoList()
        Host.Type("stop the music")
        Host.Type("stop the video")
    End Sub

    Private Sub SetSetting(name As String, value As String)
        Dim settings As XmlDocument = Plugin.SettingsFile
        ' Writes into the plug-in's loaded settings document; nothing is saved to disk here.
        settings.GetElementsByTagName(name).Item(0).InnerText = value
    End Sub

    Private Function Volume() As Integer
        Dim settings As Object = Player.settings
        ' The volume is read through the IWMPSettings interface of the settings object's type,
        ' looked up by reflection.
        Return CInt(settings.GetType().GetInterface("IWMPSettings").GetProperty("volume").GetValue(settings))
    End Function

    <Fact>
    Public Sub SendsItsReadyMessage()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Media player is ready")
    End Sub

    <Fact>
    Public Sub PlaysAllMusicOrSaysThereIsNone()
        Assert.Equal({"Playing your music."}, Host.Type("play music"))
        Assert.StartsWith("Playing: ", CStr(Player.Text))
        Assert.True(Plugin.MediaForm.Visible)
        ' The music window is 700 × 400, while the video test below expects 800 × 600.
        Assert.Equal(New Drawing.Size(700, 400), Plugin.MediaForm.Size)
        Host.Type("stop the music")
        ' Folder() with no names makes an empty folder, so after the rescan there are no songs and
        ' "play music" gets the no-songs reply.
        SetSetting("songpath", Folder())
        Plugin.RefreshSongList()
        Assert.Equal({"I found no songs in your music folder."}, Host.Type("play music"))
    End Sub

    <Fact>
    Public Sub PlaysASongByNameAndTellsItsTitleArtistAndAlbum()
        Assert.Equal({"Playing your music."}, Host.Type("play morning tune"))
        ' Title, artist and album come from the ID3v1 tag that Folder appended to the .mp3.
        Assert.Equal({"This song is Morning Tune."}, Host.Type("what is the name of this song"))
        Assert.Equal({"It is sung by The Larks."}, Host.Type("who sings this song"))
        Assert.Equal({"It is from the album Dawn."}, Host.Type("which album is this song from"))
        ' Without a tag the title is the file's name, and the artist is unknown.
        Host.Type("play evening song (live)")
        ' With no tag, the title falls back to the file name without its extension, keeping the
        ' parentheses.
        Assert.Equal({"This song is evening song (live)."}, Host.Type("what song is playing"))
        Assert.Equal({"I don't know who sings this song."}, Host.Type("who sings this song"))
    End Sub

    <Fact>
    Public Sub PlaysAllVideosAndOneByName()
        Assert.Equal({"Playing your videos."}, Host.Type("play videos"))
        Assert.Equal(New Drawing.Size(800, 600), Plugin.MediaForm.Size)
        Assert.Equal({"Playing holiday clip."}, Host.Type("play holiday clip"))
        Assert.Equal("Playing: holiday clip", Player.Text)
    End Sub

    <Fact>
    Public Sub ControlsTheMusic()
        Host.Type("play music")
        Dim first As String = Player.Text
        Assert.Equal({"Music paused."}, Host.Type("pause the music"))
        Assert.StartsWith("Paused: ", CStr(Player.Text))
        Assert.Equal({"Resuming the music."}, Host.Type("play music"))
        Assert.Equal({"Playing the next song."}, Host.Type("next song"))
        ' "next song" must change the playing track, and "previous song" must return to the first
        ' one.
        Assert.NotEqual(first, Player.Text)
        Assert.Equal({"Playing the previous song."}, Host.Type("previous song"))
        Assert.Equal(first, Player.Text)
        Assert.Equal({"Music stopped."}, Host.Type("stop the music"))
        ' Stopping the music hides the player window.
        Assert.False(Plugin.MediaForm.Visible)
        ' Once nothing plays, each music command, the artist question included, gets the same
        ' no-song reply.
        For Each line In {"pause the music", "next song", "previous song", "stop the music", "who sings this song"}
            Assert.Equal({"No song is playing."}, Host.Type(line))
        Next
    End Sub

    <Fact>
    Public Sub ControlsTheVideo()
        Assert.Equal({"No video is playing."}, Host.Type("pause the video"))
        Host.Type("play video")
        Dim first As String = Player.Text
        Assert.Equal({"Video paused."}, Host.Type("pause the video"))
        Assert.Equal({"Resuming the video."}, Host.Type("play video"))
        Assert.Equal({"Playing the next video."}, Host.Type("next video"))
        Assert.NotEqual(first, Player.Text)
        Assert.Equal({"Playing the previous video."}, Host.Type("previous video"))
        Assert.Equal({"Video stopped."}, Host.Type("stop the video"))
        ' Stopping a video leaves the player text as "Stopped".
        Assert.Equal("Stopped", Player.Text)
        For Each line In {"next video", "previous video", "stop the video"}
            Assert.Equal({"No video is playing."}, Host.Type(line))
        Next
    End Sub

    <Fact>
    Public Sub ChangesTheVolumeWithinItsRange()
        Host.Type("play music")
        Assert.Equal({"Volume down."}, Host.Type("volume down"))
        Host.Type("volume down")
        ' Two steps down from the starting volume end at 80.
        Assert.Equal(80, Volume())
        Assert.Equal({"Volume up."}, Host.Type("volume up"))
        Host.Type("volume up")
        Host.Type("volume up")
        ' Three whole steps up from 80 land exactly on 100 only when the last step is held at the
        ' top of the range.
        Assert.Equal(100, Volume())
    End Sub

    <Fact>
    Public Sub NormalModeEndsTheRepeat()
        Host.Type("play music")
        Dim song As String = Player.Text
        Assert.Equal({"Repeating this song."}, Host.Type("repeat this song"))
        Host.Type("next song")
        ' In repeat mode, "next song" replays the same song.
        Assert.Equal(song, Player.Text)
        Assert.Equal({"Back to normal mode."}, Host.Type("normal mode"))
        Host.Type("next song")
        Assert.Equal("Stopped", Player.Text)
    End Sub

    <Fact>
    Public Sub PlaysTheDefaultRadioTheNextStationOrTheCustomLink()
        Assert.Equal({"Playing the radio."}, Host.Type("play the radio"))
        ' The default station comes first, and "next station" moves on to the following one.
        Assert.Equal("http://radio.example.com/classical", Player.URL)
        Assert.Equal({"Changing the radio station."}, Host.Type("next station"))
        Assert.Equal("http://radio.example.com/jazz", Player.URL)
        SetSetting("custom", "True")
        SetSetting("customlink", "http://radio.example.com/my-own")
        Host.Type("play the radio")
        ' Custom is switched off straight after the play so later tests use the station list
        ' again; the URL is checked once the play has run.
        SetSetting("custom", "False")
        Assert.Equal("http://radio.example.com/my-own", Player.URL)
    End Sub

    <Fact>
    Public Sub SetsAnAlarmAtATime()
        Dim target As Date = Today.AddHours(7.5)
        ' If 7:30 has already passed today, the alarm is expected tomorrow.
        If target < Now Then target = target.AddDays(1)
        Dim replies = Host.Type("set an alarm at 7:30")
        ' Seconds pass between computing the target and the reply, so both the computed count and
        ' the count plus one are accepted as the sentence.
        Dim expected = {0, 1}.Select(Function(s) "Alarm set. It will ring in " & SynText.TimeSpanSentence(CInt((target - Now).TotalSeconds) + s) & ".")
        Assert.Contains(replies.Single(), expected)
    End Sub

    <Fact>
    Public Sub SetsAnAlarmAfterASpanCountingForward()
        ' A span is counted forward from now, so 23 hours is reported as exactly that.
        Assert.Equal({"Alarm set. It will ring in 23 hours."}, Host.Type("set an alarm in 23 hours"))
    End Sub

    <Fact>
    Public Sub TheAlarmRingsOnceAndStops()
        Host.Type("set an alarm in 1 second")
        ' Sleeping past the one second lets the alarm fall due; running the services twice then
        ' checks, through Assert.Single, that it rings only once.
        Threading.Thread.Sleep(1100)
        Engine.RunServices()
        Engine.RunServices()
        Assert.Single(Engine.Responses, Function(r) r.Message = "Wake up! Your alarm is ringing.")
        Assert.True(File.Exists(Path.Combine(Engine.ContentsDirectory, "SFX", "Alarm.wav")))
        Assert.Equal({"Alarm stopped."}, Host.Type("stop the alarm"))
    End Sub

    <Fact>
    Public Sub ClosingThePlayerHidesIt()
        Host.Type("play music")
        Plugin.MediaForm.Close()
        ' Closing the player only hides it; the form is not disposed and can be shown again.
        Assert.False(Plugin.MediaForm.IsDisposed)
        Assert.False(Plugin.MediaForm.Visible)
    End Sub

    <Fact>
    Public Sub ThePlayerWindowShowsOnlyWhileThePageSaysToDisplayIt()
        Dim page As Object = Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is Plugin).Page
        Dim box As Object = page.Controls.Find("displayFormCheckBox", True)(0)
        Try
            ' The form is hidden first, so its visibility after the play reflects only the
            ' checkbox.
            Plugin.MediaForm.Hide()
            box.Checked = False
            Assert.Equal({"Playing your music."}, Host.Type("play music"))
            Assert.StartsWith("Playing: ", CStr(Player.Text))
            Assert.False(Plugin.MediaForm.Visible)
            box.Checked = True
            Host.Type("play music")
            Assert.True(Plugin.MediaForm.Visible)
        Finally
            ' The box is checked again in Finally, so later tests still see the window when music
            ' plays.
            box.Checked = True
        End Try
    End Sub

    <Fact>
    Public Sub IntegrationFollowsThePageSetting()
        ' MediaGear is a nested type created through reflection, and SendShortcutKey is
        ' non-public, so it is fetched with NonPublic binding flags.
        Dim gear As Object = Activator.CreateInstance(Plugin.GetType().GetNestedType("MediaGear"))
        Dim send As MethodInfo = gear.GetType().GetMethod("SendShortcutKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The test process's own name is used, so a running process with that name certainly
        ' exists.
        Dim self As String = Process.GetCurrentProcess().ProcessName.ToLower()
        SetSetting("integrate", "False")
        Assert.False(send.Invoke(gear, {self, ""}))
        SetSetting("integrate", "True")
        ' The call returns False while integration is off and True once it is on; the on case also
        ' writes an activate-window entry into desktop.log.
        Assert.True(send.Invoke(gear, {self, ""}))
        ' Integration is switched off again so other tests run without it.
        SetSetting("integrate", "False")
        Assert.Contains("activate window", File.ReadAllText(Path.Combine(Engine.SettingsDirectory, "desktop.log")))
    End Sub

    <Fact>
    Public Sub TheSettingsPageShowsAndSavesItsValues()
        Dim icon As SynIcon = Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is Plugin)
        Assert.NotNull(icon.DisplayImage)
        Dim page As Object = icon.Page
        ' Three helpers: control reads the page's non-public control properties, raise invokes a
        ' protected On handler, and saved reads a value from the settings file on disk.
        Dim control = Function(name As String) page.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(page)
        Dim raise = Sub(target As Object, handler As String) target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
        Dim saved = Function(name As String) XDocument.Load(CStr(Plugin.SettingsFilePath)).Root.Element(name).Value
        ' Two songs are counted although the folder holds three files, and the videos folder holds
        ' two.
        Assert.Equal("Total Songs Loaded : 2", control("totalSongsLabel").Text)
        Assert.Equal("Total Videos Loaded : 2", control("totalVideosLabel").Text)
        Assert.Equal("Classical", control("radioStationComboBox").Text)
        ' Index 2 is News, and choosing it is saved at once as the default radio.
        control("radioStationComboBox").SelectedIndex = 2
        Assert.Equal("News", saved("defaultradio"))
        control("radioStationComboBox").SelectedIndex = 0
        control("customLinkBox").Text = "http://radio.example.com/page"
        raise(control("saveRadioButton"), "OnClick")
        Assert.Equal("http://radio.example.com/page", saved("customlink"))
        ' After a save, the radio Save button is disabled.
        Assert.False(control("saveRadioButton").Enabled)
        For Each box In {"displayFormCheckBox", "integrateCheckBox", "customRadioCheckBox"}
            ' Finds the setting name at the same position in a parallel array, e.g.
            ' integrateCheckBox maps to integrate.
            Dim setting As String = {"display", "integrate", "custom"}(Array.IndexOf({"displayFormCheckBox", "integrateCheckBox", "customRadioCheckBox"}, box))
            ' Each box is toggled twice so it ends where it started; in between, the saved value
            ' must equal the box's Checked as True or False.
            control(box).Checked = Not control(box).Checked
            Assert.Equal(control(box).Checked.ToString(), saved(setting))
            control(box).Checked = Not control(box).Checked
        Next
        raise(page, "OnMouseEnter")
        Assert.Equal("Choose where your songs and videos are, and which radio station to play.", Engine.SettingsPanel.Information)
        raise(control("integrateCheckBox"), "OnMouseEnter")
        Assert.StartsWith("When another media player is running", Engine.SettingsPanel.Information)
    End Sub

End Class
