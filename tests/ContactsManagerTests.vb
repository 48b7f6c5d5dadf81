Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Linq

''' <summary>
''' Tests the ContactsManager plug-in through typed lines and its settings page; contacts come from
''' two sources, the plug-in's settings file and a Windows contacts folder built per test in a
''' temporary profile.
''' </summary>
Public Class ContactsManagerTests

    Private Shared ReadOnly Property Plugin As SynPlugin
        Get
            Return Engine.Plugins("ContactsManager")
        End Get
    End Property

    Private Shared Function Find(Of T As Control)(ByVal name As String) As T
        ' The icon is matched to the plug-in by reference and its page shown before the search, so
        ' the page's controls are loaded.
        Dim icon = Engine.SettingsPanel.Icons.First(Function(i) i.Plugin Is Plugin)
        Engine.SettingsPanel.ShowPage(icon)
        ' Searches nested controls too; Single fails if the name is missing or appears more than
        ' once.
        Return CType(icon.Page.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Saved() As XDocument
        Return XDocument.Load(Plugin.SettingsFilePath)
    End Function

    ''' <summary>Runs the action with a user profile folder whose Contacts folder holds one .contact file per
    ''' name (with the numbers after it), where Windows keeps the user's contacts.</summary>
    Private Shared Sub WithWindowsContacts(ByVal contacts As Dictionary(Of String, String()), ByVal action As Action)
        ' A unique temporary profile per call keeps each test's Windows contacts apart.
        Dim profile = Path.Combine(Path.GetTempPath(), "ContactsTests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(profile, "Contacts"))
        Dim c As XNamespace = "http://schemas.microsoft.com/Contact"
        For Each contact In contacts
            ' Each file is a contact document in the Windows contact namespace, holding the
            ' formatted name and one PhoneNumber element per number; an empty array gives an empty
            ' number collection.
            Dim document As New XDocument(New XElement(c + "contact",
                New XElement(c + "NameCollection", New XElement(c + "Name", New XElement(c + "FormattedName", contact.Key))),
                New XElement(c + "PhoneNumberCollection", contact.Value.Select(Function(n) New XElement(c + "PhoneNumber", New XElement(c + "Number", n))))))
            ' The file is named after the contact, so a name with parentheses still has to form a
            ' valid file name.
            document.Save(Path.Combine(profile, "Contacts", contact.Key & ".contact"))
        Next
        Dim before = Environment.GetEnvironmentVariable("USERPROFILE")
        ' USERPROFILE is swapped only while the action runs, so the plug-in finds the Contacts
        ' folder under the temporary profile.
        Environment.SetEnvironmentVariable("USERPROFILE", profile)
        Try
            action()
        Finally
            ' Restored in Finally so a failing assertion does not leave later tests pointing at
            ' the temporary profile.
            Environment.SetEnvironmentVariable("USERPROFILE", before)
        End Try
    End Sub

    <Fact>
    Public Sub SendsItsReadyMessage()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Contacts Manager is ready")
    End Sub

    <Fact>
    Public Sub ListsTheContactsOfBothSources()
        WithWindowsContacts(New Dictionary(Of String, String()) From {{"Wanda Marsh", {"555 7001"}}},
            Sub()
                ' The count taken before typing is the index of the first new response, which is
                ' the list reply.
                Dim before = Engine.Responses.Count
                Type("list my contacts")
                Dim reply = Engine.Responses(before)
                ' Spoken text and shown message differ: only the message carries the names, each
                ' ending with CR LF.
                Assert.Equal("Here are your contacts.", reply.ToSpeak)
                ' One expected name comes from the settings file and the other from the Windows
                ' folder, so the list merges both sources.
                Assert.Contains("Ann Lee" & vbCrLf, reply.Message)
                Assert.Contains("Wanda Marsh" & vbCrLf, reply.Message)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaysSoWhenThereAreNoContacts()
        ' ToList copies the nodes first, since GetElementsByTagName returns a live list that would
        ' shift while its nodes are removed.
        Dim contacts = Plugin.SettingsFile.GetElementsByTagName("contact").Cast(Of XmlNode).ToList()
        contacts.ForEach(Sub(n) Plugin.SettingsFile.DocumentElement.RemoveChild(n))
        Try
            ' With both sources empty, the reply says there are no contacts.
            WithWindowsContacts(New Dictionary(Of String, String()), Sub() Assert.Equal({"You have no contacts."}, Type("list my contacts")))
        Finally
            ' The same node objects are appended back, so the file's contacts return after the
            ' test, now at the end of the document.
            contacts.ForEach(Sub(n) Plugin.SettingsFile.DocumentElement.AppendChild(n))
        End Try
    End Sub

    <Fact>
    Public Sub GivesTheNumberOfAContact()
        Assert.Equal({"The number of Ann Lee is 555 0101."}, Type("what is the number of ann lee"))
    End Sub

    <Fact>
    Public Sub GivesEveryNumberOfAWindowsContact()
        WithWindowsContacts(New Dictionary(Of String, String()) From {{"Vera Nash", {"555 7101", "555 7102"}}, {"Otto Blank", {}}, {"Kim (work)", {"555 7103"}}},
            Sub()
                ' Several numbers are joined with "and", a contact with none gets its own
                ' sentence, and a name with parentheses is matched as written.
                Assert.Equal({"The number of Vera Nash is 555 7101 and 555 7102."}, Type("what is the number of Vera Nash"))
                Assert.Equal({"Otto Blank has no phone number."}, Type("what is the number of otto blank"))
                Assert.Equal({"The number of Kim (work) is 555 7103."}, Type("what is the number of kim (work)"))
            End Sub)
    End Sub

    <Fact>
    Public Sub GivesTheAddressOfAContact()
        Assert.Equal({"The address of Ann Lee is 12 Elm Street, Springfield."}, Type("what's the address of Ann Lee"))
    End Sub

    <Fact>
    Public Sub AddsTheNumberOfASentence()
        ' A statement of the form "the number of X is N" adds the contact; Contains allows other
        ' replies alongside.
        Assert.Contains("The contact is added.", Type("the number of Nell Ivy is 555 7201"))
        ' A contact added by sentence is stored with an empty address attribute.
        Assert.Contains(Saved().Root.Elements("contact"), Function(e) e.@name = "Nell Ivy" AndAlso e.@number = "555 7201" AndAlso e.@address = "")
        ' The page's list box is updated as well as the file.
        Assert.Contains(Find(Of ListBox)("contactListBox").Items.Cast(Of Object), Function(i) i.ToString() = "Nell Ivy")
        Assert.Equal({"The number of Nell Ivy is 555 7201."}, Type("what is the number of nell ivy"))
        ' A second add for the same name in another case is refused; the Single check below shows
        ' the file still holds one entry.
        Assert.Equal({"I could not add the contact."}, Type("the number of nell ivy is 555 7299"))
        Assert.Single(Saved().Root.Elements("contact"), Function(e) e.@name.ToLower = "nell ivy")
    End Sub

    <Fact>
    Public Sub RecognisesContactNamesInAnyMessage()
        Type("Bob Stone met ann lee and BOB STONE")
        ' Items are picked by type name and read late bound, since the term type is not referenced
        ' here.
        Dim names = Engine.MainCaller.Context.Items.Where(Function(d) d.GetType().Name = "ContactTerm").Select(Function(d) CStr(CObj(d).ContactName)).ToList()
        ' Each mention counts, repeats included, and names come back in their stored case; sorting
        ' makes the check independent of match order.
        Assert.Equal({"Ann Lee", "Bob Stone", "Bob Stone"}, names.OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub LoadsSpeechChoicesWhenChoiceIsTrue()
        ' With the choice setting True, one question per contact is loaded as a speech choice.
        Assert.Contains("what is the number of ann lee", Engine.SpeechRecognizer.Choices)
        Assert.Contains("what is the number of bob stone", Engine.SpeechRecognizer.Choices)
    End Sub

    <Fact>
    Public Sub PageAddsAContactWithItsAddress()
        Find(Of TextBox)("nameTextBox").Text = "Iris Kemp"
        Find(Of TextBox)("phoneNumberTextBox").Text = "555 7301"
        Find(Of TextBox)("addressTextBox").Text = "3 Mill Lane"
        Find(Of Button)("addButton").PerformClick()
        Assert.Contains(Saved().Root.Elements("contact"), Function(e) e.@name = "Iris Kemp" AndAlso e.@number = "555 7301" AndAlso e.@address = "3 Mill Lane")
        ' Cleared boxes show the add went through.
        Assert.Equal("", Find(Of TextBox)("nameTextBox").Text)
        Assert.Equal({"The address of Iris Kemp is 3 Mill Lane."}, Type("what is the address of iris kemp"))
    End Sub

    <Fact>
    Public Sub PageNeedsANameAndANumber()
        Try
            Find(Of TextBox)("nameTextBox").Text = "Hal Moss"
            Find(Of TextBox)("addressTextBox").Text = "9 Pier Road"
            Find(Of Button)("addButton").PerformClick()
            Assert.DoesNotContain(Saved().Root.Elements("contact"), Function(e) e.@name = "Hal Moss")
            ' Without a number nothing is saved and the boxes keep their text, so Finally clears
            ' them for later tests.
            Assert.Equal("Hal Moss", Find(Of TextBox)("nameTextBox").Text)
        Finally
            Find(Of TextBox)("nameTextBox").Clear()
            Find(Of TextBox)("addressTextBox").Clear()
        End Try
    End Sub

    <Fact>
    Public Sub PageRemovesTheSelectedContact()
        Find(Of TextBox)("nameTextBox").Text = "Gus Hale"
        Find(Of TextBox)("phoneNumberTextBox").Text = "555 7401"
        Find(Of Button)("addButton").PerformClick()
        Dim list = Find(Of ListBox)("contactListBox")
        ' The list shows contacts by name, so the item is found through ToString and selected
        ' before the remove click.
        list.SelectedItem = list.Items.Cast(Of Object).First(Function(i) i.ToString() = "Gus Hale")
        Find(Of Button)("removeButton").PerformClick()
        Assert.DoesNotContain(Saved().Root.Elements("contact"), Function(e) e.@name = "Gus Hale")
        Assert.DoesNotContain(list.Items.Cast(Of Object), Function(i) i.ToString() = "Gus Hale")
        ' DoesNotContain, since the question may still get some other reply after removal.
        Assert.DoesNotContain("The number of Gus Hale is 555 7401.", Type("what is the number of gus hale"))
    End Sub

    <Fact>
    Public Sub PageSavesTheVoiceChoicesCheckBox()
        Dim box = Find(Of CheckBox)("addVoiceCheckBox")
        Try
            ' Each change of the check box writes the choice at once; Finally restores True so the
            ' speech-choice test still holds.
            box.Checked = False
            Assert.Equal("False", Saved().Root.Element("choice").Value)
        Finally
            box.Checked = True
        End Try
        Assert.Equal("True", Saved().Root.Element("choice").Value)
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim button = Find(Of Button)("removeButton")
        ' Reflection calls the protected OnMouseEnter to act as if the pointer entered the button.
        GetType(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
        Assert.Equal("Removes the selected contact.", Engine.SettingsPanel.Information)
    End Sub

End Class
