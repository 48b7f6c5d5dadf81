Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Syn.Engine.Events

Public Class MessagingTests

    ''' <summary>The plug-in's MSN client (an MsnMessenger).</summary>
    Private Function MsnClient() As Object
        Dim plugin As SynPlugin = Engine.Plugins("Messaging")
        ' myMessenger is a non-public field of the plug-in, read through reflection.
        Return plugin.GetType().GetField("myMessenger", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(plugin)
    End Function

    Private Function Said(ByVal text As String) As Boolean
        ' Searches a ToList copy, so a response added by another thread during the search cannot
        ' break the enumeration.
        Return Engine.Responses.ToList().Any(Function(r) r.Message = text)
    End Function

    ''' <summary>Fills an account of the page (prefix G for Google, M for MSN) and clicks its Save.</summary>
    Private Sub SaveAccount(ByVal page As Control, ByVal prefix As String, ByVal user As String, ByVal password As String, ByVal confirmation As String)
        Find(page, prefix & "UserTextBox").Text = user
        Find(page, prefix & "PasswordTextBox").Text = password
        Find(page, prefix & "PasswordConfirmTextBox").Text = confirmation
        Find(page, prefix & "StatusTextBox").Text = "Status of " & user
        Raise(Find(page, If(prefix = "G", "saveGoogleButton", "saveMsnButton")), "Click")
    End Sub

    <Fact>
    Public Sub SignsInAtStartWhenTheSwitchIsOn()
        Assert.True(Said("Logging in to MSN Services"))
        ' This relies on the shared host having logged in during load, with the switch on in the
        ' shipped settings.
        Assert.True(MsnClient().LoggedIn)
    End Sub

    <Fact>
    Public Sub NoSignInWhenTheSwitchIsOff()
        Dim plugin As SynPlugin = Engine.Plugins("Messaging")
        Dim switch As Xml.XmlNode = plugin.SettingsFile.GetElementsByTagName("switch").Item(0)
        ' The switch is set off only in the loaded settings, and Finally turns it back on.
        switch.InnerText = "False"
        Try
            ' A separate client is built with the plug-in, so the shared client that is already
            ' logged in is left alone.
            Dim other As Object = Activator.CreateInstance(MsnClient().GetType(), plugin)
            Dim before As Integer = Engine.Responses.Count
            other.Login(Engine.ServiceCaller)
            ' With the switch off, Login adds no response at all and stays logged out.
            Assert.Equal(before, Engine.Responses.Count)
            Assert.False(other.LoggedIn)
        Finally
            switch.InnerText = "True"
        End Try
    End Sub

    <Fact>
    Public Sub AddsTheContactsAsUsers()
        Dim anna = Engine.Users.First(Function(u) u.IMList.Contains("anna@example.org"))
        ' A contact with two names becomes a single user who holds both names.
        Assert.Equal({"Anna Smith", "Annie"}, anna.NameList)
        Assert.Equal({"anna@example.org"}, anna.EmailList)
        Assert.Equal({"Ben Jones"}, Engine.Users.First(Function(u) u.IMList.Contains("ben@example.org")).NameList)
    End Sub

    <Fact>
    Public Sub AnnouncesTheContactsOnline()
        Assert.True(Said("Anna Smith is now Online"))
        Assert.True(Said("Ben Jones is now Away"))
        ' Contacts that are offline are not announced.
        Assert.False(Said("Carl Brown is now Offline"))
    End Sub

    <Fact>
    Public Sub AnswersAnIncomingMessageBackToTheContact()
        ' A fresh id ties this ping to its pong, so lines from earlier tests on the chat cannot
        ' match.
        Dim id As String = Guid.NewGuid.ToString("N")
        Dim answer As EventHandler(Of NoResponseReceivedEventArgs) =
            Sub(sender, e)
                ' The handler answers only its own ping, and it responds through the message's
                ' caller, so the reply goes back to the contact over MSN.
                If e.Message = "ping " & id Then e.Caller.Respond("pong " & id)
            End Sub
        AddHandler Engine.NoPrimaryResponseReceived, answer
        Try
            Using chat = MsnChat.Open(), reader As New StreamReader(chat.GetStream()), writer As New StreamWriter(chat.GetStream())
                writer.AutoFlush = True
                writer.WriteLine("anna@example.org: ping " & id)
                Dim line As String
                Do
                    line = reader.ReadLine()
                Loop Until line Is Nothing OrElse line.EndsWith(id)
                Assert.Equal("assistant@example.org: pong " & id, line)
            End Using
            ' The plug-in shows the reply (DisplayResponse) just after sending it.
            Dim reply As SynResponse = Nothing
            ' The reply is shown only after it has been sent, so the test polls up to 50 × 100 ms
            ' = 5 seconds for it.
            For tries As Integer = 1 To 50
                reply = Engine.Responses.ToList().LastOrDefault(Function(r) r.Message = "pong " & id)
                If reply IsNot Nothing Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("Replied to anna@example.org", reply.Description)
        Finally
            RemoveHandler Engine.NoPrimaryResponseReceived, answer
        End Try
    End Sub

    <Fact>
    Public Sub SignsOutAtStop()
        Dim plugin As SynPlugin = Engine.Plugins("Messaging")
        ' Stopping is a non-public event field on the engine, and its delegate is read through
        ' reflection so each handler can be filtered by target.
        Dim stopping = CType(GetType(SynEngine).GetField("Stopping", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Engine), [Delegate])
        Using chat = MsnChat.Open()
            Try
                Dim before As Integer = Engine.Responses.Count
                ' Only the Messaging plug-in's handler runs, so the shared host keeps going.
                For Each handler In stopping.GetInvocationList().Where(Function(d) d.Target Is plugin)
                    ' DynamicInvoke passes the engine as the sender along with empty event
                    ' arguments, the same as a real stop.
                    handler.DynamicInvoke(Engine, EventArgs.Empty)
                Next
                Assert.Equal({"Logged out of MSN services"}, Engine.Responses.Skip(before).Select(Function(r) r.Message))
                ' The chat is closed: readable with nothing to read.
                Assert.True(chat.Client.Poll(10000000, Net.Sockets.SelectMode.SelectRead) AndAlso chat.Client.Available = 0)
            Finally
                ' Logging in again restores the shared host's state for the tests that follow.
                MsnClient().Login(Engine.ServiceCaller)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PageShowsTheStoredAccounts()
        Dim page As Control = OpenPage("Messaging")
        Assert.Equal("Messaging", IconOf("Messaging").Title)
        Assert.Equal("MSN Email ID", Find(page, "msnUsernameLabel").Text)
        ' The page's checkboxes reflect the stored accounts: MSN is enabled and Google is not.
        Assert.True(CType(Find(page, "enableMsnCheckBox"), CheckBox).Checked)
        Assert.False(CType(Find(page, "enableGoogleCheckBox"), CheckBox).Checked)
        Assert.Equal("Available", Find(page, "MStatusTextBox").Text)
    End Sub

    <Fact>
    Public Sub SavingTheGoogleAccountStoresItEncrypted()
        Dim page As Control = NewPage("Messaging")
        SaveAccount(page, "G", "talker@example.org", "g-secret", "g-secret")
        Assert.Equal("Settings Saved", Engine.Responses.Last().Message)
        Dim jabber = SavedElement("Messaging", "jabber")
        Assert.Equal("talker@example.org", jabber("username").InnerText)
        ' The stored password is not plain text, but it decrypts back to what was typed.
        Assert.Equal("g-secret", SynHelper.Decrypt(jabber("password").InnerText, ""))
        Assert.NotEqual("g-secret", jabber("password").InnerText)
        Assert.Equal("Status of talker@example.org", jabber("message").InnerText)
        ' A new page shows the stored password decrypted in its box.
        Assert.Equal("g-secret", Find(NewPage("Messaging"), "GPasswordTextBox").Text)

        Dim save As Control = Find(page, "saveGoogleButton")
        ' After a save, Save stays disabled until a field changes.
        Assert.False(save.Enabled)
        Find(page, "GStatusTextBox").Text = "Away for lunch"
        Assert.True(save.Enabled)
    End Sub

    <Fact>
    Public Sub SavingTheMsnAccountStoresItEncrypted()
        Dim page As Control = NewPage("Messaging")
        SaveAccount(page, "M", "messenger@example.org", "m-secret", "m-secret")
        Assert.Equal("Settings Saved", Engine.Responses.Last().Message)
        Dim msn = SavedElement("Messaging", "msn")
        Assert.Equal("messenger@example.org", msn("username").InnerText)
        Assert.Equal("m-secret", SynHelper.Decrypt(msn("password").InnerText, ""))
        Assert.Equal("Status of messenger@example.org", msn("message").InnerText)

        Dim save As Control = Find(page, "saveMsnButton")
        Assert.False(save.Enabled)
        Find(page, "MPasswordConfirmTextBox").Text = "m-secret2"
        Assert.True(save.Enabled)
    End Sub

    <Fact>
    Public Sub DifferentPasswordsSaveNothing()
        Dim before As String = Saved("Messaging").OuterXml
        Dim replies As Integer = Engine.Responses.Count
        SaveAccount(NewPage("Messaging"), "M", "nobody@example.org", "one-secret", "two-secret")
        ' When the password and its confirmation differ, no response is added and the saved XML
        ' stays exactly the same.
        Assert.Equal(replies, Engine.Responses.Count)
        Assert.Equal(before, Saved("Messaging").OuterXml)
    End Sub

    <Fact>
    Public Sub TogglesSave()
        Dim page As Control = NewPage("Messaging")
        Dim google As CheckBox = Find(page, "enableGoogleCheckBox"), msn As CheckBox = Find(page, "enableMsnCheckBox")
        google.Checked = True
        msn.Checked = False
        ' Each checkbox saves at once, as a lowercase enabled attribute on its account element.
        Assert.Equal("true", SavedElement("Messaging", "jabber").GetAttribute("enabled"))
        Assert.Equal("false", SavedElement("Messaging", "msn").GetAttribute("enabled"))
        google.Checked = False
        msn.Checked = True
        Assert.Equal("false", SavedElement("Messaging", "jabber").GetAttribute("enabled"))
        Assert.Equal("true", SavedElement("Messaging", "msn").GetAttribute("enabled"))
    End Sub

End Class
