Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Drives the Systems plug-in through typed commands, its services and its settings page. It checks
''' the replies together with desktop.log for desktop actions, opened.log for what was opened, and
''' the plug-in's settings file on disk. Private fields are replaced by reflection to force
''' conditions such as a memory or drive threshold, and most are put back in Finally blocks because
''' the plug-in instance is shared by all tests. Commands that ask a question are answered by the
''' next Type call, so each test sends its turns in order. Window tests need a real X input focus,
''' which ShowFocused gives to a form through libX11.
''' </summary>
Public Class SystemsTests

    Private ReadOnly Property Plugin As Object
        Get
            ' Typed as Object, so members such as SettingsFile and GetType are bound late.
            Return Engine.Plugins("Systems")
        End Get
    End Property

    Private ReadOnly Property Settings As XmlDocument
        Get
            ' This is the in-memory document; LoadSaved reads the file on disk instead.
            Return Plugin.SettingsFile
        End Get
    End Property

    ''' <summary>What the desktop stand-in has recorded so far.</summary>
    Private Function DesktopLog() As String
        Dim file As String = Path.Combine(Engine.SettingsDirectory, "desktop.log")
        ' Gives an empty string before anything is logged. Tests take its length before a command
        ' and read only what was added after it.
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    ''' <summary>What the desktop-opener stand-in has been asked to open so far.</summary>
    Private Function Opened() As String()
        Dim file As String = Path.Combine(Engine.SettingsDirectory, "opened.log")
        ' ReadAllLines lets Assert.Contains match a whole line rather than part of one, so
        ' "(opens) /" means the root folder exactly.
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), New String() {})
    End Function

    ''' <summary>Types a line and returns what the host printed for it.</summary>
    Private Function Printed(ByVal line As String) As String
        ' The host's writer is put back in Finally, so a failing command does not leave console
        ' output captured.
        Dim output As TextWriter = Console.Out
        Dim writer As New StringWriter()
        Console.SetOut(writer)
        Try
            Type(line)
        Finally
            Console.SetOut(output)
        End Try
        Return writer.ToString()
    End Function

    Private Sub SetField(name As String, value As Object)
        ' Static is included in the flags, so the field is found whether it belongs to the
        ' instance or to the type.
        Plugin.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).SetValue(Plugin, value)
    End Sub

    <DllImport("libX11")>
    Private Shared Function XSetInputFocus(display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
    End Function

    ''' <summary>Shows a form and gives it the X input focus, as a window manager would when it is clicked.</summary>
    Private Function ShowFocused() As Form
        Dim form As New Form()
        Dim box As New TextBox()
        form.Controls.Add(box)
        form.Show()
        Dim forms As Assembly = GetType(Form).Assembly
        ' The Windows Forms X11 driver keeps its display handle in a private static field, which
        ' is read here by reflection.
        Dim display As IntPtr = forms.GetType("System.Windows.Forms.XplatUIX11").GetField("DisplayHandle", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim hwnd As Type = forms.GetType("System.Windows.Forms.Hwnd")
        ' The X window to focus is the Hwnd's WholeWindow, found from form.Handle. A time of zero
        ' is CurrentTime in X.
        XSetInputFocus(display, hwnd.GetProperty("WholeWindow").GetValue(hwnd.GetMethod("ObjectFromHandle").Invoke(Nothing, {form.Handle})), 1, IntPtr.Zero)
        ' Pumping events for about 200 ms lets the focus change reach the form before the text box
        ' takes the keyboard focus.
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
        box.Focus()
        Return form
    End Function

    <Fact>
    Public Sub TellsTheTime()
        Dim reply As String = Type("what time is it").Single()
        ' \d{1,2} accepts one- or two-digit hours, and the trailing space requires something after
        ' the minutes.
        Assert.Matches("^The time is \d{1,2}:\d\d ", reply)
    End Sub

    <Fact>
    Public Sub TellsTheTimeInACountryOnly()
        ' Japan is nine hours ahead of UTC all year. The time is read both before and after the
        ' call, so the test still passes if the minute changes during it.
        Dim before As String = DateTime.UtcNow.AddHours(9).ToString("h:mm tt")
        Dim reply As String = Type("what time is it in Japan").Single()
        Dim after As String = DateTime.UtcNow.AddHours(9).ToString("h:mm tt")
        ' Compared ignoring case, so "japan" matches however the reply capitalizes the country.
        Assert.StartsWith("The time in japan is ", reply, StringComparison.OrdinalIgnoreCase)
        Assert.True(reply.EndsWith(before) OrElse reply.EndsWith(after), reply)
    End Sub

    <Fact>
    Public Sub DescribesTheSystem()
        Dim reply As String = Type("system information").Single()
        Assert.Matches("^Processor: .+, \d+ cores, .+ Family \d+ Model \d+", reply)
        Assert.Contains("Module 1: ", reply)
        Assert.Contains("Disk 1: ", reply)
        Assert.Contains("Operating system: ", reply)
    End Sub

    <Fact>
    Public Sub GivesTheIpAddress()
        ' The anchors and the escaped full stop before $ require only the address and a closing
        ' full stop.
        Assert.Matches("^Your IP address is \d+\.\d+\.\d+\.\d+\.$", Type("what is my ip address").Single())
        Assert.Contains("ask a web service for the external IP address", DesktopLog())
    End Sub

    <Fact>
    Public Sub ChecksTheInternet()
        ' Connected when an interface other than the loopback is up.
        Dim connected As Boolean = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Any(Function(n) n.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up AndAlso n.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback)
        Dim expected As String = If(connected, "You are connected to the internet.", "You are not connected to the internet.")
        Assert.Equal(expected, Type("is the internet available").Single())
    End Sub

    <Fact>
    Public Sub OpensTheUserFoldersAndTheComputer()
        Assert.Equal("Opening your documents, sir.", Type("open my documents").Single())
        Assert.Equal("Opening your music, sir.", Type("open my music").Single())
        Assert.Equal("Opening your pictures, sir.", Type("open my pictures").Single())
        Assert.Equal("Opening your computer, sir.", Type("open my computer").Single())
        Assert.Contains("(opens) " & Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Opened())
        ' Contains on the lines needs a whole line, so this is the root folder opened for "my
        ' computer".
        Assert.Contains("(opens) /", Opened())
    End Sub

    <Fact>
    Public Sub OpensTheDrives()
        Assert.Equal("Opening drive C.", Type("open the c drive").Single())
        Assert.Equal("Opening drive F.", Type("open drive f").Single())
        ' Drives are opened as a lower-case letter followed by a colon and backslash.
        Assert.Contains("(opens) c:\", Opened())
        Assert.Contains("(opens) f:\", Opened())
    End Sub

    <Fact>
    Public Sub OpensTheWindowsTools()
        Assert.Equal("Opening Programs and Features.", Type("open programs and features").Single())
        Assert.Equal("Opening the disk defragmenter.", Type("open the defragmenter").Single())
        Assert.Equal("Opening the Device Manager.", Type("open the device manager").Single())
    End Sub

    <Fact>
    Public Sub OpensTheLogFile()
        Assert.Equal("Opening the log file.", Type("open the log file").Single())
        Assert.Contains("(opens) " & Path.Combine(Engine.SettingsDirectory, "Log.txt"), Opened())
    End Sub

    <Fact>
    Public Sub OpensTheScreenshotFolder()
        Dim contents As String = Path.Combine(Path.GetTempPath(), "SynContents-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(contents, "Screenshots"))
        ' The folder is stored with a backslash, and the opened path is expected with a forward
        ' slash, so the plug-in must convert the separator.
        Settings.GetElementsByTagName("screenshotfolder").Item(0).InnerText = contents & "\Screenshots"
        Assert.Equal("Opening the screenshot folder.", Type("open the screenshot folder").Single())
        Assert.Contains("(opens) " & contents & "/Screenshots", Opened())
    End Sub

    <Fact>
    Public Sub TakesAScreenshotIntoANewFolder()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "SynShots-" & Guid.NewGuid.ToString("N"))
        ' The folder is not created beforehand, so the command itself must create it.
        Settings.GetElementsByTagName("screenshotfolder").Item(0).InnerText = folder
        Dim reply As String = Type("take a screenshot").Single()
        ' Single requires the command to have saved exactly one file.
        Dim file As String = Directory.GetFiles(folder).Single()
        Assert.Equal("The screenshot is saved as " & Path.GetFileName(file) & ".", reply)
        Using picture As New Drawing.Bitmap(file)
            ' The picture must be the size of the whole primary screen.
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, picture.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ChangesTheWallpaperToAPictureOfTheFolder()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "SynWalls-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "beach"))
        ' An empty file is enough, since the reply and the log need only its name.
        File.WriteAllText(Path.Combine(folder, "beach", "sunset.jpg"), "")
        ' The picture is in a subfolder and a non-picture file sits beside it, so the search must
        ' go down into subfolders and pass over other files.
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "")
        ' The wallpaper folder is a private field, set by reflection rather than through the
        ' settings document.
        SetField("wallpaperFolder", folder)
        Assert.Equal("The wallpaper is now sunset.", Type("change the wallpaper").Single())
        Assert.Contains("set the wallpaper to " & Path.Combine(folder, "beach", "sunset.jpg"), DesktopLog())
    End Sub

    <Fact>
    Public Sub SaysWhenTheWallpaperFolderHasNoPicture()
        ' The folder is never created, and that must give the no-picture reply instead of an
        ' error.
        SetField("wallpaperFolder", Path.Combine(Path.GetTempPath(), "SynNoWalls-" & Guid.NewGuid.ToString("N")))
        Assert.Equal("There is no picture in the wallpaper folder.", Type("change the wallpaper").Single())
    End Sub

    <Fact>
    Public Sub ActsOnTheForegroundWindow()
        ' The form is disposed at the end of Using, which closes it even when an assertion fails.
        Using form As Form = ShowFocused()
            Assert.Equal("Minimized, sir.", Type("minimize this window").Single())
            Assert.Equal("Maximized, sir.", Type("maximize this window").Single())
            Assert.Equal("Restored, sir.", Type("restore this window").Single())
            Assert.Equal("Closed, sir.", Type("close this window").Single())
            For Each action As String In {"minimize", "maximize", "restore", "close"}
                ' Each action is logged with the handle of the window it acted on, which must be
                ' the focused form.
                Assert.Contains(action & " window " & form.Handle.ToString, DesktopLog())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RefusesToActOnItsOwnWindow()
        ' The avatar's parent handle is what the plug-in treats as its own window, and the old
        ' value is restored in Finally.
        Dim before As IntPtr = Engine.Avatar.ParentHandle
        Using form As Form = ShowFocused()
            Engine.Avatar.ParentHandle = form.Handle
            Try
                Assert.Equal("That is my own window, sir, I will not minimize it.", Type("minimize the window").Single())
                Assert.Equal("That is my own window, sir, I will not close it.", Type("close the window").Single())
                Assert.DoesNotContain("window " & form.Handle.ToString, DesktopLog())
            Finally
                Engine.Avatar.ParentHandle = before
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ArrangesTheWindowsThroughTheShell()
        ' The keys are the typed commands and the values are the line each one adds to
        ' desktop.log. Only "show the desktop" logs different words.
        Dim commands As New Dictionary(Of String, String) From {
            {"cascade the windows", "cascade the windows"}, {"tile the windows horizontally", "tile the windows horizontally"},
            {"tile the windows vertically", "tile the windows vertically"}, {"show the window switcher", "show the window switcher"},
            {"show the desktop", "toggle the desktop"}, {"minimize all windows", "minimize all windows"}, {"undo minimize all", "undo minimize all"}}
        For Each pair As KeyValuePair(Of String, String) In commands
            Dim before As Integer = DesktopLog().Length
            ' Each command must give exactly one reply.
            Assert.Single(Type(pair.Key))
            ' Only the text added since the command is compared, trimmed of its line break.
            Assert.Equal(pair.Value, DesktopLog().Substring(before).Trim())
        Next
    End Sub

    <Fact>
    Public Sub HidesAllWindowsButItsOwnAndShowsThemAgain()
        Dim before As IntPtr = Engine.Avatar.ParentHandle
        ' Both forms are shown: one becomes the avatar's own window, and the other is a window to
        ' be hidden.
        Using other As New Form(), own As New Form()
            other.Show()
            own.Show()
            Engine.Avatar.ParentHandle = own.Handle
            Try
                Assert.Equal("All windows are hidden.", Type("hide all windows").Single())
                Assert.Contains("hide window " & other.Handle.ToString, DesktopLog())
                Assert.DoesNotContain("hide window " & own.Handle.ToString, DesktopLog())
                Assert.Equal("All windows are shown again.", Type("show all windows").Single())
                Assert.Contains("show window " & other.Handle.ToString, DesktopLog())
            Finally
                Engine.Avatar.ParentHandle = before
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TypesTheWordsIntoTheFocusedWindow()
        Using form As Form = ShowFocused()
            Assert.Equal("Typed.", Type("type hello there").Single())
            ' DoEvents delivers the typed keys to the text box before its text is read.
            Application.DoEvents()
            Assert.Equal("hello there", form.Controls(0).Text)
            ' A character that SendKeys reads as a command, such as an unmatched parenthesis, is sent as a character.
            Assert.Equal("Typed.", Type("type I am sad :(").Single())
        End Using
    End Sub

    <Fact>
    Public Sub ShutsDownRestartsLogsOffAndLocksOnYes()
        Dim commands As New Dictionary(Of String, String) From {
            {"shut down the computer", "shut down the computer"}, {"restart the computer", "restart the computer"},
            {"log off", "log off the user"}, {"lock the computer", "lock the computer"}}
        For Each pair As KeyValuePair(Of String, String) In commands
            ' Each command first asks for confirmation, and only the following yes carries it out.
            Assert.StartsWith("Do you really want to ", Type(pair.Key).Single())
            Dim before As Integer = DesktopLog().Length
            Type("yes")
            Assert.Equal(pair.Value, DesktopLog().Substring(before).Trim())
        Next
    End Sub

    <Fact>
    Public Sub DoesNothingWithoutAYes()
        Type("restart the computer")
        ' The length is taken after the first question, so both declined commands must leave
        ' desktop.log unchanged.
        Dim before As Integer = DesktopLog().Length
        Assert.Equal("The computer will not restart.", Type("no").Single())
        Type("lock the computer")
        ' An answer that is neither yes nor no also declines.
        Assert.Equal("The computer stays unlocked.", Type("maybe later").Single())
        Assert.Equal(before, DesktopLog().Length)
    End Sub

    <Fact>
    Public Sub QuitsOnlyWhenTheAnswerIsYes()
        Assert.Equal("Do you want me to quit?", Type("quit the assistant").Single())
        Assert.Equal("Then I will stay.", Type("no").Single())
        ' After no, the host keeps running.
        Assert.False(Engine.Stopped)
    End Sub

    <Fact>
    Public Sub TurnsTheVoiceOffAndOnAndStopsSpeaking()
        Assert.Equal("Voice output is off.", Type("turn off your voice").Single())
        Assert.False(Engine.SpeechSynthesizer.SpeechPermission)
        ' Printed captures console output; with the voice off, no (says) line is printed for the
        ' reply.
        Assert.DoesNotContain("(says)", Printed("list the voice choices"))
        Assert.Equal("Voice output is already off.", Type("voice off").Single())
        Assert.Equal("Voice output is on.", Type("turn on your voice").Single())
        Assert.True(Engine.SpeechSynthesizer.SpeechPermission)
        Assert.Contains("(says) Here are the phrases I listen for.", Printed("list the voice choices"))
        Assert.Equal("I have stopped speaking.", Type("stop speaking").Single())
    End Sub

    <Fact>
    Public Sub StopsAndStartsSpeechRecognition()
        Assert.Equal("Speech recognition is stopped. Say start listening to start it again.", Type("stop listening").Single())
        ' While stopped, recognition keeps "start listening" among its choices. It needs a
        ' confidence of 0.9 to act, against 0.7 once recognition is started again.
        Assert.Equal(0.9, Engine.SpeechRecognizer.MinimumConfidence)
        Assert.Contains("start listening", Engine.SpeechRecognizer.Choices)
        Assert.Equal("Speech recognition is started.", Type("start listening").Single())
        Assert.Equal(0.7, Engine.SpeechRecognizer.MinimumConfidence)
    End Sub

    <Fact>
    Public Sub ListsTheVoiceChoices()
        Dim before As Integer = Engine.Responses.Count
        Dim reply As String = Type("list the voice choices").Single()
        Assert.Contains("take a screenshot" & vbNewLine, reply)
        ' The reply's response sits at the index the count had before the command, and its
        ' description is read from there.
        Assert.Equal("Voice choices", Engine.Responses(before).Description)
    End Sub

    <Fact>
    Public Sub SavesTheClipboardUnderATerm()
        ' A unique text keeps the saved clip from matching one left over from an earlier run.
        Clipboard.SetText("/tmp/clip-" & Guid.NewGuid.ToString("N"))
        ' The term is queued before the command because the plug-in asks for it within the same
        ' Type call. So the prompt and the result are both replies to that call.
        Engine.Input.Add("my clip term")
        Assert.Equal({"please provide a term", "The clipboard text is saved."}, Type("save the clipboard"))
        Dim item As XmlElement = Settings.SelectSingleNode("//clips/item[@value='my clip term']")
        Assert.Equal(Clipboard.GetText(), item.InnerText)
        ' Checked again in the file on disk, which shows the clip was saved and not only kept in
        ' memory.
        Assert.Equal(item.InnerText, LoadSaved().SelectSingleNode("//clips/item[@value='my clip term']").InnerText)
    End Sub

    <Fact>
    Public Sub RunsASavedClipByItsTerm()
        Dim item As XmlElement = Settings.CreateElement("item")
        item.SetAttribute("value", "weekly report")
        item.InnerText = "https://reports.example/weekly"
        ' Added to the in-memory document only, where the plug-in is expected to find clips by
        ' their value attribute.
        Settings.GetElementsByTagName("clips").Item(0).AppendChild(item)
        ' The clip's term is found inside a longer typed sentence.
        Assert.Equal("Running your saved clip.", Type("show me the weekly report").Single())
        Assert.Contains("(opens) https://reports.example/weekly", Opened())
    End Sub

    Private Function LoadSaved() As XmlDocument
        Dim saved As New XmlDocument()
        saved.Load(CStr(Plugin.SettingsFilePath))
        Return saved
    End Function

    <Fact>
    Public Sub SetsAnAgendaItemInThreeTurnsAndListsTheDay()
        ' Three turns make one agenda item: the day comes with the command, then the text, then
        ' the time.
        Assert.Equal("What should I put on your agenda?", Type("put something on my agenda for Saturday").Single())
        Assert.Equal("At what time?", Type("Water the plants").Single())
        Assert.Equal("I have put ""Water the plants"" on your agenda.", Type("at 9 am").Single())
        Dim item As XmlElement = LoadSaved().SelectSingleNode("/*/agenda[.='Water the plants']")
        Dim time As DateTime = DateTime.Parse(item.GetAttribute("time"))
        ' Only the weekday and the hour are checked, since the date depends on when the test runs.
        Assert.Equal(DayOfWeek.Saturday, time.DayOfWeek)
        Assert.Equal(9, time.Hour)
        ' Each assertion sends its own Type call, so the agenda is listed twice.
        Assert.Contains("You have ", Type("what is on my agenda for saturday").Single())
        Assert.Contains("Water the plants", Type("what is on my agenda for saturday").Single())
    End Sub

    <Fact>
    Public Sub DoesNotSetAnAgendaItemWithoutATime()
        Type("add to my agenda for Sunday")
        Type("Nothing to see")
        ' An answer without a time ends the exchange and stores nothing.
        Assert.Equal("I did not get a time, so nothing is on your agenda.", Type("whenever").Single())
        Assert.Null(LoadSaved().SelectSingleNode("/*/agenda[.='Nothing to see']"))
    End Sub

    <Fact>
    Public Sub AnswersWhenCalledByName()
        Dim before As Integer = Engine.Responses.Count
        Assert.Equal("Yes? How can I help?", Type(Engine.Avatar.Name).Single())
        ' The greeting is attributed to the avatar by its name.
        Assert.Equal(Engine.Avatar.Name, Engine.Responses(before).From)
    End Sub

    ''' <summary>Runs the services once and returns the texts of the notices they gave.</summary>
    Private Function RunServices() As List(Of String)
        Dim before As Integer = Engine.Responses.Count
        Engine.RunServices()
        ' Responses are only added, so those past the earlier count are the notices from this run.
        Return Engine.Responses.Skip(before).Select(Function(r) r.Message).ToList()
    End Function

    <Fact>
    Public Sub WarnsWhileFreeMemoryIsBelowTheSwitch()
        Dim field As FieldInfo = Plugin.GetType().GetField("MemSwitch", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim original As Object = field.GetValue(Plugin)
        ' The replacement switch is built from the field's own type with the two given values. Two
        ' runs in a row must each warn, so this warning repeats for as long as the condition
        ' holds.
        field.SetValue(Plugin, Activator.CreateInstance(field.FieldType, 200.0, 150.0))
        Try
            Assert.Single(RunServices(), Function(m) m.StartsWith("The free memory is down to "))
            Assert.Single(RunServices(), Function(m) m.StartsWith("The free memory is down to "))
        Finally
            field.SetValue(Plugin, original)
        End Try
        ' With the original switch back, the next run gives no memory warning.
        Assert.DoesNotContain(RunServices(), Function(m) m.StartsWith("The free memory is down to "))
    End Sub

    <Fact>
    Public Sub WarnsOnceOfADriveLowOnSpace()
        Dim field As FieldInfo = Plugin.GetType().GetField("driveLow", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim original As Object = field.GetValue(Plugin)
        ' With 101 in the field, the next run must warn for exactly one drive and the run after it
        ' for none.
        field.SetValue(Plugin, 101)
        Try
            Assert.Single(RunServices(), Function(m) m.StartsWith("Drive ") AndAlso m.EndsWith(" is running low on space."))
            Assert.DoesNotContain(RunServices(), Function(m) m.StartsWith("Drive "))
        Finally
            field.SetValue(Plugin, original)
        End Try
    End Sub

    <Fact>
    Public Sub WarnsOnceOfALowBatteryAndNotWithoutOne()
        ' The battery is read from the power-supply folder that SYN_POWER_SUPPLY names, as Linux lays it out.
        Dim supplies As String = Path.Combine(Engine.SettingsDirectory, "power_supply")
        ' A mains supply on its own must give no battery warning.
        Directory.CreateDirectory(Path.Combine(supplies, "AC"))
        File.WriteAllText(Path.Combine(supplies, "AC", "type"), "Mains")
        Environment.SetEnvironmentVariable("SYN_POWER_SUPPLY", supplies)
        Try
            Assert.DoesNotContain(RunServices(), Function(m) m.Contains("battery"))
            Dim battery As String = Path.Combine(supplies, "BAT0")
            Directory.CreateDirectory(battery)
            ' energy_now over power_now is 30000000 / 20000000 = 1.5 hours, which is the "1 hour
            ' and 30 minutes" in the expected warning. A capacity of 20 while Discharging is the
            ' low case.
            Dim values As New Dictionary(Of String, String) From {{"type", "Battery"}, {"capacity", "20"}, {"status", "Discharging"}, {"energy_now", "30000000"}, {"power_now", "20000000"}}
            For Each value In values
                ' Each value ends with a line feed, as power-supply files do, so the reader must
                ' trim it.
                File.WriteAllText(Path.Combine(battery, value.Key), value.Value & vbLf)
            Next
            Dim said As New List(Of String)
            For poll As Integer = 1 To 3
                ' Three runs must give the low-battery warning only once.
                said.AddRange(RunServices())
            Next
            Assert.Single(said, Function(m) m = "sir, the battery is low, 1 hour and 30 minutes left. Please plug in the power cord.")
            ' Once charged, the battery is warned of again the next time it runs low.
            File.WriteAllText(Path.Combine(battery, "capacity"), "80" & vbLf)
            ' A run at 80 rearms the warning, so the drop back to 20 warns a second time.
            said.AddRange(RunServices())
            File.WriteAllText(Path.Combine(battery, "capacity"), "20" & vbLf)
            said.AddRange(RunServices())
            Assert.Equal(2, said.Where(Function(m) m.StartsWith("sir, the battery is low")).Count())
        Finally
            ' The variable is cleared in Finally, so later tests read the power supply from its
            ' usual place.
            Environment.SetEnvironmentVariable("SYN_POWER_SUPPLY", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AnnouncesDueAgendaItemsOneAtATimeAndRemovesThem()
        For Each text As String In {"Call Mom", "Feed the Cat"}
            Dim item As XmlElement = Settings.CreateElement("agenda")
            ' A minute in the past makes both items due at once.
            item.SetAttribute("time", DateTime.Now.AddMinutes(-1).ToString())
            item.InnerText = text
            Settings.DocumentElement.AppendChild(item)
        Next
        ' Each run announces and removes only one due item, so the second waits for the next run.
        Assert.Contains("sir, it is time for Call Mom.", RunServices())
        Assert.Null(LoadSaved().SelectSingleNode("/*/agenda[.='Call Mom']"))
        Assert.NotNull(LoadSaved().SelectSingleNode("/*/agenda[.='Feed the Cat']"))
        Assert.Contains("sir, it is time for Feed the Cat.", RunServices())
        Assert.Null(LoadSaved().SelectSingleNode("/*/agenda[.='Feed the Cat']"))
    End Sub

    Private Function Page() As Control
        Return Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is Plugin).Page
    End Function

    ''' <summary>Clicks the button and, in the folder dialog it opens, chooses the folder and OK.</summary>
    Private Sub Browse(button As String, folder As String)
        ' The timer is started before the click because PerformClick blocks while the dialog is
        ' open, and the dialog's message loop runs the tick.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   ' The last open form is taken to be the dialog window, and its
                                   ' private owner field gives the FolderBrowserDialog it belongs
                                   ' to.
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).Last()
                                   Dim chooser As FolderBrowserDialog = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                                   chooser.SelectedPath = folder
                                   ' The dialog's AcceptButton confirms the chosen folder.
                                   dialog.AcceptButton.PerformClick()
                               End Sub
        timer.Start()
        ' Controls(button) looks only among the page's direct child controls.
        CType(Page().Controls(button), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub PageSavesTheFoldersChosenWithBrowse()
        ' The folder is never created; only the path chosen in the dialog is checked.
        Dim shots As String = Path.GetTempPath() & "SynPageShots"
        Dim before As Integer = Engine.Responses.Count
        Browse("screenshotBrowseButton", shots)
        Assert.Equal(shots, Page().Controls("screenshotFolderTextBox").Text)
        Assert.Equal(shots, LoadSaved().GetElementsByTagName("screenshotfolder").Item(0).InnerText)
        ' The screenshot folder gets its own message, while saving the wallpaper folder only gives
        ' "Settings saved.".
        Assert.Equal("The screenshot folder is saved.", Engine.Responses(before).Message)
        Dim walls As String = Path.GetTempPath() & "SynPageWalls"
        Browse("wallpaperBrowseButton", walls)
        Assert.Equal(walls, LoadSaved().GetElementsByTagName("wallpaperfolder").Item(0).InnerText)
        Assert.Equal("Settings saved.", Engine.Responses.Last().Message)
    End Sub

    <Fact>
    Public Sub PageListsTheStoredAgendaAndRemovesTheSelectedItem()
        Dim item As XmlElement = Settings.CreateElement("agenda")
        ' Two days ahead, so no service run announces and removes it during the test.
        item.SetAttribute("time", DateTime.Now.AddDays(2).ToString())
        item.InnerText = "Dentist at noon"
        Settings.DocumentElement.AppendChild(item)
        ' A new page reads the agenda when it is built, so it shows the item just added.
        Dim fresh As Control = Activator.CreateInstance(Page().GetType(), Plugin)
        Assert.Equal(Settings.GetElementsByTagName("screenshotfolder").Item(0).InnerText, fresh.Controls("screenshotFolderTextBox").Text)
        Assert.Equal("Your agenda", fresh.Controls("remindersLabel").Text)
        Dim list As ListBox = fresh.Controls("remindersListBox")
        ' Each list item's Value, read by late binding, holds the agenda text.
        list.SelectedItem = list.Items.Cast(Of Object).Single(Function(i) i.Value = "Dentist at noon")
        CType(fresh.Controls("removeReminderButton"), Button).PerformClick()
        Assert.DoesNotContain(list.Items.Cast(Of Object), Function(i) i.Value = "Dentist at noon")
        ' Removing the item on the page also removes it from the file on disk.
        Assert.Null(LoadSaved().SelectSingleNode("/*/agenda[.='Dentist at noon']"))
    End Sub

    <Fact>
    Public Sub PageShowsHelpOnHover()
        ' OnMouseEnter is taken from Control and invoked on the page and then on a button, as a
        ' hover would raise it.
        Dim hover As MethodInfo = GetType(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance)
        hover.Invoke(Page(), {EventArgs.Empty})
        Assert.StartsWith("Choose where screenshots are saved", Engine.SettingsPanel.Information)
        hover.Invoke(Page().Controls("removeReminderButton"), {EventArgs.Empty})
        Assert.Equal("Removes the selected agenda item.", Engine.SettingsPanel.Information)
    End Sub

End Class
