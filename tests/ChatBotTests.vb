Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Linq

''' <summary>
''' Tests drive the ChatBot settings page the way a user does, then check both the replies typed
''' lines get and the settings file the plug-in saves; tests that switch bots choose AIML again in
''' Finally so later tests start from that bot.
''' </summary>
Public Class ChatBotTests

    ''' <summary>
    ''' Looked up by name on each use, so every test sees the plug-in the shared engine currently
    ''' holds.
    ''' </summary>
    Private Shared ReadOnly Property Plugin As SynPlugin
        Get
            Return Engine.Plugins("ChatBot")
        End Get
    End Property

    Private Shared Function Find(Of T As Control)(ByVal name As String) As T
        ' Opens the ChatBot page before searching it for the named control; a type argument that
        ' does not match the control fails with a cast exception.
        Return CType(Pages.Find(OpenPage("ChatBot"), name), T)
    End Function

    ''' <summary>Chooses the bot in the page's combo box, as the user does.</summary>
    Private Shared Sub UseBot(ByVal name As String)
        Dim combo = Find(Of ComboBox)("SelectChatBoxComboBox")
        ' Setting SelectedIndex runs the combo box's change handling as a user's pick would; a
        ' name not in the list gives index -1 and clears the selection.
        combo.SelectedIndex = combo.Items.IndexOf(name)
    End Sub

    Private Shared Sub SaveBotId(ByVal id As String)
        Find(Of TextBox)("BotIdTextBox").Text = id
        ' The id counts only once the save button is clicked, which is what the tests then read
        ' back from the file.
        Find(Of Button)("saveIDButton").PerformClick()
    End Sub

    Private Shared Sub AddSwatch(ByVal pattern As String, ByVal reply As String)
        Find(Of TextBox)("PatternTextBox").Text = pattern
        Find(Of TextBox)("ReplyTextBox").Text = reply
        ' Both boxes are filled before the click, since the add button takes the pattern and the
        ' reply from them.
        Find(Of Button)("addSwatchButton").PerformClick()
    End Sub

    Private Shared Function Saved() As XDocument
        ' Loaded from disk on every call, so a test sees only what the page actually wrote to the
        ' file.
        Return XDocument.Load(Plugin.SettingsFilePath)
    End Function

    <Fact>
    Public Sub SendsItsReadyMessage()
        ' The ready message is sent at start-up, so it is searched for among all collected
        ' responses, not the latest one.
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Chat Bot is ready")
    End Sub

    <Fact>
    Public Sub SwatchAddedOnThePageAnswersFirst()
        Try
            UseBot("AIML")
            ' The pattern is anchored with ^ and $, so only the whole phrase matches.
            AddSwatch("^zebra crossing$", "Stripes ahead.")
            ' Exactly one reply is expected, so the swatch answers before the AIML bot does.
            Assert.Equal({"Stripes ahead."}, Type("zebra crossing"))
            ' The same phrase in another case still matches.
            Assert.Equal({"Stripes ahead."}, Type("Zebra Crossing"))
            ' Each swatch is stored as its own element with pattern and reply attributes.
            Assert.Contains(Saved().Root.Elements("swatch"), Function(s) s.@pattern = "^zebra crossing$" AndAlso s.@reply = "Stripes ahead.")
            ' An empty pattern box shows the page cleared its fields after adding.
            Assert.Equal("", Find(Of TextBox)("PatternTextBox").Text)
        Finally
            ' Runs even when an assertion fails, so later tests do not inherit another bot.
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub SwatchRemovedOnThePageNoLongerAnswers()
        AddSwatch("^pelican crossing$", "Birds ahead.")
        Dim list = Find(Of ListBox)("MetroListBox1")
        ' The list shows swatches by their pattern text, so the item is found through ToString and
        ' selected before the remove click.
        list.SelectedItem = list.Items.Cast(Of Object).First(Function(i) i.ToString() = "^pelican crossing$")
        Find(Of Button)("removeSwatchButton").PerformClick()
        Assert.DoesNotContain(Saved().Root.Elements("swatch"), Function(s) s.@pattern = "^pelican crossing$")
        ' DoesNotContain rather than Empty, since the chosen bot may still give its own reply to
        ' the phrase.
        Assert.DoesNotContain("Birds ahead.", Type("pelican crossing"))
    End Sub

    <Fact>
    Public Sub NoneTurnsTheSwatchesOff()
        Try
            UseBot("None")
            Assert.Equal("None", Saved().Root.Element("bot").Value)
            ' With None chosen no reply at all is expected, not merely a different one.
            Assert.Empty(Type("good morning chatbot"))
        Finally
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub AimlAnswersFromTheContentsAndKeepsTheSession()
        UseBot("AIML")
        ' The expected text is built from the avatar's name, so the check holds whatever name the
        ' engine uses.
        Assert.Equal({"Hello! I am " & Engine.Avatar.Name & "."}, Type("Hi"))
        Assert.Equal({"Nice to meet you, Zed."}, Type("please call me Zed"))
        Dim session = Path.Combine(Engine.ContentsDirectory, "ChatBot", "AIML", "Bots", "session.xml")
        ' The AIML bot keeps its predicates in session.xml under the contents directory; the name
        ' given in the previous message must be stored there.
        Assert.Contains(XDocument.Load(session).Root.Elements("item"), Function(i) i.@name = "name" AndAlso i.@value = "Zed")
        ' Each message puts the host's user name back into the predicates before the bot answers.
        Assert.Equal({"Your name is " & Engine.MainCaller.User.Name & "."}, Type("what is my name"))
    End Sub

    <Fact>
    Public Sub PandorabotAnswersThroughTheService()
        Try
            UseBot("Pandorabot")
            SaveBotId("test-bot")
            ' Read back from the file to show the save click wrote the id.
            Assert.Equal("test-bot", Saved().Root.Element("botid").Value)
            Assert.Equal({"Hello! I am Chatbot."}, Type("hello there"))
            ' Unlike the AIML bot, this reply does not carry the host's user name.
            Assert.Equal({"Your name is friend."}, Type("what is my name"))
        Finally
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub PandorabotWithoutBotIdGivesNoReply()
        Try
            UseBot("Pandorabot")
            ' An empty id is saved on purpose; Empty then checks that no reply comes back at all.
            SaveBotId("")
            Assert.Empty(Type("hello"))
        Finally
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub VerbotAnswersFromTheKnowledgeBaseChosenOnThePage()
        Try
            UseBot("Verbot")
            Dim knowledge = Find(Of ComboBox)("selectVerbotComboBox")
            ' Choosing a knowledge base in the second combo box loads it at once: the next message
            ' is answered from it and the choice is saved under verbot.
            knowledge.SelectedIndex = knowledge.Items.IndexOf("Tutor")
            Assert.Equal({"Good day. Ready for a lesson?"}, Type("Hello!"))
            Assert.Equal("Tutor", Saved().Root.Element("verbot").Value)
            ' Switching base changes the next reply with no save click.
            knowledge.SelectedIndex = knowledge.Items.IndexOf("Friend")
            Assert.Equal({"Hello, friend! Nice to see you."}, Type("hello"))
        Finally
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub VerbotStartsTheProgramsOfAReply()
        ' A unique temporary folder per run, so marker files left from an earlier run cannot make
        ' the checks pass.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ChatBotTests-" & Guid.NewGuid.ToString("N"))).FullName
        Dim knowledge = Path.Combine(folder, "Marks.ckb")
        ' One knowledge line whose reply carries an embedded run tag and, after the bar, a
        ' command; each is meant to create its own marker file in the folder.
        File.WriteAllText(knowledge, "make marks = Marking. <run touch """ & folder & "/embedded""> | touch """ & folder & "/command""" & vbLf)
        Try
            UseBot("Verbot")
            ' Late binding through CObj reaches the plug-in's myVerbot field and loads the file
            ' directly, bypassing the page's combo box.
            CObj(Plugin).myVerbot.LoadKnowledge(knowledge)
            Assert.Equal({"Marking."}, Type("make marks"))
            ' The programs run apart from the reply, so the test polls up to 50 times at 100 ms,
            ' about five seconds, until both marker files exist.
            For i As Integer = 1 To 50
                If File.Exists(Path.Combine(folder, "embedded")) AndAlso File.Exists(Path.Combine(folder, "command")) Then Exit For
                Thread.Sleep(100)
            Next
            Assert.True(File.Exists(Path.Combine(folder, "embedded")))
            Assert.True(File.Exists(Path.Combine(folder, "command")))
        Finally
            ' Reloads the knowledge base named in the settings file, so later Verbot tests are
            ' answered from the saved choice again.
            CObj(Plugin).myVerbot.LoadKnowledge(Path.Combine(Engine.ContentsDirectory, "ChatBot", "Verbot", Plugin.SettingsFile.GetElementsByTagName("verbot")(0).InnerText & ".ckb"))
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingABotShowsItsControls()
        Try
            UseBot("Pandorabot")
            Assert.True(Find(Of TextBox)("BotIdTextBox").Visible)
            ' Only the chosen bot's controls are visible: the id box for Pandorabot, the knowledge
            ' combo box for Verbot.
            Assert.False(Find(Of ComboBox)("selectVerbotComboBox").Visible)
            UseBot("Verbot")
            Assert.False(Find(Of TextBox)("BotIdTextBox").Visible)
            Assert.True(Find(Of ComboBox)("selectVerbotComboBox").Visible)
            Assert.Equal("Verbot", Saved().Root.Element("bot").Value)
        Finally
            UseBot("AIML")
        End Try
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim box = Find(Of TextBox)("BotIdTextBox")
        ' OnMouseEnter is protected, so reflection calls it to act as if the pointer entered the
        ' box, which sets the panel's help text.
        GetType(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        Assert.Equal("The ID of your Pandorabots bot.", Engine.SettingsPanel.Information)
    End Sub

End Class
