Imports System.Windows.Forms

''' <summary>
''' Tests drive the Email settings page and check both the engine's replies and the settings file
''' the page writes.
''' </summary>
Public Class EmailTests

    ''' <summary>Fills the account fields of a page and clicks Save.</summary>
    Private Sub SaveAccount(ByVal page As Control, ByVal address As String, ByVal password As String, ByVal confirmation As String)
        Find(page, "EmailBox").Text = address
        Find(page, "PasswordBox").Text = password
        Find(page, "RePasswordBox").Text = confirmation
        ' Raising Click runs the page's save handler as if the button were pressed.
        Raise(Find(page, "saveButton"), "Click")
    End Sub

    Private Function RepliesTo(ByVal action As Action) As List(Of String)
        ' Only responses added during the action are returned, so replies from other tests do not
        ' count.
        Dim before As Integer = Engine.Responses.Count
        action()
        Return Engine.Responses.Skip(before).Select(Function(r) r.Message).ToList()
    End Function

    <Fact>
    Public Sub PageShowsTheStoredAccountAndIntervals()
        Dim page As Control = OpenPage("Email")
        Assert.Equal("Email", IconOf("Email").Title)
        ' The stored intervals are shown in minutes; the slider test below shows they are saved in
        ' seconds.
        Assert.Equal("5", Find(page, "minimumEmailLabel").Text)
        Assert.Equal(15, Find(page, "maximumEmailBox").Value)
        Assert.Equal("Save", Find(page, "saveButton").Text)

        SaveAccount(page, "shown@example.org", "shown-secret", "shown-secret")
        ' A fresh page reads the file again, so its fields show what the save wrote.
        Dim reopened As Control = NewPage("Email")
        Assert.Equal("shown@example.org", Find(reopened, "EmailBox").Text)
        ' The reopened page shows the password as typed, so the stored value is decrypted on
        ' loading.
        Assert.Equal("shown-secret", Find(reopened, "PasswordBox").Text)
        Assert.Equal("shown-secret", Find(reopened, "RePasswordBox").Text)
    End Sub

    <Fact>
    Public Sub SaveWithMatchingPasswordsStoresThemEncrypted()
        Dim replies = RepliesTo(Sub() SaveAccount(NewPage("Email"), "saved@example.org", "saved-secret", "saved-secret"))
        Assert.Equal({"Your email account has been saved"}, replies)
        Assert.Equal("saved@example.org", SavedElement("Email", "username").InnerText)
        Dim stored As String = SavedElement("Email", "password").InnerText
        ' The stored value differs from the typed password, and Decrypt turns it back into that
        ' password.
        Assert.NotEqual("saved-secret", stored)
        Assert.Equal("saved-secret", SynHelper.Decrypt(stored, ""))
    End Sub

    <Fact>
    Public Sub DifferentPasswordsSaveNothing()
        Dim before As String = Saved("Email").OuterXml
        Dim replies = RepliesTo(Sub() SaveAccount(NewPage("Email"), "other@example.org", "one-secret", "two-secret"))
        Assert.Equal({"The passwords don't match, so nothing was saved"}, replies)
        ' The whole file is compared as XML text, so no part of it may change when the passwords
        ' differ.
        Assert.Equal(before, Saved("Email").OuterXml)
    End Sub

    <Fact>
    Public Sub AnEmptyFieldDoesNothing()
        Dim before As String = Saved("Email").OuterXml
        Dim replies = RepliesTo(Sub() SaveAccount(NewPage("Email"), "empty@example.org", "", "empty-secret"))
        ' An empty password gives no reply at all and leaves the file unchanged.
        Assert.Empty(replies)
        Assert.Equal(before, Saved("Email").OuterXml)
    End Sub

    <Fact>
    Public Sub FacebookAndTwitterAddressesSaveAsTheyChange()
        Dim page As Control = NewPage("Email")
        Find(page, "facebookBox").Text = "secret.fb@example.org"
        Find(page, "twitterBox").Text = "tweets@example.org"
        ' No save click here: each text change writes its field at once.
        Assert.Equal("secret.fb@example.org", SavedElement("Email", "facebook").InnerText)
        Assert.Equal("tweets@example.org", SavedElement("Email", "twitter").InnerText)
    End Sub

    <Fact>
    Public Sub IntervalSlidersSaveSecondsAndTheMinimumMovesTheMaximum()
        Dim page As Control = NewPage("Email")
        Dim minimum As TrackBar = Find(page, "minimumEmailBox"), maximum As TrackBar = Find(page, "maximumEmailBox")
        minimum.Value = 7
        ' Setting Value does not raise Scroll, so the test raises it to run the page's handler.
        Raise(minimum, "Scroll")
        ' A minimum of 7 above the old maximum of 15 is not possible, so wait: the maximum is set
        ' to 7 as well, and both are saved in seconds, 7 × 60 = 420.
        Assert.Equal(7, maximum.Value)
        Assert.Equal("420", SavedElement("Email", "emailservice").GetAttribute("minimum"))
        Assert.Equal("420", SavedElement("Email", "emailservice").GetAttribute("maximum"))
        maximum.Value = 20
        Raise(maximum, "Scroll")
        ' 20 minutes × 60 = 1200 seconds, while the minimum stays at 420.
        Assert.Equal("1200", SavedElement("Email", "emailservice").GetAttribute("maximum"))
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim page As Control = IconOf("Email").Page
        ' The page and its save button each set their own help text, so the panel's text changes
        ' as the pointer moves between them.
        Raise(page, "MouseEnter")
        Assert.StartsWith("Enter your email account", Engine.SettingsPanel.Information)
        Raise(Find(page, "saveButton"), "MouseEnter")
        Assert.StartsWith("Saves the email address", Engine.SettingsPanel.Information)
    End Sub

End Class
