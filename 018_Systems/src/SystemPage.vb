' Shows and edits system settings held in the owner's XML settings document: reminder entries from
' "agenda" elements and two folder paths. The constructor fills the reminder list and folder boxes
' from that document, then sets the captions through SynText. The click handlers change the same
' document in place and then call the owner's SaveSettings. The mouse-enter handlers show hover
' text on the engine's settings panel. The page keeps no copy of the settings, so the owner's
' document is the only shared state.
Imports Syn.Engine
Imports Syn.Theme
Imports Syn.Utility
Imports System.Xml

Public Partial Class SystemPage

    ''' <summary>
    ''' Set once in the constructor. Every handler reaches the settings document, the save routine,
    ''' the engine and text generation through it.
    ''' </summary>
    Private myOwner As Systems

    Public Sub New(ByVal owner As Systems)
        Try
            InitializeComponent()

            myOwner = owner
            ' A missing folder element leaves its text box empty, and the other one is still
            ' filled. Reminders load first, and the labels below still get their text.
            Try
                With myOwner.SettingsFile
                    For Each element As Xml.XmlElement In .GetElementsByTagName("agenda")
                        ' The display text joins time and text with "::", and the value is the
                        ' text alone. For example, time "08:00" with text "Standup" shows
                        ' "08:00::Standup" and stores the value "Standup". Removal later matches
                        ' on that value.
                        AddItem(element.GetAttribute("time") & "::" & element.InnerText, element.InnerText)
                    Next
                    ' The ?. operator gives Nothing when the element is absent, so the box is left
                    ' empty instead of throwing.
                    screenshotFolderTextBox.Text = .GetElementsByTagName("screenshotfolder").Item(0)?.InnerText
                    wallpaperFolderTextBox.Text = .GetElementsByTagName("wallpaperfolder").Item(0)?.InnerText
                End With
            Catch ex As Exception

            End Try

            screenshotFolderLabel.Text = SynText.Generate(myOwner, "page:screenshotFolderLabel")
            screenshotBrowseButton.Text = SynText.Generate(myOwner, "page:screenshotBrowseButton")

            wallpaperFolderLabel.Text = SynText.Generate(myOwner, "page:wallpaperFolderLabel")
            wallpaperBrowseButton.Text = SynText.Generate(myOwner, "page:wallpaperBrowseButton")

            remindersLabel.Text = SynText.Generate(myOwner, "page:remindersLabel")
            removeReminderButton.Text = SynText.Generate(myOwner, "page:removeReminderButton")

        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    Sub AddItem(ByVal display As String, ByVal value As String)
        Try
            ' The check is on the value, so two agenda entries with the same text but different
            ' times are listed only once.
            If Not remindersListBox.ContainsItem(value) Then
                remindersListBox.AddItem(display, value)
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "AddItem", ex)
        End Try
    End Sub

    Private Sub screenshotBrowseButton_Click(sender As System.Object, e As System.EventArgs) Handles screenshotBrowseButton.Click
        Try
            Dim explorer As New FolderBrowserDialog

            If explorer.ShowDialog() = Windows.Forms.DialogResult.OK Then
                screenshotFolderTextBox.Text = explorer.SelectedPath
                ' This writes into the first screenshotfolder element. If that element is absent,
                ' Item(0) is Nothing, the exception is logged, and nothing is saved.
                myOwner.SettingsFile.GetElementsByTagName("screenshotfolder").Item(0).InnerText = screenshotFolderTextBox.Text
                myOwner.SaveSettings()
                myOwner.Engine.MainCaller.Respond(SynText.Generate(myOwner, "screenshotBrowseButton:click"))
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "screenshotBrowseButton_Click", ex)
        End Try
    End Sub

    Private Sub wallpaperBrowseButton_Click(sender As System.Object, e As System.EventArgs) Handles wallpaperBrowseButton.Click
        Try
            Dim explorer As New FolderBrowserDialog

            If explorer.ShowDialog() = Windows.Forms.DialogResult.OK Then
                wallpaperFolderTextBox.Text = explorer.SelectedPath

                ' Both folder elements are rewritten from their text boxes before the save, so the
                ' screenshot path is written again with the box's current content.
                myOwner.SettingsFile.GetElementsByTagName("screenshotfolder").Item(0).InnerText = screenshotFolderTextBox.Text
                myOwner.SettingsFile.GetElementsByTagName("wallpaperfolder").Item(0).InnerText = wallpaperFolderTextBox.Text

                myOwner.SaveSettings()
                myOwner.Engine.MainCaller.Respond("Settings saved.")
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "wallpaperBrowseButton_Click", ex)
        End Try
    End Sub

    Private Sub removeReminderButton_Click(sender As System.Object, e As System.EventArgs) Handles removeReminderButton.Click
        Try
            For Each reminder As Xml.XmlNode In myOwner.SettingsFile.GetElementsByTagName("agenda")
                ' The match ignores case, so a selected value "Standup" matches an element whose
                ' text is "standup".
                If reminder.InnerText.ToLower = remindersListBox.SelectedItem.Value.ToLower Then
                    myOwner.SettingsFile.DocumentElement.RemoveChild(reminder)
                    remindersListBox.RemoveItem(remindersListBox.SelectedItem)
                    myOwner.SaveSettings()
                    ' Stopping after the first match leaves any duplicate entries in the document,
                    ' and it avoids continuing to walk the node list after a node has been removed
                    ' from it.
                    Exit For
                End If
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "removeReminderButton_Click", ex)
        End Try
    End Sub


    Private Sub SystemPage_MouseEnter(sender As System.Object, e As System.EventArgs) Handles MyBase.MouseEnter
        ' Hovering over the page replaces the panel's information text with this page's
        ' description. The handlers below do the same for each button.
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:SystemPage"))
    End Sub

    Private Sub wallpaperBrowseButton_MouseEnter(sender As System.Object, e As System.EventArgs) Handles wallpaperBrowseButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:wallpaperBrowseButton"))
    End Sub

    Private Sub screenshotBrowseButton_MouseEnter(sender As System.Object, e As System.EventArgs) Handles screenshotBrowseButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:screenshotBrowseButton"))
    End Sub

    Private Sub removeReminderButton_MouseEnter(sender As System.Object, e As System.EventArgs) Handles removeReminderButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:removeReminderButton"))
    End Sub
End Class
