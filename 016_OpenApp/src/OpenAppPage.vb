Imports System.IO
Imports System.Xml
Imports Syn.Engine

''' <summary>
''' Settings page of the OpenApp plugin. Every add or remove changes myOwner.SettingsFile in memory,
''' saves it at once, then updates the matching list box. The list boxes show only the name
''' attribute, and removal matches on that name.
''' </summary>
Public Class OpenAppPage
    ' Variale referencing to Openapp this page belongs to
    Friend myOwner As OpenApp

    ''' <summary>
    ''' The owner must already have its SettingsFile loaded and its Engine set, since both are read
    ''' here and in every handler.
    ''' </summary>
    Public Sub New(ByVal owner As OpenApp)
        ' The Classifier lookup has its own Try, so if GetFiles fails the site, app, folder and
        ' search lists are still filled. The label texts below are set after the inner Try, so
        ' they are still applied when the settings loops fail.
        Try
            ' This call is required by the designer.
            myOwner = owner
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call

            Try

                ' Declare a list which contains a number off file information, whether they are applications, websites or folders
                Dim Infos As List(Of FileInfo) = Nothing

                Try
                    ' Retreive this files from the Classifier
                    Infos = SynPlugin.GetPlugin("Classifier").Evaluate("GetFiles")

                    ' Check if files are retreived
                    If Infos IsNot Nothing Then

                        ' Loop through all files
                        For Each info As FileInfo In Infos
                            ' Add the application to the list of known applications
                            Me.knownApplicationListBox.AddItem(info.Name)
                        Next
                        ' End of Files
                    End If
                Catch ex As Exception
                    SynLogger.Log(Me, "Constructor", ex)
                End Try


                ' This part of the sub will simply fill all the settings tabs with information available
                ' Websites
                For Each element As XmlElement In Me.myOwner.SettingsFile.GetElementsByTagName("site")
                    ' Add this line to the site container
                    Me.SiteContainer.AddItem(element.GetAttribute("name"), element.GetAttribute("name"))
                Next

                ' Application
                For Each element As XmlElement In Me.myOwner.SettingsFile.GetElementsByTagName("app")
                    ' Add this line to the application list
                    Me.AppListBox.AddItem(element.GetAttribute("name"), element.GetAttribute("name"))
                Next

                ' Directories
                For Each element As XmlElement In Me.myOwner.SettingsFile.GetElementsByTagName("folder")
                    ' Add this line to the folder container
                    Me.FolderContainer.AddItem(element.GetAttribute("name"), element.GetAttribute("name"))
                Next

                ' Search Engines
                For Each element As XmlElement In Me.myOwner.SettingsFile.GetElementsByTagName("search")
                    ' Add this line to the search engine list
                    Me.SearchListContainer.AddItem(element.GetAttribute("name"), element.GetAttribute("name"))
                Next
                ' End of applying settings

            Catch ex As Exception
                SynLogger.Log(Me, "Constructor", ex)
            End Try

            ' Set necessary text
            Me.addedProgramLabel.Text = SynText.Generate(Me.myOwner, "page:addedProgramLabel")
            Me.removeProgramButton.Text = SynText.Generate(Me.myOwner, "page:removeProgramButton")
            Me.programNameLabel.Text = SynText.Generate(Me.myOwner, "page:programNameLabel")
            Me.programLocationLabel.Text = SynText.Generate(Me.myOwner, "page:programLocationLabel")
            Me.programBrowseButton.Text = SynText.Generate(Me.myOwner, "page:programBrowseButton")
            Me.addProgramButton.Text = SynText.Generate(Me.myOwner, "page:addProgramButton")
            Me.addedWebsiteLabel.Text = SynText.Generate(Me.myOwner, "page:addedWebsiteLabel")
            Me.removeWebsiteButton.Text = SynText.Generate(Me.myOwner, "page:removeWebsiteButton")
            Me.siteNameLabel.Text = SynText.Generate(Me.myOwner, "page:siteNameLabel")
            Me.siteLinkLabel.Text = SynText.Generate(Me.myOwner, "page:siteLinkLabel")
            Me.addSiteButton.Text = SynText.Generate(Me.myOwner, "page:addSiteButton")
            Me.addedFolderLabel.Text = SynText.Generate(Me.myOwner, "page:addedFolderLabel")
            Me.removeFolderButton.Text = SynText.Generate(Me.myOwner, "page:removeFolderButton")
            Me.folderNameLabel.Text = SynText.Generate(Me.myOwner, "page:folderNameLabel")
            Me.folderPathLabel.Text = SynText.Generate(Me.myOwner, "page:folderPathLabel")
            Me.browseFolderButton.Text = SynText.Generate(Me.myOwner, "page:browseFolderButton")
            Me.addFolderButton.Text = SynText.Generate(Me.myOwner, "page:addFolderButton")
            Me.addedSearchEngineLabel.Text = SynText.Generate(Me.myOwner, "page:addedSearchEngineLabel")
            Me.removeSearchEngineButton.Text = SynText.Generate(Me.myOwner, "page:removeSearchEngineButton")
            Me.searchEngineNameLabel.Text = SynText.Generate(Me.myOwner, "page:searchEngineNameLabel")
            Me.searchEngineLinkLabel.Text = SynText.Generate(Me.myOwner, "page:searchEngineLinkLabel")
            Me.addSearchEngineButton.Text = SynText.Generate(Me.myOwner, "page:addSearchEngineButton")
            Me.knownProgramLabel.Text = SynText.Generate(Me.myOwner, "page:knownProgramLabel")

            ' The designer leaves SelectedIndex at 4, the Directories tab, so this puts the page
            ' back on the Applications tab each time it is built.
            Me.mainTabControl.SelectedIndex = 0

        Catch ex As Exception
            ' A failure in the outer block stops the remaining label assignments, so some controls
            ' keep their designer text.
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

#Region "Selecting Applications onto PC"

    ''' <summary>
    ''' Cancelling the dialog leaves the current location text as it is.
    ''' </summary>
    Private Sub programBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles programBrowseButton.Click
        Try
            ' Declare a new openfiledialogue, released when it closes
            Using fileDialogue As New OpenFileDialog

                ' Show the dialogue
                If fileDialogue.ShowDialog = DialogResult.OK Then

                    ' Set the location of the application to the selected application
                    AppLinkTextBox.Text = fileDialogue.FileName
                End If
            End Using
        Catch ex As Exception
            SynLogger.Log(Me, "programBrowseButton_Click", ex)
        End Try
    End Sub

#End Region

#Region "Adding Applications"

    Private Sub addProgramButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addProgramButton.Click
        ' Only exactly empty text is rejected, so a name made of spaces passes. And evaluates both
        ' sides, which changes nothing here because neither side has side effects.
        Try
            ' Check if the there are not empty datas
            If Not AppNameTextBox.Text = "" And Not AppLinkTextBox.Text = "" Then

                ' Create a new application to add to the settings file
                Dim appElement As XmlElement = myOwner.SettingsFile.CreateElement("app")
                appElement.SetAttribute("name", AppNameTextBox.Text)
                appElement.SetAttribute("link", AppLinkTextBox.Text)
                ' The pattern is the lowercased name, taken literally, as a whole word, so the
                ' name "Notepad" gives "(?<!\w)(notepad)(?!\w)" and "C++" gives "(?<!\w)(c\+\+)(?!\w)".
                appElement.SetAttribute("pattern", "(?<!\w)(" & Regex.Escape(AppNameTextBox.Text.ToLower) & ")(?!\w)")

                ' Append this item to the document
                myOwner.SettingsFile.DocumentElement.AppendChild(appElement)
                ' Saving comes before the list and recognizer updates. If SaveSettings throws, the
                ' element stays appended in memory, but the list box and recognizer are not
                ' updated and the text boxes keep their text. The boxes are cleared last because
                ' the list and recognizer calls still read the name box.
                myOwner.SaveSettings()

                ' Add this line to the application list
                AppListBox.AddItem(AppNameTextBox.Text, AppNameTextBox.Text)

                ' Add to the recognizer
                myOwner.Engine.SpeechRecognizer.AddChoice("open " & AppNameTextBox.Text)

                ' clear the textboxes
                AppNameTextBox.Clear()
                AppLinkTextBox.Clear()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "addProgramButton_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the first "app" element whose name equals the selected item's text. With nothing
    ''' selected, SelectedItem.Text throws, the error is logged and nothing changes. Any later
    ''' entries with the same name stay in the file and in the list.
    ''' </summary>
    Private Sub removeProgramButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeProgramButton.Click
        Try
            ' Loop through applications
            For Each element As XmlNode In myOwner.SettingsFile.GetElementsByTagName("app")

                ' Check if attributes if the app is the same as the clicked item
                If element.Attributes("name").InnerText = AppListBox.SelectedItem.Text Then
                    ' Remove this item
                    myOwner.SettingsFile.DocumentElement.RemoveChild(element)
                    ' GetElementsByTagName returns a live list, so the loop must not continue
                    ' after RemoveChild. The Exit Sub below ends it straight after the single
                    ' removal.
                    myOwner.SaveSettings()

                    ' Remove item from application list as well
                    AppListBox.RemoveItem(AppListBox.SelectedItem)

                    ' Exit sub
                    Exit Sub
                    ' End of operations
                End If
                ' End of loops
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "removeProgramButton_Click", ex)
        End Try
    End Sub

#End Region

#Region "Adding Websites"

    ''' <summary>
    ''' The same rules as removeProgramButton_Click apply, here for "site" elements.
    ''' </summary>
    Private Sub removeWebsiteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeWebsiteButton.Click
        Try
            ' Loop through websites
            For Each element As XmlNode In myOwner.SettingsFile.GetElementsByTagName("site")

                ' Check if attributes if the site is the same as the clicked item
                If element.Attributes("name").InnerText = SiteContainer.SelectedItem.Text Then
                    ' Remove this item
                    myOwner.SettingsFile.DocumentElement.RemoveChild(element)
                    myOwner.SaveSettings()

                    ' Remove item from site container as well
                    SiteContainer.RemoveItem(SiteContainer.SelectedItem)

                    ' Exit sub
                    Exit Sub
                    ' End of operations
                End If
                ' End of loops
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "removeWebsiteButton_Click", ex)
        End Try
    End Sub

    Private Sub addSiteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addSiteButton.Click
        Try
            ' Check if the there are not empty datas
            If Not SiteNameTextBox.Text = "" And Not SiteLinkTextBox.Text = "" Then

                ' Create a new Website to add to the settings file
                Dim webElement As XmlElement = myOwner.SettingsFile.CreateElement("site")
                webElement.SetAttribute("name", SiteNameTextBox.Text)
                ' Sites and search engines store their address under "url", while apps and folders
                ' use "link".
                webElement.SetAttribute("url", SiteLinkTextBox.Text)
                ' A site name "My Blog" gives "(?<!\w)(my\ blog)(?!\w)".
                webElement.SetAttribute("pattern", "(?<!\w)(" & Regex.Escape(SiteNameTextBox.Text.ToLower) & ")(?!\w)")

                ' Append this item to the document
                myOwner.SettingsFile.DocumentElement.AppendChild(webElement)
                myOwner.SaveSettings()

                ' Add this line to the site container
                SiteContainer.AddItem(SiteNameTextBox.Text, SiteNameTextBox.Text)

                ' Add to the recognition 
                myOwner.Engine.SpeechRecognizer.AddChoice("open " & SiteNameTextBox.Text)

                ' clear the textboxes
                SiteNameTextBox.Clear()
                SiteLinkTextBox.Clear()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "addSiteButton_Click", ex)
        End Try
    End Sub

#End Region

#Region "Adding Folders"

    ''' <summary>
    ''' The same rules as removeProgramButton_Click apply, here for "folder" elements.
    ''' </summary>
    Private Sub removeFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeFolderButton.Click
        Try
            ' Loop through folders
            For Each element As XmlNode In myOwner.SettingsFile.GetElementsByTagName("folder")

                ' Check if attributes if the folder is the same as the clicked item
                If element.Attributes("name").InnerText = FolderContainer.SelectedItem.Text Then
                    ' Remove this item
                    myOwner.SettingsFile.DocumentElement.RemoveChild(element)
                    myOwner.SaveSettings()

                    ' Remove item from folder container as well
                    FolderContainer.RemoveItem(FolderContainer.SelectedItem)

                    ' Exit sub
                    Exit Sub
                    ' End of operations
                End If
                ' End of loops
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "removeFolderButton_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves the current folder path as it is.
    ''' </summary>
    Private Sub browseFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browseFolderButton.Click
        Try
            ' Declare a new folder browser dialogue, released when it closes
            Using fileDialogue As New FolderBrowserDialog

                ' Show the dialogue
                If fileDialogue.ShowDialog = DialogResult.OK Then

                    ' Set the path of the folder to the selected folder
                    FolderPathTextBox.Text = fileDialogue.SelectedPath
                End If
            End Using
        Catch ex As Exception
            SynLogger.Log(Me, "browseFolderButton_Click", ex)
        End Try
    End Sub

    Private Sub addFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addFolderButton.Click
        Try
            ' Check if the there are not empty datas
            If Not FolderNameTextBox.Text = "" And Not FolderPathTextBox.Text = "" Then

                ' Create a new folder to add to the settings file
                Dim folderElement As XmlElement = myOwner.SettingsFile.CreateElement("folder")
                folderElement.SetAttribute("name", FolderNameTextBox.Text)
                folderElement.SetAttribute("link", FolderPathTextBox.Text)
                ' The folder pattern is built the same way, so "Music" gives "(?<!\w)(music)(?!\w)".
                folderElement.SetAttribute("pattern", "(?<!\w)(" & Regex.Escape(FolderNameTextBox.Text.ToLower) & ")(?!\w)")

                ' Append this item to the document
                myOwner.SettingsFile.DocumentElement.AppendChild(folderElement)
                myOwner.SaveSettings()

                ' Add this line to the folder container
                FolderContainer.AddItem(FolderNameTextBox.Text, FolderNameTextBox.Text)

                ' Add to recognition choices
                myOwner.Engine.SpeechRecognizer.AddChoice("open " & FolderNameTextBox.Text)

                ' clear the textboxes
                FolderNameTextBox.Clear()
                FolderPathTextBox.Clear()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "addFolderButton_Click", ex)
        End Try
    End Sub

#End Region

#Region "Adding Search Engines"

    ''' <summary>
    ''' The same rules as removeProgramButton_Click apply, here for "search" elements.
    ''' </summary>
    Private Sub removeSearchEngineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeSearchEngineButton.Click
        Try
            ' Loop through search engines
            For Each element As XmlNode In myOwner.SettingsFile.GetElementsByTagName("search")

                ' Check if attributes if the search engine is the same as the clicked item
                If element.Attributes("name").InnerText = SearchListContainer.SelectedItem.Text Then
                    ' Remove this item
                    myOwner.SettingsFile.DocumentElement.RemoveChild(element)
                    myOwner.SaveSettings()

                    ' Remove item from search engine list as well
                    SearchListContainer.RemoveItem(SearchListContainer.SelectedItem)

                    ' Exit sub
                    Exit Sub
                    ' End of operations
                End If
                ' End of loops
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "removeSearchEngineButton_Click", ex)
        End Try
    End Sub

    Private Sub addSearchEngineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addSearchEngineButton.Click

        ' Unlike the other three add handlers, this one adds no "open" choice to the speech
        ' recognizer.
        Try
            ' Check if the there are not empty datas
            If Not SearchNameBox.Text = "" And Not SearchLinkBox.Text = "" Then

                ' Create a new search engine to add to the settings file
                Dim searchElement As XmlElement = myOwner.SettingsFile.CreateElement("search")
                searchElement.SetAttribute("name", SearchNameBox.Text)
                searchElement.SetAttribute("url", SearchLinkBox.Text)
                ' A name "Google" gives "\b(search google for )\b", the name taken literally. The
                ' closing \b follows a space, so the pattern only matches where a word character
                ' comes right after "for ", that is, when a search term follows.
                searchElement.SetAttribute("pattern", "\b(search " & Regex.Escape(SearchNameBox.Text.ToLower) & " for )\b")

                ' Append this item to the document
                myOwner.SettingsFile.DocumentElement.AppendChild(searchElement)
                ' The same save-first order as in addProgramButton_Click applies here.
                myOwner.SaveSettings()

                ' Add this line to the search engine list
                SearchListContainer.AddItem(SearchNameBox.Text, SearchNameBox.Text)

                ' clear the textboxes
                SearchNameBox.Clear()
                SearchLinkBox.Clear()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "addSearchEngineButton_Click", ex)
        End Try
    End Sub

#End Region

#Region "Mouse Entering Items"

    ''' <summary>
    ''' Each MouseEnter handler shows a help text in the engine's settings panel. The text is looked
    ''' up by "display:" plus the control name, or by "display:OpenAppPage" for the tab control.
    ''' </summary>
    Private Sub mainTabControl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainTabControl.MouseEnter
        ' Headline
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:OpenAppPage"))
    End Sub

    Private Sub removeProgramButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeProgramButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:removeProgramButton"))
    End Sub

    Private Sub removeWebsiteButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeWebsiteButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:removeWebsiteButton"))
    End Sub

    Private Sub removeFolderButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeFolderButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:removeFolderButton"))
    End Sub

    Private Sub removeSearchEngineButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeSearchEngineButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:removeSearchEngineButton"))
    End Sub

    Private Sub addProgramButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addProgramButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:addProgramButton"))
    End Sub

    Private Sub addSiteButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addSiteButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:addSiteButton"))
    End Sub

    Private Sub addFolderButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addFolderButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:addFolderButton"))
    End Sub

    Private Sub addSearchEngineButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addSearchEngineButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:addSearchEngineButton"))
    End Sub

    Private Sub applicationsTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles applicationsTab.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:applicationsTab"))
    End Sub

    Private Sub websiteTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles websiteTab.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:websiteTab"))
    End Sub

    Private Sub knownApplicationsTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles knownApplicationsTab.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:knownApplicationsTab"))
    End Sub

    Private Sub directoriesTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles directoriesTab.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:directoriesTab"))
    End Sub

    Private Sub searchEnginesTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchEnginesTab.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:searchEnginesTab"))
    End Sub

    Private Sub programBrowseButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles programBrowseButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:programBrowseButton"))
    End Sub

    Private Sub browseFolderButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browseFolderButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:browseFolderButton"))
    End Sub

#End Region

End Class
