<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpenAppPage
    Inherits Syn.Theme.Controls.MetroUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainTabControl = New Syn.Theme.Controls.MetroTabControl()
        Me.applicationsTab = New Syn.Theme.Controls.MetroTabPage()
        Me.addProgramButton = New Syn.Theme.Controls.MetroButton()
        Me.programBrowseButton = New Syn.Theme.Controls.MetroButton()
        Me.AppLinkTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.programLocationLabel = New Syn.Theme.Controls.MetroLabel()
        Me.AppNameTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.programNameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.removeProgramButton = New Syn.Theme.Controls.MetroButton()
        Me.AppListBox = New Syn.Theme.Extension.MetroListBox()
        Me.addedProgramLabel = New Syn.Theme.Controls.MetroLabel()
        Me.searchEnginesTab = New Syn.Theme.Controls.MetroTabPage()
        Me.addSearchEngineButton = New Syn.Theme.Controls.MetroButton()
        Me.SearchLinkBox = New Syn.Theme.Controls.MetroTextBox()
        Me.searchEngineLinkLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SearchNameBox = New Syn.Theme.Controls.MetroTextBox()
        Me.searchEngineNameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.removeSearchEngineButton = New Syn.Theme.Controls.MetroButton()
        Me.SearchListContainer = New Syn.Theme.Extension.MetroListBox()
        Me.addedSearchEngineLabel = New Syn.Theme.Controls.MetroLabel()
        Me.websiteTab = New Syn.Theme.Controls.MetroTabPage()
        Me.addSiteButton = New Syn.Theme.Controls.MetroButton()
        Me.SiteLinkTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.siteLinkLabel = New Syn.Theme.Controls.MetroLabel()
        Me.SiteNameTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.siteNameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.removeWebsiteButton = New Syn.Theme.Controls.MetroButton()
        Me.SiteContainer = New Syn.Theme.Extension.MetroListBox()
        Me.addedWebsiteLabel = New Syn.Theme.Controls.MetroLabel()
        Me.knownApplicationsTab = New Syn.Theme.Controls.MetroTabPage()
        Me.knownApplicationListBox = New Syn.Theme.Extension.MetroListBox()
        Me.knownProgramLabel = New Syn.Theme.Controls.MetroLabel()
        Me.directoriesTab = New Syn.Theme.Controls.MetroTabPage()
        Me.addFolderButton = New Syn.Theme.Controls.MetroButton()
        Me.browseFolderButton = New Syn.Theme.Controls.MetroButton()
        Me.FolderPathTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.folderPathLabel = New Syn.Theme.Controls.MetroLabel()
        Me.FolderNameTextBox = New Syn.Theme.Controls.MetroTextBox()
        Me.folderNameLabel = New Syn.Theme.Controls.MetroLabel()
        Me.removeFolderButton = New Syn.Theme.Controls.MetroButton()
        Me.addedFolderLabel = New Syn.Theme.Controls.MetroLabel()
        Me.FolderContainer = New Syn.Theme.Extension.MetroListBox()
        Me.mainTabControl.SuspendLayout()
        Me.applicationsTab.SuspendLayout()
        Me.searchEnginesTab.SuspendLayout()
        Me.websiteTab.SuspendLayout()
        Me.knownApplicationsTab.SuspendLayout()
        Me.directoriesTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainTabControl
        '
        Me.mainTabControl.Controls.Add(Me.applicationsTab)
        Me.mainTabControl.Controls.Add(Me.searchEnginesTab)
        Me.mainTabControl.Controls.Add(Me.websiteTab)
        Me.mainTabControl.Controls.Add(Me.knownApplicationsTab)
        Me.mainTabControl.Controls.Add(Me.directoriesTab)
        Me.mainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainTabControl.Location = New System.Drawing.Point(0, 0)
        Me.mainTabControl.Name = "mainTabControl"
        Me.mainTabControl.SelectedIndex = 4
        Me.mainTabControl.Size = New System.Drawing.Size(758, 461)
        Me.mainTabControl.TabIndex = 0
        Me.mainTabControl.UseSelectable = True
        '
        'applicationsTab
        '
        Me.applicationsTab.Controls.Add(Me.addProgramButton)
        Me.applicationsTab.Controls.Add(Me.programBrowseButton)
        Me.applicationsTab.Controls.Add(Me.AppLinkTextBox)
        Me.applicationsTab.Controls.Add(Me.programLocationLabel)
        Me.applicationsTab.Controls.Add(Me.AppNameTextBox)
        Me.applicationsTab.Controls.Add(Me.programNameLabel)
        Me.applicationsTab.Controls.Add(Me.removeProgramButton)
        Me.applicationsTab.Controls.Add(Me.AppListBox)
        Me.applicationsTab.Controls.Add(Me.addedProgramLabel)
        Me.applicationsTab.HorizontalScrollbarBarColor = True
        Me.applicationsTab.HorizontalScrollbarHighlightOnWheel = False
        Me.applicationsTab.HorizontalScrollbarSize = 10
        Me.applicationsTab.Location = New System.Drawing.Point(4, 38)
        Me.applicationsTab.Name = "applicationsTab"
        Me.applicationsTab.Size = New System.Drawing.Size(750, 419)
        Me.applicationsTab.TabIndex = 0
        Me.applicationsTab.Text = "Applications"
        Me.applicationsTab.VerticalScrollbarBarColor = True
        Me.applicationsTab.VerticalScrollbarHighlightOnWheel = False
        Me.applicationsTab.VerticalScrollbarSize = 10
        '
        'addProgramButton
        '
        Me.addProgramButton.Location = New System.Drawing.Point(560, 176)
        Me.addProgramButton.Name = "addProgramButton"
        Me.addProgramButton.Size = New System.Drawing.Size(176, 23)
        Me.addProgramButton.TabIndex = 10
        Me.addProgramButton.Text = "Add Application"
        Me.addProgramButton.UseSelectable = True
        '
        'programBrowseButton
        '
        Me.programBrowseButton.Location = New System.Drawing.Point(661, 131)
        Me.programBrowseButton.Name = "programBrowseButton"
        Me.programBrowseButton.Size = New System.Drawing.Size(75, 23)
        Me.programBrowseButton.TabIndex = 9
        Me.programBrowseButton.Text = "Browse..."
        Me.programBrowseButton.UseSelectable = True
        '
        'AppLinkTextBox
        '
        Me.AppLinkTextBox.Lines = New String(-1) {}
        Me.AppLinkTextBox.Location = New System.Drawing.Point(243, 131)
        Me.AppLinkTextBox.MaxLength = 32767
        Me.AppLinkTextBox.Name = "AppLinkTextBox"
        Me.AppLinkTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.AppLinkTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.AppLinkTextBox.SelectedText = ""
        Me.AppLinkTextBox.Size = New System.Drawing.Size(412, 23)
        Me.AppLinkTextBox.TabIndex = 8
        Me.AppLinkTextBox.UseSelectable = True
        '
        'programLocationLabel
        '
        Me.programLocationLabel.AutoSize = True
        Me.programLocationLabel.Location = New System.Drawing.Point(243, 108)
        Me.programLocationLabel.Name = "programLocationLabel"
        Me.programLocationLabel.Size = New System.Drawing.Size(128, 19)
        Me.programLocationLabel.TabIndex = 7
        Me.programLocationLabel.Text = "Application Location"
        '
        'AppNameTextBox
        '
        Me.AppNameTextBox.Lines = New String(-1) {}
        Me.AppNameTextBox.Location = New System.Drawing.Point(243, 73)
        Me.AppNameTextBox.MaxLength = 32767
        Me.AppNameTextBox.Name = "AppNameTextBox"
        Me.AppNameTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.AppNameTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.AppNameTextBox.SelectedText = ""
        Me.AppNameTextBox.Size = New System.Drawing.Size(151, 23)
        Me.AppNameTextBox.TabIndex = 6
        Me.AppNameTextBox.UseSelectable = True
        '
        'programNameLabel
        '
        Me.programNameLabel.AutoSize = True
        Me.programNameLabel.Location = New System.Drawing.Point(243, 50)
        Me.programNameLabel.Name = "programNameLabel"
        Me.programNameLabel.Size = New System.Drawing.Size(115, 19)
        Me.programNameLabel.TabIndex = 5
        Me.programNameLabel.Text = "Application Name"
        '
        'removeProgramButton
        '
        Me.removeProgramButton.Location = New System.Drawing.Point(162, 342)
        Me.removeProgramButton.Name = "removeProgramButton"
        Me.removeProgramButton.Size = New System.Drawing.Size(75, 23)
        Me.removeProgramButton.TabIndex = 4
        Me.removeProgramButton.Text = "Remove"
        Me.removeProgramButton.UseSelectable = True
        '
        'AppListBox
        '
        Me.AppListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AppListBox.Location = New System.Drawing.Point(22, 50)
        Me.AppListBox.Name = "AppListBox"
        Me.AppListBox.Size = New System.Drawing.Size(215, 286)
        Me.AppListBox.TabIndex = 3
        Me.AppListBox.UseSelectable = True
        '
        'addedProgramLabel
        '
        Me.addedProgramLabel.AutoSize = True
        Me.addedProgramLabel.Location = New System.Drawing.Point(22, 28)
        Me.addedProgramLabel.Name = "addedProgramLabel"
        Me.addedProgramLabel.Size = New System.Drawing.Size(175, 19)
        Me.addedProgramLabel.TabIndex = 2
        Me.addedProgramLabel.Text = "List of all added applications"
        '
        'searchEnginesTab
        '
        Me.searchEnginesTab.Controls.Add(Me.addSearchEngineButton)
        Me.searchEnginesTab.Controls.Add(Me.SearchLinkBox)
        Me.searchEnginesTab.Controls.Add(Me.searchEngineLinkLabel)
        Me.searchEnginesTab.Controls.Add(Me.SearchNameBox)
        Me.searchEnginesTab.Controls.Add(Me.searchEngineNameLabel)
        Me.searchEnginesTab.Controls.Add(Me.removeSearchEngineButton)
        Me.searchEnginesTab.Controls.Add(Me.SearchListContainer)
        Me.searchEnginesTab.Controls.Add(Me.addedSearchEngineLabel)
        Me.searchEnginesTab.HorizontalScrollbarBarColor = True
        Me.searchEnginesTab.HorizontalScrollbarHighlightOnWheel = False
        Me.searchEnginesTab.HorizontalScrollbarSize = 10
        Me.searchEnginesTab.Location = New System.Drawing.Point(4, 38)
        Me.searchEnginesTab.Name = "searchEnginesTab"
        Me.searchEnginesTab.Size = New System.Drawing.Size(750, 419)
        Me.searchEnginesTab.TabIndex = 3
        Me.searchEnginesTab.Text = "Search Engines"
        Me.searchEnginesTab.VerticalScrollbarBarColor = True
        Me.searchEnginesTab.VerticalScrollbarHighlightOnWheel = False
        Me.searchEnginesTab.VerticalScrollbarSize = 10
        '
        'addSearchEngineButton
        '
        Me.addSearchEngineButton.Location = New System.Drawing.Point(653, 132)
        Me.addSearchEngineButton.Name = "addSearchEngineButton"
        Me.addSearchEngineButton.Size = New System.Drawing.Size(75, 23)
        Me.addSearchEngineButton.TabIndex = 9
        Me.addSearchEngineButton.Text = "Add"
        Me.addSearchEngineButton.UseSelectable = True
        '
        'SearchLinkBox
        '
        Me.SearchLinkBox.Lines = New String(-1) {}
        Me.SearchLinkBox.Location = New System.Drawing.Point(243, 132)
        Me.SearchLinkBox.MaxLength = 32767
        Me.SearchLinkBox.Name = "SearchLinkBox"
        Me.SearchLinkBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.SearchLinkBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.SearchLinkBox.SelectedText = ""
        Me.SearchLinkBox.Size = New System.Drawing.Size(404, 23)
        Me.SearchLinkBox.TabIndex = 8
        Me.SearchLinkBox.UseSelectable = True
        '
        'searchEngineLinkLabel
        '
        Me.searchEngineLinkLabel.AutoSize = True
        Me.searchEngineLinkLabel.Location = New System.Drawing.Point(243, 110)
        Me.searchEngineLinkLabel.Name = "searchEngineLinkLabel"
        Me.searchEngineLinkLabel.Size = New System.Drawing.Size(74, 19)
        Me.searchEngineLinkLabel.TabIndex = 7
        Me.searchEngineLinkLabel.Text = "Search Link"
        '
        'SearchNameBox
        '
        Me.SearchNameBox.Lines = New String(-1) {}
        Me.SearchNameBox.Location = New System.Drawing.Point(243, 72)
        Me.SearchNameBox.MaxLength = 32767
        Me.SearchNameBox.Name = "SearchNameBox"
        Me.SearchNameBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.SearchNameBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.SearchNameBox.SelectedText = ""
        Me.SearchNameBox.Size = New System.Drawing.Size(220, 23)
        Me.SearchNameBox.TabIndex = 6
        Me.SearchNameBox.UseSelectable = True
        '
        'searchEngineNameLabel
        '
        Me.searchEngineNameLabel.AutoSize = True
        Me.searchEngineNameLabel.Location = New System.Drawing.Point(243, 50)
        Me.searchEngineNameLabel.Name = "searchEngineNameLabel"
        Me.searchEngineNameLabel.Size = New System.Drawing.Size(131, 19)
        Me.searchEngineNameLabel.TabIndex = 5
        Me.searchEngineNameLabel.Text = "Search Engine Name"
        '
        'removeSearchEngineButton
        '
        Me.removeSearchEngineButton.Location = New System.Drawing.Point(162, 342)
        Me.removeSearchEngineButton.Name = "removeSearchEngineButton"
        Me.removeSearchEngineButton.Size = New System.Drawing.Size(75, 23)
        Me.removeSearchEngineButton.TabIndex = 4
        Me.removeSearchEngineButton.Text = "Remove"
        Me.removeSearchEngineButton.UseSelectable = True
        '
        'SearchListContainer
        '
        Me.SearchListContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchListContainer.Location = New System.Drawing.Point(22, 50)
        Me.SearchListContainer.Name = "SearchListContainer"
        Me.SearchListContainer.Size = New System.Drawing.Size(215, 286)
        Me.SearchListContainer.TabIndex = 3
        Me.SearchListContainer.UseSelectable = True
        '
        'addedSearchEngineLabel
        '
        Me.addedSearchEngineLabel.AutoSize = True
        Me.addedSearchEngineLabel.Location = New System.Drawing.Point(22, 28)
        Me.addedSearchEngineLabel.Name = "addedSearchEngineLabel"
        Me.addedSearchEngineLabel.Size = New System.Drawing.Size(192, 19)
        Me.addedSearchEngineLabel.TabIndex = 2
        Me.addedSearchEngineLabel.Text = "List of all known Search Engines"
        '
        'websiteTab
        '
        Me.websiteTab.Controls.Add(Me.addSiteButton)
        Me.websiteTab.Controls.Add(Me.SiteLinkTextBox)
        Me.websiteTab.Controls.Add(Me.siteLinkLabel)
        Me.websiteTab.Controls.Add(Me.SiteNameTextBox)
        Me.websiteTab.Controls.Add(Me.siteNameLabel)
        Me.websiteTab.Controls.Add(Me.removeWebsiteButton)
        Me.websiteTab.Controls.Add(Me.SiteContainer)
        Me.websiteTab.Controls.Add(Me.addedWebsiteLabel)
        Me.websiteTab.HorizontalScrollbarBarColor = True
        Me.websiteTab.HorizontalScrollbarHighlightOnWheel = False
        Me.websiteTab.HorizontalScrollbarSize = 10
        Me.websiteTab.Location = New System.Drawing.Point(4, 38)
        Me.websiteTab.Name = "websiteTab"
        Me.websiteTab.Size = New System.Drawing.Size(750, 419)
        Me.websiteTab.TabIndex = 1
        Me.websiteTab.Text = "Websites"
        Me.websiteTab.VerticalScrollbarBarColor = True
        Me.websiteTab.VerticalScrollbarHighlightOnWheel = False
        Me.websiteTab.VerticalScrollbarSize = 10
        '
        'addSiteButton
        '
        Me.addSiteButton.Location = New System.Drawing.Point(661, 130)
        Me.addSiteButton.Name = "addSiteButton"
        Me.addSiteButton.Size = New System.Drawing.Size(75, 23)
        Me.addSiteButton.TabIndex = 15
        Me.addSiteButton.Text = "Add Site"
        Me.addSiteButton.UseSelectable = True
        '
        'SiteLinkTextBox
        '
        Me.SiteLinkTextBox.Lines = New String(-1) {}
        Me.SiteLinkTextBox.Location = New System.Drawing.Point(243, 130)
        Me.SiteLinkTextBox.MaxLength = 32767
        Me.SiteLinkTextBox.Name = "SiteLinkTextBox"
        Me.SiteLinkTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.SiteLinkTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.SiteLinkTextBox.SelectedText = ""
        Me.SiteLinkTextBox.Size = New System.Drawing.Size(412, 23)
        Me.SiteLinkTextBox.TabIndex = 14
        Me.SiteLinkTextBox.UseSelectable = True
        '
        'siteLinkLabel
        '
        Me.siteLinkLabel.AutoSize = True
        Me.siteLinkLabel.Location = New System.Drawing.Point(243, 107)
        Me.siteLinkLabel.Name = "siteLinkLabel"
        Me.siteLinkLabel.Size = New System.Drawing.Size(56, 19)
        Me.siteLinkLabel.TabIndex = 13
        Me.siteLinkLabel.Text = "Site Link"
        '
        'SiteNameTextBox
        '
        Me.SiteNameTextBox.Lines = New String(-1) {}
        Me.SiteNameTextBox.Location = New System.Drawing.Point(243, 72)
        Me.SiteNameTextBox.MaxLength = 32767
        Me.SiteNameTextBox.Name = "SiteNameTextBox"
        Me.SiteNameTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.SiteNameTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.SiteNameTextBox.SelectedText = ""
        Me.SiteNameTextBox.Size = New System.Drawing.Size(151, 23)
        Me.SiteNameTextBox.TabIndex = 12
        Me.SiteNameTextBox.UseSelectable = True
        '
        'siteNameLabel
        '
        Me.siteNameLabel.AutoSize = True
        Me.siteNameLabel.Location = New System.Drawing.Point(243, 49)
        Me.siteNameLabel.Name = "siteNameLabel"
        Me.siteNameLabel.Size = New System.Drawing.Size(70, 19)
        Me.siteNameLabel.TabIndex = 11
        Me.siteNameLabel.Text = "Site Name"
        '
        'removeWebsiteButton
        '
        Me.removeWebsiteButton.Location = New System.Drawing.Point(162, 342)
        Me.removeWebsiteButton.Name = "removeWebsiteButton"
        Me.removeWebsiteButton.Size = New System.Drawing.Size(75, 23)
        Me.removeWebsiteButton.TabIndex = 4
        Me.removeWebsiteButton.Text = "Remove"
        Me.removeWebsiteButton.UseSelectable = True
        '
        'SiteContainer
        '
        Me.SiteContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SiteContainer.Location = New System.Drawing.Point(22, 50)
        Me.SiteContainer.Name = "SiteContainer"
        Me.SiteContainer.Size = New System.Drawing.Size(215, 286)
        Me.SiteContainer.TabIndex = 3
        Me.SiteContainer.UseSelectable = True
        '
        'addedWebsiteLabel
        '
        Me.addedWebsiteLabel.AutoSize = True
        Me.addedWebsiteLabel.Location = New System.Drawing.Point(22, 28)
        Me.addedWebsiteLabel.Name = "addedWebsiteLabel"
        Me.addedWebsiteLabel.Size = New System.Drawing.Size(153, 19)
        Me.addedWebsiteLabel.TabIndex = 2
        Me.addedWebsiteLabel.Text = "List of all known websites"
        '
        'knownApplicationsTab
        '
        Me.knownApplicationsTab.Controls.Add(Me.knownApplicationListBox)
        Me.knownApplicationsTab.Controls.Add(Me.knownProgramLabel)
        Me.knownApplicationsTab.HorizontalScrollbarBarColor = True
        Me.knownApplicationsTab.HorizontalScrollbarHighlightOnWheel = False
        Me.knownApplicationsTab.HorizontalScrollbarSize = 10
        Me.knownApplicationsTab.Location = New System.Drawing.Point(4, 38)
        Me.knownApplicationsTab.Name = "knownApplicationsTab"
        Me.knownApplicationsTab.Size = New System.Drawing.Size(750, 419)
        Me.knownApplicationsTab.TabIndex = 4
        Me.knownApplicationsTab.Text = "Known Applications"
        Me.knownApplicationsTab.VerticalScrollbarBarColor = True
        Me.knownApplicationsTab.VerticalScrollbarHighlightOnWheel = False
        Me.knownApplicationsTab.VerticalScrollbarSize = 10
        '
        'knownApplicationListBox
        '
        Me.knownApplicationListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.knownApplicationListBox.Location = New System.Drawing.Point(22, 50)
        Me.knownApplicationListBox.Name = "knownApplicationListBox"
        Me.knownApplicationListBox.Size = New System.Drawing.Size(221, 332)
        Me.knownApplicationListBox.TabIndex = 3
        Me.knownApplicationListBox.UseSelectable = True
        '
        'knownProgramLabel
        '
        Me.knownProgramLabel.AutoSize = True
        Me.knownProgramLabel.Location = New System.Drawing.Point(22, 28)
        Me.knownProgramLabel.Name = "knownProgramLabel"
        Me.knownProgramLabel.Size = New System.Drawing.Size(163, 19)
        Me.knownProgramLabel.TabIndex = 2
        Me.knownProgramLabel.Text = "List of all known Programs"
        '
        'directoriesTab
        '
        Me.directoriesTab.Controls.Add(Me.addFolderButton)
        Me.directoriesTab.Controls.Add(Me.browseFolderButton)
        Me.directoriesTab.Controls.Add(Me.FolderPathTextBox)
        Me.directoriesTab.Controls.Add(Me.folderPathLabel)
        Me.directoriesTab.Controls.Add(Me.FolderNameTextBox)
        Me.directoriesTab.Controls.Add(Me.folderNameLabel)
        Me.directoriesTab.Controls.Add(Me.removeFolderButton)
        Me.directoriesTab.Controls.Add(Me.addedFolderLabel)
        Me.directoriesTab.Controls.Add(Me.FolderContainer)
        Me.directoriesTab.HorizontalScrollbarBarColor = True
        Me.directoriesTab.HorizontalScrollbarHighlightOnWheel = False
        Me.directoriesTab.HorizontalScrollbarSize = 10
        Me.directoriesTab.Location = New System.Drawing.Point(4, 38)
        Me.directoriesTab.Name = "directoriesTab"
        Me.directoriesTab.Size = New System.Drawing.Size(750, 419)
        Me.directoriesTab.TabIndex = 2
        Me.directoriesTab.Text = "Directories"
        Me.directoriesTab.VerticalScrollbarBarColor = True
        Me.directoriesTab.VerticalScrollbarHighlightOnWheel = False
        Me.directoriesTab.VerticalScrollbarSize = 10
        '
        'addFolderButton
        '
        Me.addFolderButton.Location = New System.Drawing.Point(560, 176)
        Me.addFolderButton.Name = "addFolderButton"
        Me.addFolderButton.Size = New System.Drawing.Size(176, 23)
        Me.addFolderButton.TabIndex = 17
        Me.addFolderButton.Text = "Add Folder"
        Me.addFolderButton.UseSelectable = True
        '
        'browseFolderButton
        '
        Me.browseFolderButton.Location = New System.Drawing.Point(661, 131)
        Me.browseFolderButton.Name = "browseFolderButton"
        Me.browseFolderButton.Size = New System.Drawing.Size(75, 23)
        Me.browseFolderButton.TabIndex = 16
        Me.browseFolderButton.Text = "Browse..."
        Me.browseFolderButton.UseSelectable = True
        '
        'FolderPathTextBox
        '
        Me.FolderPathTextBox.Lines = New String(-1) {}
        Me.FolderPathTextBox.Location = New System.Drawing.Point(243, 131)
        Me.FolderPathTextBox.MaxLength = 32767
        Me.FolderPathTextBox.Name = "FolderPathTextBox"
        Me.FolderPathTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.FolderPathTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.FolderPathTextBox.SelectedText = ""
        Me.FolderPathTextBox.Size = New System.Drawing.Size(412, 23)
        Me.FolderPathTextBox.TabIndex = 15
        Me.FolderPathTextBox.UseSelectable = True
        '
        'folderPathLabel
        '
        Me.folderPathLabel.AutoSize = True
        Me.folderPathLabel.Location = New System.Drawing.Point(243, 108)
        Me.folderPathLabel.Name = "folderPathLabel"
        Me.folderPathLabel.Size = New System.Drawing.Size(77, 19)
        Me.folderPathLabel.TabIndex = 14
        Me.folderPathLabel.Text = "Folder Path"
        '
        'FolderNameTextBox
        '
        Me.FolderNameTextBox.Lines = New String(-1) {}
        Me.FolderNameTextBox.Location = New System.Drawing.Point(243, 73)
        Me.FolderNameTextBox.MaxLength = 32767
        Me.FolderNameTextBox.Name = "FolderNameTextBox"
        Me.FolderNameTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.FolderNameTextBox.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.FolderNameTextBox.SelectedText = ""
        Me.FolderNameTextBox.Size = New System.Drawing.Size(151, 23)
        Me.FolderNameTextBox.TabIndex = 13
        Me.FolderNameTextBox.UseSelectable = True
        '
        'folderNameLabel
        '
        Me.folderNameLabel.AutoSize = True
        Me.folderNameLabel.Location = New System.Drawing.Point(243, 50)
        Me.folderNameLabel.Name = "folderNameLabel"
        Me.folderNameLabel.Size = New System.Drawing.Size(87, 19)
        Me.folderNameLabel.TabIndex = 12
        Me.folderNameLabel.Text = "Folder Name"
        '
        'removeFolderButton
        '
        Me.removeFolderButton.Location = New System.Drawing.Point(162, 342)
        Me.removeFolderButton.Name = "removeFolderButton"
        Me.removeFolderButton.Size = New System.Drawing.Size(75, 23)
        Me.removeFolderButton.TabIndex = 11
        Me.removeFolderButton.Text = "Remove"
        Me.removeFolderButton.UseSelectable = True
        '
        'addedFolderLabel
        '
        Me.addedFolderLabel.AutoSize = True
        Me.addedFolderLabel.Location = New System.Drawing.Point(22, 28)
        Me.addedFolderLabel.Name = "addedFolderLabel"
        Me.addedFolderLabel.Size = New System.Drawing.Size(148, 19)
        Me.addedFolderLabel.TabIndex = 3
        Me.addedFolderLabel.Text = "List of all known Folders"
        '
        'FolderContainer
        '
        Me.FolderContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FolderContainer.Location = New System.Drawing.Point(22, 50)
        Me.FolderContainer.Name = "FolderContainer"
        Me.FolderContainer.Size = New System.Drawing.Size(215, 286)
        Me.FolderContainer.TabIndex = 2
        Me.FolderContainer.UseSelectable = True
        '
        'OpenAppPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.mainTabControl)
        Me.Name = "OpenAppPage"
        Me.Size = New System.Drawing.Size(758, 461)
        Me.mainTabControl.ResumeLayout(False)
        Me.applicationsTab.ResumeLayout(False)
        Me.applicationsTab.PerformLayout()
        Me.searchEnginesTab.ResumeLayout(False)
        Me.searchEnginesTab.PerformLayout()
        Me.websiteTab.ResumeLayout(False)
        Me.websiteTab.PerformLayout()
        Me.knownApplicationsTab.ResumeLayout(False)
        Me.knownApplicationsTab.PerformLayout()
        Me.directoriesTab.ResumeLayout(False)
        Me.directoriesTab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mainTabControl As Syn.Theme.Controls.MetroTabControl
    Friend WithEvents applicationsTab As Syn.Theme.Controls.MetroTabPage
    Friend WithEvents websiteTab As Syn.Theme.Controls.MetroTabPage
    Friend WithEvents directoriesTab As Syn.Theme.Controls.MetroTabPage
    Friend WithEvents searchEnginesTab As Syn.Theme.Controls.MetroTabPage
    Friend WithEvents knownApplicationsTab As Syn.Theme.Controls.MetroTabPage
    Friend WithEvents AppNameTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents programNameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents removeProgramButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents AppListBox As Syn.Theme.Extension.MetroListBox
    Friend WithEvents addedProgramLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents AppLinkTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents programLocationLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents programBrowseButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents addProgramButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents SiteContainer As Syn.Theme.Extension.MetroListBox
    Friend WithEvents addedWebsiteLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents addSiteButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents SiteLinkTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents siteLinkLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents SiteNameTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents siteNameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents removeWebsiteButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents addFolderButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents browseFolderButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents FolderPathTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents folderPathLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents FolderNameTextBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents folderNameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents removeFolderButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents addedFolderLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents FolderContainer As Syn.Theme.Extension.MetroListBox
    Friend WithEvents SearchListContainer As Syn.Theme.Extension.MetroListBox
    Friend WithEvents addedSearchEngineLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents addSearchEngineButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents SearchLinkBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents searchEngineLinkLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents SearchNameBox As Syn.Theme.Controls.MetroTextBox
    Friend WithEvents searchEngineNameLabel As Syn.Theme.Controls.MetroLabel
    Friend WithEvents removeSearchEngineButton As Syn.Theme.Controls.MetroButton
    Friend WithEvents knownApplicationListBox As Syn.Theme.Extension.MetroListBox
    Friend WithEvents knownProgramLabel As Syn.Theme.Controls.MetroLabel

End Class
