' Edits a contact list kept as XML in the owner's settings document, saving through the owner
' after each change. The constructor loads the voice checkbox from the first choice element and
' fills captions with generated text; the checkbox handler writes that flag back. Adding appends a
' contact element with name, number and address attributes and lists the name, while removing
' deletes the first contact whose name equals the selected item. Mouse-enter handlers show help
' text in the engine's settings panel.
Imports System.Xml
Imports Syn.Engine

Public Class ContactMetroPage
    Private myOwner As ContactsManager

    Public Sub New(theOwner As ContactsManager)
        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            myOwner = theOwner

            ' CBool reads the "True"/"False" strings the checkbox handler writes. myOwner must be
            ' set first because setting Checked raises that handler, which reads it. A missing
            ' choice element throws here, leaving the captions below unset and only a log entry.
            If CBool(myOwner.SettingsFile.GetElementsByTagName("choice").Item(0).InnerText) Then
                addVoiceCheckBox.Checked = True
            End If
            addVoiceCheckBox.Text = SynText.Generate(myOwner, "page:addVoiceCheckBox")
            knownContactsLabel.Text = SynText.Generate(myOwner, "page:knownContactsLabel")
            removeButton.Text = SynText.Generate(myOwner, "page:removeButton")

            addButton.Text = SynText.Generate(myOwner, "page:addButton")
            nameLabel.Text = SynText.Generate(myOwner, "page:nameLabel")
            phoneNumberLabel.Text = SynText.Generate(myOwner, "page:phoneNumberLabel")
            addressLabel.Text = SynText.Generate(myOwner, "page:addressLabel")

        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub


    Private Sub addVoiceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles addVoiceCheckBox.CheckedChanged
        Try
            ' Changes made while the owner is not ready are shown but not stored.
            If myOwner.IsReady Then
                If addVoiceCheckBox.Checked Then
                    myOwner.SettingsFile.GetElementsByTagName("choice").Item(0).InnerText = Boolean.TrueString
                Else
                    myOwner.SettingsFile.GetElementsByTagName("choice").Item(0).InnerText = Boolean.FalseString
                End If
                myOwner.SaveSettings()

            End If

        Catch ex As Exception
            SynLogger.Log(Me, "addVoiceCheckBox_CheckedChanged", ex)
        End Try
    End Sub


    Private Sub removeButton_Click(sender As Object, e As EventArgs) Handles removeButton.Click
        Try
            For Each contact As XmlNode In myOwner.SettingsFile.GetElementsByTagName("contact")
                ' The comparison is exact and case-sensitive; with nothing selected, SelectedItem
                ' is Nothing and the exception is only logged.
                If contact.Attributes("name").InnerText = contactListBox.SelectedItem.Text Then
                    myOwner.SettingsFile.DocumentElement.RemoveChild(contact)
                    myOwner.SaveSettings()
                    contactListBox.RemoveItem(contactListBox.SelectedItem)
                    ' Only the first match is removed, and the loop stops right after the document
                    ' was changed.
                    Exit For
                End If
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "removeButton_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' True when the contact was stored.
    ''' </summary>
    Public Function AddContact(name As String, number As String, address As String) As Boolean
        Try
            ' Name and number are required; the address may be empty. A name that a contact
            ' already has, whatever its case, is not stored again.
            If (name <> "") And (number <> "") And Not ContactsManager.GetContacts().Exists(Function(c) c.Name.ToLower = name.ToLower) Then

                ' For example, with "Anna" stored, "ANNA" fails the check above and the method
                ' returns False without touching the document.
                Dim theContact As XmlElement = myOwner.SettingsFile.CreateElement("contact")
                theContact.SetAttribute("name", name)
                theContact.SetAttribute("number", number)
                theContact.SetAttribute("address", address)
                myOwner.SettingsFile.DocumentElement.AppendChild(theContact)
                myOwner.SaveSettings()
                contactListBox.AddItem(name)

                ' Fields are cleared only on success, so rejected input stays for correction.
                nameTextBox.Clear()
                phoneNumberTextBox.Clear()
                addressTextBox.Clear()
                Return True
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "AddContact", ex)
        End Try
        ' Reached on rejected input or after a logged failure; in the latter case, the element may
        ' already be appended.
        Return False
    End Function
    Private Sub addButton_Click(sender As Object, e As EventArgs) Handles addButton.Click
        ' The result is ignored, so a rejected entry shows only as uncleared fields.
        AddContact(nameTextBox.Text, phoneNumberTextBox.Text, addressTextBox.Text)
    End Sub

    Private Sub ContactMetroPage_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' Each mouse-enter handler shows the generated help text keyed to its control.
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:contactPage"))
    End Sub

    Private Sub addButton_MouseEnter(sender As Object, e As EventArgs) Handles addButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:addButton"))
    End Sub

    Private Sub contactListBox_MouseEnter(sender As Object, e As EventArgs) Handles contactListBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:contactListBox"))
    End Sub

    Private Sub removeButton_MouseEnter(sender As Object, e As EventArgs) Handles removeButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:removeButton"))
    End Sub
End Class
