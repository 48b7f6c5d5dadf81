' Adds contact lookup to the engine: Initialize registers a parser, several term types and a gear,
' builds the settings page, then fills the page list and speech choices. GetContacts rebuilds the
' list from two sources on every call, the plugin's settings XML and the Microsoft Contacts store,
' without caching or merging duplicates. ContactParser marks each spoken contact name with a
' ContactTerm, and the ContactGear methods take a command term plus, for lookups, that
' ContactTerm. The shared myPage is assigned only in Initialize and is later used by LoadContacts
' and AddNumber.
Imports Syn.Engine
Imports Microsoft.Communications.Contacts

Public Class ContactsManager
    Inherits SynPlugin

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Initialize()
        ' A failure at any step is only logged and skips every later step, LoadContacts included.
        Try
            'Add Parsers
            Me.Engine.AddParser(New ContactParser)
            'Automatic Parsers are used to handle unnatural machine-language or to improve efficiency.
            Me.Engine.AddAutoParser(New FindNumberTerm)
            Me.Engine.AddAutoParser(New FindAddressTerm)
            Me.Engine.AddGear(New ContactGear)
            Me.Engine.AddAutoParser(New ContactListTerm)
            Me.Engine.AddAutoParser(New AddNumberTerm)

            Me.Version = 2.0

            'Create a new instance of the Plugin's MetroPage
            myPage = New ContactMetroPage(Me)

            'Create an icon for our Plugin within the settings panel of Synesthesia
            Dim Icon As New SynIcon()
            Icon.Plugin = Me
            Icon.Page = myPage
            Icon.Title = SynText.Generate(Me, "icon:title")
            Icon.Description = SynText.Generate(Me, "icon:description")
            Icon.DisplayImage = My.Resources.ContactImage
            Me.Engine.SettingsPanel.AddIcon(Icon)

            ' A ready notice that is shown but not spoken, sent at high priority.
            Dim response As New SynResponse
            response.Message = SynText.Generate(Me, "icon:ready")
            response.Speak = False
            response.Priority = SynResponse.ResponsePriority.high
            Me.Engine.ServiceCaller.Respond(response)

            ' Runs last because it fills myPage's list box, which must already exist.
            LoadContacts()

        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)

        End Try

    End Sub


    ''' <summary>
    ''' Settings contacts always hold exactly one number entry, empty when the attribute is absent,
    ''' while store contacts hold every phone number and leave Address empty.
    ''' </summary>
    Public Class ContactItem
        Public Property Name As String = ""
        Public Property Number As New List(Of String)
        Public Property Address As String = ""
    End Class

    ''' <summary>
    ''' Shared so the nested gear can reach the page; it stays Nothing until Initialize runs, so
    ''' earlier use throws inside the caller's Try and is only logged.
    ''' </summary>
    Private Shared myPage As ContactMetroPage = Nothing
    Public Shared Function GetContacts() As List(Of ContactItem)
        Dim Contacts As New List(Of ContactItem)

        'First is loading old contacts into the system
        Try
            ' Found by name because this function is Shared and has no instance; GetAttribute
            ' returns "" for a missing attribute.
            Dim thisPlugin As SynPlugin = SynPlugin.GetPlugin("ContactsManager")
            For Each Node As Xml.XmlElement In thisPlugin.SettingsFile.GetElementsByTagName("contact")
                Dim contact As New ContactItem
                contact.Name = Node.GetAttribute("name")
                contact.Number.Add(Node.GetAttribute("number"))
                contact.Address = Node.GetAttribute("address")
                Contacts.Add(contact)
            Next

        Catch ex As Exception
            SynLogger.Log("ContactsManager", "GetContacts", ex)

        End Try

        ' A separate Try, so a failing contacts store still returns the settings contacts read
        ' above.
        Try
            'Create a ContactManger instance, used to interact with the MS Contacts
            Dim Manager As New ContactManager

            For Each msContact As Contact In Manager.GetContactCollection
                Dim newContact As New ContactItem

                ' A store contact without names keeps "", which ContactParser skips.
                If msContact.Names.Count > 0 Then newContact.Name = msContact.Names.Item(0).FormattedName

                For Each number As PhoneNumber In msContact.PhoneNumbers
                    newContact.Number.Add(number.Number)
                Next

                Contacts.Add(newContact)
            Next

        Catch ex As Exception
            SynLogger.Log("ContactsManager", "GetContacts", ex)

        End Try

        Return Contacts
    End Function

    Public Sub LoadContacts()
        Try
            Dim choices As New List(Of String)

            ' Every contact is listed on the page, whether or not the speech choices get loaded.
            For Each Item As ContactItem In GetContacts()
                choices.Add(SynText.Generate(Me, "LoadContacts", Item.Name.ToLower))
                myPage.contactListBox.AddItem(Item.Name)
            Next

            ' The first "choice" element must read as a Boolean; a missing element or other text
            ' throws, and the catch only logs it after the list box is already filled.
            If CBool(SettingsFile.GetElementsByTagName("choice").Item(0).InnerText) = True Then
                Me.Engine.SpeechRecognizer.LoadChoices(choices)

            End If

        Catch ex As Exception
            SynLogger.Log(Me, "LoadContacts", ex)

        End Try

    End Sub


    #Region "ContactParser"

    Public NotInheritable Class ContactParser
        Inherits SynParser

        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                For Each contact As ContactItem In GetContacts()
                    Dim Count As Integer = 0
                    ' Adds one ContactTerm for every occurrence of every contact's lowercased name,
                    ' taken literally, as a whole word. A contact without a name is skipped.
                    If contact.Name = "" Then Continue For
                    ' For "Ann Lee" the pattern is (?<!\w)(ann lee)(?!\w): "call ann lee now"
                    ' gives one match, while "annie" never matches "ann" because the lookahead
                    ' fails on "i".
                    Dim match As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, "(?<!\w)(" & Regex.Escape(contact.Name.ToLower) & ")(?!\w)")

                    For Count = 0 To match.Count - 1
                        Dim newContactTerm As New ContactTerm
                        newContactTerm.ContactName = contact.Name
                        ' The stored name, not the lowercased match, is kept, so gears compare it
                        ' case-insensitively against each contact.
                        caller.Context.AddData(newContactTerm, match.Item(Count))

                    Next

                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)

            End Try

        End Sub

    End Class
    Public Class ContactListTerm
        Inherits SynData

        Public Sub New()
            ' Each term type loads its patterns from the plugin looked up by name, so construction
            ' depends on that name resolving.
            Me.Data.LoadPatterns(SynPlugin.GetPlugin("ContactsManager"))
        End Sub
    End Class
    Public NotInheritable Class FindNumberTerm
        Inherits SynData

        Public Sub New()
            Me.Data.LoadPatterns(SynPlugin.GetPlugin("ContactsManager"))
        End Sub
    End Class
    Public NotInheritable Class FindAddressTerm
        Inherits SynData

        Public Sub New()
            Me.Data.LoadPatterns(SynPlugin.GetPlugin("ContactsManager"))
        End Sub
    End Class

    Public NotInheritable Class ContactTerm
        Inherits SynData

        ''' <summary>
        ''' Holds the name exactly as stored; empty only if the parser never set it.
        ''' </summary>
        Public Property ContactName As String = ""

    End Class

    #End Region


    Public NotInheritable Class AddNumberTerm
        Inherits SynData

        Public Sub New()
            Me.Data.LoadPatterns(SynPlugin.GetPlugin("ContactsManager"))
        End Sub
    End Class

    #Region "Gears"

    Public NotInheritable Class ContactGear
        Inherits SynGear

        Public Sub GiveNames(ByVal cmd As ContactListTerm)
            Try
                ' GetContacts runs again in the loop below, so both sources are read twice per
                ' request.
                If GetContacts.Count <> 0 Then
                    Dim Response As New SynResponse
                    Response.ToSpeak = SynText.Generate("ContactsManager", "giveNames:found")
                    Dim msg As String = ""
                    For Each contact As ContactItem In GetContacts()
                        ' Each name ends with a line break: contacts Ann and Bob give "Ann" CRLF
                        ' "Bob" CRLF, shown as text while only the fixed found phrase is spoken.
                        msg &= String.Concat(contact.Name, vbCrLf)
                    Next
                    Response.Message = msg
                    cmd.Data.Caller.Respond(Response)

                Else
                    cmd.Data.Caller.Respond("ContactsManager", "giveNames:notFound")

                End If

            Catch ex As Exception
                SynLogger.Log(Me, "GiveNames", ex)

            End Try
        End Sub

        Public Sub AddNumber(ByVal cmd As AddNumberTerm)
            Try
                'Get the Name.
                Dim OfPattern As String = "\b(of )\b"
                Dim IsPattern As String = "\b( is )\b"
                Dim isPattern2 As String = "\b(is )\b"

                ' For "the number of ann is 555 1234", Name falls between "of " and " is " as
                ' "ann", and Number follows "is " as "555 1234".
                Dim Name As String = SynText.TextBetweenPatterns(cmd.Data.Caller.Message, OfPattern, IsPattern)
                Dim Number As String = SynText.TextAfterPattern(cmd.Data.Caller.Message, isPattern2)

                ' The new contact goes through the settings page, so myPage must already exist
                ' from Initialize. The user is told when it was not stored.
                If myPage.AddContact(Name, Number, "") Then
                    cmd.Data.Caller.Respond("ContactsManager", "AddNumber:added")
                Else
                    cmd.Data.Caller.Respond("ContactsManager", "AddNumber:notAdded")
                End If

            Catch ex As Exception
                SynLogger.Log(Me, "AddNumber", ex)

            End Try

        End Sub

        Public Sub FindNumber(ByVal cmd As FindNumberTerm, ByVal name As ContactTerm)
            Try
                For Each Item As ContactItem In GetContacts()
                    ' Every matching contact gets its own reply, so a name present in both sources
                    ' answers twice, and a name matching nothing gets no reply at all.
                    If Item.Name.ToLower = name.ContactName.ToLower Then
                        Dim countN As Integer
                        Dim ListOfNumers As New List(Of String)

                        For countN = 0 To Item.Number.Count - 1
                            ListOfNumers.Add(Item.Number.Item(countN))
                        Next

                        ' Settings contacts always have one entry, so notFound is reached only for
                        ' store contacts without phone numbers.
                        If ListOfNumers.Count <> 0 Then
                            cmd.Data.Caller.Respond("ContactsManager", "FindNumber:found", name.ContactName, SynText.GetFormattedSentence(ListOfNumers))
                        Else
                            cmd.Data.Caller.Respond("ContactsManager", "FindNumber:notFound", name.ContactName)
                        End If

                    End If
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "FindNumber", ex)

            End Try

        End Sub

        Public Sub FindAddress(ByVal cmd As FindAddressTerm, ByVal name As ContactTerm)
            Try
                For Each Item As ContactItem In GetContacts()
                    ' Store contacts reply with an empty address, since GetContacts never fills it
                    ' for them.
                    If Item.Name.ToLower = name.ContactName.ToLower Then
                        cmd.Data.Caller.Respond("ContactsManager", "FindAddress", name.ContactName, Item.Address)
                    End If
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "FindAddress", ex)

            End Try

        End Sub

    End Class

    #End Region

End Class
