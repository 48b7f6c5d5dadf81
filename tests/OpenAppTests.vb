Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Exercises the OpenApp plug-in from typed commands through to the replies, the speech choices,
''' the settings file on disk and the logs kept in the settings folder. Programs, sites, folders and
''' search engines added by the helpers get unique names, so the entries a test adds do not match
''' stored ones or each other. The settings page is driven by invoking its private handlers through
''' reflection. Browse answers the modal dialog a handler opens by polling for it from a Forms
''' timer. WaitUntil waits for effects that arrive after a command has returned, such as a started
''' program's marker file.
''' </summary>
Public Class OpenAppTests

    Private ReadOnly Property OpenApp As Object
        Get
            ' Typed as Object, so members such as SettingsFile and SettingsFilePath are bound
            ' late.
            Return SynPlugin.GetPlugin("OpenApp")
        End Get
    End Property

    ''' <summary>A program of a unique name: a script that runs until it is ended, added as an "app" entry.</summary>
    Private Function AddProgram() As String
        ' Eight hex digits of a new GUID make the name unique for each call, so the pattern below
        ' matches only this program.
        Dim name As String = "synprobe" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim script As String = Path.Combine(Engine.SettingsDirectory, name)
        ' The script loops forever, so the program keeps running until a close command ends it.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "while :; do sleep 1; done" & vbLf)
        ' The plug-in can only start the script once it is executable, and WaitForExit makes sure
        ' chmod has finished before anything uses it.
        Process.Start("chmod", "+x " & script).WaitForExit()
        Dim settings As XmlDocument = OpenApp.SettingsFile
        Dim app As XmlElement = settings.CreateElement("app")
        app.SetAttribute("name", name)
        app.SetAttribute("link", script)
        ' The name holds only letters and hex digits, so it needs no escaping here. The \b
        ' boundaries make the pattern match it only as a whole word in a typed line.
        app.SetAttribute("pattern", "\b(" & name & ")\b")
        ' Only the in-memory settings document gets the entry; nothing here writes it to disk.
        settings.DocumentElement.AppendChild(app)
        Return name
    End Function

    ''' <summary>The settings page, as the settings panel shows it, and its control of that name.</summary>
    Private Function Page() As Control
        ' Single throws if the panel has no icon, or more than one, for this plug-in.
        Return Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is OpenApp).Page
    End Function

    Private Function PageControl(ByVal name As String) As Object
        ' True searches nested controls as well, and Single fails if the name is missing or
        ' appears twice.
        Return Page().Controls.Find(name, True).Single()
    End Function

    Private Sub Click(ByVal handler As String)
        ' The handlers are private instance methods, so reflection finds them. Each is called with
        ' a Nothing sender and empty event args, as a click would reach it.
        Page().GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Page(), {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Calls a Browse handler; its dialog, once open, is answered as a user would, by the given action.</summary>
    Private Sub Browse(ByVal handler As String, ByVal answer As Action(Of Form))
        ' A Windows Forms timer ticks through the message loop. While Click is blocked in the
        ' dialog, the dialog's own modal loop keeps the timer ticking.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' The first modal form found is taken to be the dialog. The
                                   ' timer stops before answering, so the dialog is answered only
                                   ' once.
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                                   If dialog IsNot Nothing Then
                                       timer.Stop()
                                       answer(dialog)
                                   End If
                               End Sub
        timer.Start()
        Try
            Click(handler)
        Finally
            ' Disposed even when the handler throws, so no further tick can touch a later test's
            ' forms.
            timer.Dispose()
        End Try
    End Sub

    Private Function SavedNames(ByVal tag As String) As List(Of String)
        Dim saved As New XmlDocument
        ' Reads the file on disk rather than the in-memory document, so a name found here shows
        ' that the page saved.
        saved.Load(OpenApp.SettingsFilePath)
        Return saved.GetElementsByTagName(tag).Cast(Of XmlElement).Select(Function(e) e.GetAttribute("name")).ToList()
    End Function

    Private Function ListTexts(ByVal listBox As String) As List(Of String)
        Return CType(PageControl(listBox), ListBox).Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList()
    End Function

    Private Function Opened() As String
        Dim log As String = Path.Combine(Engine.SettingsDirectory, "opened.log")
        ' Gives an empty string until something has been opened, so a check against it fails
        ' instead of throwing.
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

    Private Function DesktopLog() As String
        Dim log As String = Path.Combine(Engine.SettingsDirectory, "desktop.log")
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

    ''' <summary>Waits, up to five seconds, until the condition holds.</summary>
    Private Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim waited As Integer = 0
        ' 50 tries of 100 ms make up the five seconds. On timeout it returns without failing, so
        ' callers assert the condition afterwards.
        While Not condition() AndAlso waited < 50
            Threading.Thread.Sleep(100)
            waited += 1
        End While
    End Sub

    <Fact>
    Public Sub StartsWithItsIconAndReadyMessage()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Open App is ready")
        Dim icon As SynIcon = Engine.SettingsPanel.Icons.Single(Function(i) i.Plugin Is OpenApp)
        Assert.Equal("Open App", icon.Title)
        Assert.Equal(48, icon.DisplayImage.Width)
    End Sub

    <Fact>
    Public Sub OpensAProgramFromItsSettings()
        Dim name As String = AddProgram()
        Try
            ' Type returns every reply to the line, so comparing with a one-element array also
            ' checks that exactly one reply came.
            Assert.Equal({"Opening " & name}, Type("open " & name))
            Assert.Equal({"Yes, " & name & " is running"}, Type("is " & name & " running"))
        Finally
            ' Closing in Finally ends the looping script even when an assertion has failed.
            Type("close " & name)
        End Try
    End Sub

    <Fact>
    Public Sub ClosesARunningProgram()
        Dim name As String = AddProgram()
        Type("open " & name)
        Assert.Equal({"Closed " & name}, Type("close " & name))
        Assert.Equal({"No, " & name & " is not running"}, Type("is " & name & " running"))
        ' The second close finds nothing running and gets the refusal instead.
        Assert.Equal({"I could not close " & name & ", it is not running"}, Type("close " & name))
    End Sub

    ''' <summary>The names of the tests' own Start-menu programs, the second with characters that regular expressions use.</summary>
    Friend Const StartMenuProgram As String = "synstartmenu", PlusProgram As String = "synstart++"

    ''' <summary>
    ''' Puts a shortcut in a subfolder of the Start Menu whose target is a program of the tests' own, a script named
    ''' &lt;name&gt;.exe in the settings folder that leaves &lt;name&gt;.exe.ran beside itself when it runs.
    ''' </summary>
    Friend Shared Sub AddStartMenuProgram(ByVal name As String)
        ' The script only touches a marker file beside itself, so a test can tell that it ran by
        ' whether that file exists.
        Dim program As String = Path.Combine(Engine.SettingsDirectory, name & ".exe")
        ' The doubled quotes write the marker path in quotes inside the script, so a path with
        ' spaces stays one argument to touch.
        File.WriteAllText(program, "#!/bin/sh" & vbLf & "touch """ & program & ".ran""" & vbLf)
        Process.Start("chmod", "+x " & program).WaitForExit()
        ' A shortcut file: its 0x4C-byte header with HasLinkInfo set, then a LinkInfo whose local base path is the
        ' target and whose common path suffix is empty.
        Dim header(&H4B) As Byte
        ' The array bound &H4B gives 76 elements, which is the 0x4C-byte header. Apart from the
        ' two fields set here, every byte stays zero.
        BitConverter.GetBytes(&H4C).CopyTo(header, 0)
        BitConverter.GetBytes(2).CopyTo(header, &H14)
        ' Two NULs end the target: the first ends the base path, and the second is the empty
        ' string that the last offset points at.
        Dim target As Byte() = Text.Encoding.UTF8.GetBytes(program & vbNullChar & vbNullChar)
        Dim link As New List(Of Byte)(header)
        ' Seven four-byte integers make up the 28 bytes that come before the target, which is why
        ' the offsets start at 28. The first value, 28 plus the target's length, is the size of
        ' everything that follows the header.
        For Each value As Integer In {28 + target.Length, 28, 1, 0, 28, 0, 28 + target.Length - 1}
            link.AddRange(BitConverter.GetBytes(value))
        Next
        link.AddRange(target)
        ' The shortcut goes into a Tools subfolder rather than straight into Programs, so the
        ' plug-in has to look below Programs to find it.
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), "Programs", "Tools")
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(Path.Combine(folder, name & ".lnk"), link.ToArray())
    End Sub

    <Fact>
    Public Sub OpensAStartMenuProgram()
        ' The host put the shortcut in the Start Menu before it loaded the plug-ins (AddStartMenuProgram).
        Dim ran As String = Path.Combine(Engine.SettingsDirectory, StartMenuProgram & ".exe.ran")
        Assert.Equal({"Opening " & StartMenuProgram}, Type("open " & StartMenuProgram))
        ' The program runs independently of the reply, so the test waits for the marker file
        ' before checking it.
        WaitUntil(Function() File.Exists(ran))
        Assert.True(File.Exists(ran))
        ' In a regular expression ++ is a quantifier, so getting this reply shows the name was
        ' matched as plain text.
        Assert.Equal({"Opening " & PlusProgram}, Type("open " & PlusProgram))
    End Sub

    <Fact>
    Public Sub AProgramThatCannotStartIsNotOpened()
        Dim name As String = AddProgram()
        ' With its script deleted, the entry points at a missing file, so starting it fails.
        File.Delete(Path.Combine(Engine.SettingsDirectory, name))
        Assert.Equal({"I could not open " & name}, Type("open " & name))
    End Sub

    <Fact>
    Public Sub OpensAWebsite()
        Assert.Equal({"Opening Debian"}, Type("open debian"))
        ' Each opened target is logged after the (opens) prefix.
        Assert.Contains("(opens) https://www.debian.org/", Opened())
    End Sub

    <Fact>
    Public Sub OpensAFolderFromItsSettings()
        Assert.Equal({"Opening the folder shared files"}, Type("open shared files"))
        ' The trailing line feed makes the match exactly /usr/share and not a longer path that
        ' begins with it.
        Assert.Contains("(opens) /usr/share" & vbLf, Opened())
    End Sub

    <Fact>
    Public Sub OpensATypedFolder()
        ' The reply names only the last part of a typed path.
        Assert.Equal({"Opening the folder man"}, Type("open /usr/share/man"))
        Assert.Contains("(opens) /usr/share/man", Opened())
    End Sub

    <Fact>
    Public Sub AMissingFolderIsNotOpened()
        Assert.Equal({"I could not open the folder nowhere"}, Type("open /no/such/nowhere"))
    End Sub

    <Fact>
    Public Sub SearchesTheWebWithAnEngine()
        Assert.Equal({"Searching Wikipedia for red & green apples"}, Type("search wikipedia for red & green apples"))
        ' The query is URL-encoded: spaces become + and & becomes %26, so the & stays part of the
        ' search words instead of splitting the query.
        Assert.Contains("(opens) https://en.wikipedia.org/w/index.php?search=red+%26+green+apples", Opened())
    End Sub

    <Fact>
    Public Sub SearchesTheComputer()
        Assert.Equal({"holiday photos"}, Type("search the computer for holiday photos"))
        Assert.Contains("open the Find Files window", DesktopLog())
        ' The unmatched ( in this line is typed as text, and the log is read afterwards for any
        ' entry naming SearchComputer.
        Type("search the computer for photos :(")
        Assert.DoesNotContain("SearchComputer", File.ReadAllText(SynLogger.LogFilePath))
    End Sub

    <Fact>
    Public Sub ListsThePrograms()
        Dim reply As String = Type("list the programs").Single()
        Assert.StartsWith("Here are your programs:", reply)
        ' Each program name is followed by vbNewLine.
        Assert.Contains("xclock" & vbNewLine & "xcalc" & vbNewLine, reply)
    End Sub

    <Fact>
    Public Sub ListsTheWebsites()
        Assert.Equal({"Debian" & vbNewLine & "Example" & vbNewLine}, Type("show me my websites"))
        ' The printed reply is the list, while the spoken text is only its heading.
        Assert.Equal("Here are your websites", Engine.Responses.Last().ToSpeak)
    End Sub

    <Fact>
    Public Sub ListsTheFolders()
        Assert.Equal({"temp" & vbNewLine & "shared files" & vbNewLine}, Type("list the folders"))
    End Sub

    <Fact>
    Public Sub ReportsAProgramThatHasStoppedRespondingOnce()
        ' sleep 300 gives a process that outlives the test; it is killed in Finally.
        Dim hung As Process = Process.Start("sleep", "300")
        Try
            ' SIGSTOP freezes the process. In /proc/<pid>/stat the state comes after the closing
            ' parenthesis of the command name, and T means stopped, which is what the wait below
            ' looks for.
            Process.Start("kill", "-STOP " & hung.Id).WaitForExit()
            ' The process stops when it next runs, a moment after the signal is sent.
            WaitUntil(Function() File.ReadAllText("/proc/" & hung.Id & "/stat").Contains(") T "))
            ' Each poll names one stopped program not yet named, so it is named once over several polls.
            Dim before As Integer = Engine.Responses.Count
            For poll As Integer = 1 To 5
                Engine.RunServices()
            Next
            ' Five polls may give other notices too, but exactly one of them may name sleep, and
            ' it must be marked to be spoken.
            Assert.Single(Engine.Responses.Skip(before), Function(r) r.Message = "sir, sleep has stopped responding" AndAlso r.Speak)
        Finally
            hung.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub LoadsItsSpeechChoices()
        Dim choices = Engine.SpeechRecognizer.Choices
        Assert.Contains("list the programs", choices)
        Assert.Contains("open Debian", choices)
        Assert.Contains("close xclock", choices)
        Assert.Contains("open shared files", choices)
    End Sub

    ''' <summary>Types a new entry's name and link on the page and clicks its Add button; returns the name.</summary>
    Private Function AddOnPage(ByVal prefix As String, ByVal nameBox As String, ByVal linkBox As String, ByVal link As String, ByVal addClick As String) As String
        ' Six hex digits of a new GUID keep every added entry distinct.
        Dim name As String = prefix & Guid.NewGuid.ToString("N").Substring(0, 6)
        CType(PageControl(nameBox), Control).Text = name
        CType(PageControl(linkBox), Control).Text = link
        Click(addClick)
        Return name
    End Function

    ''' <summary>Selects the entry in the page's list and clicks its Remove button.</summary>
    Private Sub RemoveOnPage(ByVal listName As String, ByVal name As String, ByVal removeClick As String)
        Dim list As ListBox = PageControl(listName)
        ' IndexOf gives -1 when the name is not listed, and setting SelectedIndex to -1 clears the
        ' selection instead of throwing.
        list.SelectedIndex = ListTexts(listName).IndexOf(name)
        Click(removeClick)
    End Sub

    <Fact>
    Public Sub PageAddsAndRemovesAProgram()
        Dim name As String = AddOnPage("Page Program ", "AppNameTextBox", "AppLinkTextBox", "/usr/bin/xclock", "addProgramButton_Click")
        Assert.Contains(name, SavedNames("app"))
        Assert.Contains(name, ListTexts("AppListBox"))
        Assert.Contains("open " & name, Engine.SpeechRecognizer.Choices)
        ' After a successful add, the name box is left empty.
        Assert.Equal("", CType(PageControl("AppNameTextBox"), Control).Text)

        RemoveOnPage("AppListBox", name, "removeProgramButton_Click")
        Assert.DoesNotContain(name, SavedNames("app"))
        Assert.DoesNotContain(name, ListTexts("AppListBox"))
    End Sub

    <Fact>
    Public Sub PageAddsAndRemovesAWebsite()
        ' The ++ in the name checks that a site whose name holds characters used by regular
        ' expressions still opens by voice.
        Dim name As String = AddOnPage("C++ Site ", "SiteNameTextBox", "SiteLinkTextBox", "http://example.org/", "addSiteButton_Click")
        Assert.Contains(name, SavedNames("site"))
        Assert.Contains("open " & name, Engine.SpeechRecognizer.Choices)
        Assert.Equal({"Opening " & name}, Type("open " & name))

        ' Websites are shown in a control named SiteContainer, which RemoveOnPage still treats as
        ' a ListBox.
        RemoveOnPage("SiteContainer", name, "removeWebsiteButton_Click")
        Assert.DoesNotContain(name, SavedNames("site"))
        Assert.DoesNotContain(name, ListTexts("SiteContainer"))
    End Sub

    <Fact>
    Public Sub PageAddsAndRemovesAFolder()
        Dim name As String = AddOnPage("Page Folder ", "FolderNameTextBox", "FolderPathTextBox", "/usr", "addFolderButton_Click")
        Assert.Contains(name, SavedNames("folder"))
        Assert.Contains(name, ListTexts("FolderContainer"))

        RemoveOnPage("FolderContainer", name, "removeFolderButton_Click")
        Assert.DoesNotContain(name, SavedNames("folder"))
    End Sub

    <Fact>
    Public Sub PageAddsASearchEngineThatSearches()
        Dim name As String = AddOnPage("Engine", "SearchNameBox", "SearchLinkBox", "http://example.org/?q=", "addSearchEngineButton_Click")
        Assert.Contains(name, SavedNames("search"))
        Assert.Contains(name, ListTexts("SearchListContainer"))
        ' Search engines are used through "search ... for", so no "open" phrase is added for them.
        Assert.DoesNotContain("open " & name, Engine.SpeechRecognizer.Choices)

        RemoveOnPage("SearchListContainer", name, "removeSearchEngineButton_Click")
        Assert.DoesNotContain(name, SavedNames("search"))
    End Sub

    <Fact>
    Public Sub PageBrowsesForAProgram()
        ' Any file that exists will do for the dialog, and the settings file's path is at hand.
        Dim program As String = OpenApp.SettingsFilePath
        Browse("programBrowseButton_Click", Sub(dialog)
                                                 ' The exact type check skips combo boxes derived
                                                 ' from ComboBox and picks the plain drop-down box
                                                 ' that takes a typed file name.
                                                 dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = program
                                                 dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Open").PerformClick()
                                             End Sub)
        Assert.Equal(program, CType(PageControl("AppLinkTextBox"), Control).Text)
        ' The panel's page is shared by every test, so the link box is emptied again.
        CType(PageControl("AppLinkTextBox"), Control).Text = ""
    End Sub

    <Fact>
    Public Sub PageBrowsesForAFolder()
        Browse("browseFolderButton_Click", Sub(dialog)
                                                ' The first place under Desktop is the user's own folder.
                                                Dim tree As TreeView = dialog.Controls.OfType(Of TreeView).Single()
                                                tree.SelectedNode = tree.Nodes(0).Nodes(0)
                                                dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                                            End Sub)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), CType(PageControl("FolderPathTextBox"), Control).Text)
        CType(PageControl("FolderPathTextBox"), Control).Text = ""
    End Sub

    <Fact>
    Public Sub CancellingBrowseKeepsTheLocation()
        CType(PageControl("AppLinkTextBox"), Control).Text = "/usr/bin/xcalc"
        ' Closing the dialog has the same effect as cancelling it.
        Browse("programBrowseButton_Click", Sub(dialog) dialog.Close())
        Assert.Equal("/usr/bin/xcalc", CType(PageControl("AppLinkTextBox"), Control).Text)
        CType(PageControl("AppLinkTextBox"), Control).Text = ""
    End Sub

    <Fact>
    Public Sub PageIgnoresAnEntryWithoutItsLink()
        Dim name As String = "Half Entry " & Guid.NewGuid.ToString("N").Substring(0, 6)
        CType(PageControl("SiteNameTextBox"), Control).Text = name
        ' With an empty link, Add does nothing, and the typed name stays in its box.
        CType(PageControl("SiteLinkTextBox"), Control).Text = ""
        Click("addSiteButton_Click")
        Assert.DoesNotContain(name, SavedNames("site"))
        Assert.Equal(name, CType(PageControl("SiteNameTextBox"), Control).Text)
        CType(PageControl("SiteNameTextBox"), Control).Text = ""
    End Sub

    <Fact>
    Public Sub PageListsClassifierPrograms()
        Dim program As New FileInfo(Path.Combine(Engine.SettingsDirectory, "synknown.exe"))
        Dim offered As List(Of FileInfo) = SynPlugin.GetPlugin("Classifier").Evaluate("GetFiles")
        offered.Add(program)
        Try
            ' The page is built after the program has been added, so it lists the files as they
            ' stand now.
            Dim fresh As Control = Activator.CreateInstance(Page().GetType(), OpenApp)
            Assert.Contains("synknown.exe", CType(fresh.Controls.Find("knownApplicationListBox", True).Single(), ListBox).Items.Cast(Of Object).Select(Function(i) i.ToString()))
        Finally
            offered.Remove(program)
        End Try
    End Sub

    <Fact>
    Public Sub PageShowsHelpOnHover()
        ' The hover handlers are called directly, and each one replaces the panel's Information.
        Page().GetType().GetMethod("addSiteButton_MouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Page(), {Nothing, EventArgs.Empty})
        Assert.Equal("Adds the website: say ""open"" and its name to visit it.", Engine.SettingsPanel.Information)
        Page().GetType().GetMethod("mainTabControl_MouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Page(), {Nothing, EventArgs.Empty})
        Assert.StartsWith("Open App opens programs", Engine.SettingsPanel.Information)
    End Sub

End Class
