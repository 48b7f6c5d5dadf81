' Adds voice and text commands for opening and closing programs, websites and folders, searching
' the web or the computer, and listing the configured entries. Initialize fills four shared name
' lists from the plugin's XML settings and from the Classifier plugin's files. It then registers
' the settings icon, the gear, the parsers and the auto-parsed terms, and loads spoken phrases
' built from those lists. On each message the nested parsers re-read the settings, match every
' configured pattern, and attach data objects to the caller's context for the gear's methods to
' act on. A background service reports programs that stop responding.
Imports Syn.Engine
Imports Syn.Engine.Data
Imports Syn.Utility
Imports System.Xml
Imports System.IO
Imports System.Web
Imports Syn.Theme

Public Class OpenApp
    Inherits SynPlugin
#Region "Variables"
    ''' <summary>
    ''' Shared so the gear can read them without a plugin instance; the list commands show these
    ''' names and AddChoices turns them into spoken phrases.
    ''' </summary>
    Friend Shared applicationList As List(Of String)
    Friend Shared websiteList As List(Of String)
    Friend Shared folderList As List(Of String)
    Friend Shared searchEngineList As List(Of String)
    ''' <summary>
    ''' Names of processes already reported as not responding, so each hang is announced once until
    ''' the list is cleared.
    ''' </summary>
    Private applist As New List(Of String)
    ''' <summary>
    ''' Per-instance key passed to SynHelper.Delay, which decides when the reported-name list is
    ''' cleared.
    ''' </summary>
    Private AppNotRespondingGUID As Guid = Guid.NewGuid
#End Region
    Public Overrides Sub Initialize()
        Try
            'Initialize lists
            applicationList = New List(Of String)
            websiteList = New List(Of String)
            folderList = New List(Of String)
            searchEngineList = New List(Of String)

            'Add new icon to Settings
            Dim icon As New SynIcon()
            icon.Plugin = Me
            icon.Page = New OpenAppPage(Me)
            icon.Title = SynText.Generate(Me, "icon:title")
            icon.Description = SynText.Generate(Me, "icon:description")
            icon.DisplayImage = My.Resources.OpenAppImage
            Engine.SettingsPanel.AddIcon(icon)

            'Set version
            Me.Version = 2.0

            'Add Gear
            Engine.AddGear(New OpenAppGear)

            'Term
            Engine.AddAutoParser(New AppStateTerm)

            'Term
            Engine.AddAutoParser(New OpenTerm)

            'Term
            Engine.AddAutoParser(New CloseTerm)

            'Term
            Engine.AddParser(New SiteTermParser)

            'Term
            Engine.AddParser(New FileTermParser)

            'Term
            Engine.AddParser(New FolderTermParser)

            'Term
            Engine.AddAutoParser(New ApplicationListTerm)

            'Term
            Engine.AddAutoParser(New WebsiteListTerm)

            'Term
            Engine.AddAutoParser(New FolderListTerm)

            'Term
            Engine.AddParser(New SearchEngineParser)

            'Term
            Engine.AddAutoParser(New SearchComputerTerm)

            'Add service for program state
            Dim programStateService As New SynService(AddressOf ProgramNotRespondingService, "Program Status")
            programStateService.Description = "Check if any application has stopped responding"
            Engine.AddService(programStateService)

            'Add apps from Classifier
            Try
                Dim files As List(Of FileInfo) = Nothing
                ' Classifier's files come first in the application list, followed by the names
                ' from the settings file's app elements.
                files = CType(SynPlugin.GetPlugin("Classifier").Evaluate("GetFiles"), List(Of FileInfo))
                ' A missing Classifier plugin, or a failed call, lands in the empty Catch below so
                ' the rest of Initialize still runs; a Nothing result adds no names.
                If Not files Is Nothing Then
                    For Each file In files
                        applicationList.Add(file.Name)
                    Next
                End If
            Catch ex As Exception
            End Try

            'Add from settings
            'Search engine
            For Each item As XmlElement In SettingsFile.DocumentElement.GetElementsByTagName("search")
                searchEngineList.Add(item.GetAttribute("name"))
            Next

            'Application
            For Each app As XmlElement In SettingsFile.DocumentElement.GetElementsByTagName("app")
                applicationList.Add(app.GetAttribute("name"))
            Next

            'Website
            For Each site As XmlElement In SettingsFile.DocumentElement.GetElementsByTagName("site")
                websiteList.Add(site.GetAttribute("name"))
            Next

            'Folder
            For Each folder As XmlElement In SettingsFile.DocumentElement.GetElementsByTagName("folder")
                folderList.Add(folder.GetAttribute("name"))
            Next

            'Add choices to sr
            AddChoices()

            'Respond from service
            Dim serviceResponse As New SynResponse
            serviceResponse.Message = SynText.Generate(Me, "icon:ready")
            serviceResponse.Speak = False
            serviceResponse.Priority = SynResponse.ResponsePriority.Low
            Engine.ServiceCaller.Respond(serviceResponse)
        Catch ex As Exception
            ' Any failure before this point skips every later step, including the speech choices
            ' and the ready message, and is only logged.
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub
#Region "Functions"
    ''' <summary>
    ''' Loads the plugin's own choice list, then one phrase batch for each list. Each batch has its
    ''' own Try, so a failure in one batch does not stop the others.
    ''' </summary>
    Public Sub AddChoices()
        Try
            'Add choices
            Engine.SpeechRecognizer.LoadChoices(Me.ChoiceList)
        Catch ex As Exception
        End Try

        Try
            'Add choices
            Dim choices As New List(Of String)

            'Websites
            For Each item In websiteList
                ' Website and folder names are used exactly as stored, e.g. "News Site" gives
                ' "open News Site", with no lowercasing.
                choices.Add("open " & item)
            Next
            Engine.SpeechRecognizer.LoadChoices(choices)
        Catch ex As Exception
        End Try

        Try
            'Add choices
            Dim choices As New List(Of String)

            'Applications
            For Each item In applicationList
                ' Application entries lose their path and extension and are lowercased, so
                ' "C:\Tools\Notepad.exe" gives "open notepad" and "close notepad".
                choices.Add("open " & Path.GetFileNameWithoutExtension(item).ToLower)
                choices.Add("close " & Path.GetFileNameWithoutExtension(item).ToLower)
            Next
            Engine.SpeechRecognizer.LoadChoices(choices)
        Catch ex As Exception
        End Try

        Try
            'Add choices
            Dim choices As New List(Of String)

            'Folders
            For Each item In folderList
                choices.Add("open " & item)
            Next
            Engine.SpeechRecognizer.LoadChoices(choices)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs as the "Program Status" service. Each call reports at most one process: the first
    ''' non-responding one whose name is not yet in applist. That name is recorded, and a spoken
    ''' response is returned at once.
    ''' </summary>
    Public Function ProgramNotRespondingService() As SynResponse
        Try
            For Each runningProcess In Process.GetProcesses
                If Not runningProcess.Responding Then
                    ' Several processes with the same name count as one, because the check is by
                    ' ProcessName.
                    If Not applist.Contains(runningProcess.ProcessName) Then
                        Dim response As New SynResponse

                        response.Message = SynText.Generate(Me, "ProgramNotRespondingService", Engine.MainCaller.User.Title, runningProcess.ProcessName)
                        response.Speak = True
                        applist.Add(runningProcess.ProcessName)
                        Return response
                    End If
                End If
            Next
            ' This point is reached only when no new hang was found. When the Delay check for this
            ' instance's key returns True, the recorded names are forgotten, so a program that is
            ' still hung can be announced again.
            If SynHelper.Delay(AppNotRespondingGUID, 300) Then
                applist.Clear()
            End If
        Catch ex As Exception
            ' LogOnce is used because the service is called repeatedly, and a recurring error
            ' would otherwise flood the log.
            SynLogger.LogOnce(Me, "ProgramNotRespondingService", ex)
        End Try

        ' Nothing means there is nothing to report on this call, including after an exception.
        Return Nothing
    End Function
#End Region
#Region "SearchEngineParser"
    Public NotInheritable Class SearchEngineParser
        Inherits SynParser


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds a map from each search element's pattern attribute to a term holding its name and
        ''' url. It then adds one context entry for every match of every pattern in the message. Two
        ''' elements with the same pattern make Dictionary.Add throw, so nothing from this parser is
        ''' added for that message.
        ''' </summary>
        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                Dim i As Integer = 0
                Dim searchTerms As New Dictionary(Of String, SearchEngineTerm)

                'Add choices
                For Each searchEngine As XmlElement In SynPlugin.GetPlugin("OpenApp").SettingsFile.DocumentElement.GetElementsByTagName("search")
                    Dim searchTerm As New SearchEngineTerm
                    searchTerm.Name = searchEngine.GetAttribute("name")
                    searchTerm.SearchPath = searchEngine.GetAttribute("url")
                    searchTerms.Add(searchEngine.GetAttribute("pattern"), searchTerm)
                Next

                For Each item In searchTerms.Keys
                    Dim values As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, item)
                    For i = 0 To values.Count - 1
                        ' The same term object is attached for every match of its pattern, paired
                        ' with each SynMatch in turn.
                        caller.Context.AddData(searchTerms(item), values(i))
                    Next
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try

        End Sub
    End Class
#End Region
#Region "SearchEngineTerm"
    ''' <summary>
    ''' Carries one search engine from the settings: Name is used in the reply, and SearchPath is
    ''' the url prefix that SearchSite appends the encoded query to.
    ''' </summary>
    Public NotInheritable Class SearchEngineTerm
        Inherits SynData
        Public Property Name() As [String]
            Get
                Return m_Name
            End Get
            Set(ByVal value As [String])
                m_Name = value
            End Set
        End Property
        Private m_Name As [String]
        Public Property SearchPath() As [String]
            Get
                Return m_SearchPath
            End Get
            Set(ByVal value As [String])
                m_SearchPath = value
            End Set
        End Property
        Private m_SearchPath As [String]
        Public Sub New()
            ' Defaults to empty strings, so a term built without settings values yields "" rather
            ' than Nothing when concatenated.
            Name = ""
            SearchPath = ""
        End Sub
    End Class
#End Region
#Region "SearchComputerTerm"
    Public NotInheritable Class SearchComputerTerm
        Inherits SynData
        Public Sub New()
            ' Takes its matching patterns from the OpenApp plugin. The other auto-parsed term
            ' classes below use the same constructor form.
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "SiteTermParser"
    Public NotInheritable Class SiteTermParser
        Inherits SynParser


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Same scheme as the search parser, but for site elements: pattern maps to a SiteData
        ''' built from name and url, and each match of a pattern adds that SiteData to the context.
        ''' </summary>
        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                Dim i As Integer = 0
                Dim sitesTerms As New Dictionary(Of String, SiteData)

                'Add choices
                'Add sites
                For Each site As XmlElement In SynPlugin.GetPlugin("OpenApp").SettingsFile.DocumentElement.GetElementsByTagName("site")
                    sitesTerms.Add(site.GetAttribute("pattern"), New SiteData(site.GetAttribute("name"), site.GetAttribute("url")))
                Next

                For Each term In sitesTerms.Keys
                    Dim values As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, term)
                    For i = 0 To values.Count - 1
                        caller.Context.AddData(sitesTerms(term), values(i))
                    Next
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try

        End Sub
    End Class
#End Region
#Region "FileTermParser"
    Public NotInheritable Class FileTermParser
        Inherits SynParser


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Reads app elements into FileData: FileName comes from name and FilePath from link.
        ''' OpenProgram tries them in that order, and CloseProgram and IsProgramRunning look
        ''' processes up by the name.
        ''' </summary>
        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                Dim i As Integer = 0
                Dim fileTerms As New Dictionary(Of String, FileData)

                'Add choices
                'Add files
                For Each file As XmlElement In SynPlugin.GetPlugin("OpenApp").SettingsFile.DocumentElement.GetElementsByTagName("app")
                    Dim foundFile As New FileData
                    foundFile.FileName = file.GetAttribute("name")
                    foundFile.FilePath = file.GetAttribute("link")
                    fileTerms.Add(file.GetAttribute("pattern"), foundFile)
                Next

                For Each term In fileTerms.Keys
                    Dim values As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, term)
                    For i = 0 To values.Count - 1
                        caller.Context.AddData(fileTerms(term), values(i))
                    Next
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try

        End Sub
    End Class
#End Region
#Region "FolderTermParser"
    Public NotInheritable Class FolderTermParser
        Inherits SynParser


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Reads folder elements into DirectoryData: DirectoryName comes from name and is used in
        ''' replies, and DirectoryPath comes from link and is the path OpenFolder starts.
        ''' </summary>
        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                Dim i As Integer = 0
                Dim folderTerms As New Dictionary(Of String, DirectoryData)

                'Add choices
                'Add folders
                For Each folder As XmlElement In SynPlugin.GetPlugin("OpenApp").SettingsFile.DocumentElement.GetElementsByTagName("folder")
                    Dim foundFolder As New DirectoryData
                    foundFolder.DirectoryName = folder.GetAttribute("name")
                    foundFolder.DirectoryPath = folder.GetAttribute("link")
                    folderTerms.Add(folder.GetAttribute("pattern"), foundFolder)
                Next

                For Each term In folderTerms.Keys
                    Dim values As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, term)
                    For i = 0 To values.Count - 1
                        caller.Context.AddData(folderTerms(term), values(i))
                    Next
                Next

            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try

        End Sub
    End Class
#End Region
#Region "AppStateTerm"
    Public NotInheritable Class AppStateTerm
        Inherits SynData
        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "ApplicationListTerm"
    Public Class ApplicationListTerm
        Inherits SynData
        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "WebsiteListTerm"
    Public Class WebsiteListTerm
        Inherits SynData
        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "FolderListTerm"
    Public Class FolderListTerm
        Inherits SynData
        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "OpenTerm"
    Public NotInheritable Class OpenTerm
        Inherits SynData
        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "CloseTerm"
    Public NotInheritable Class CloseTerm
        Inherits SynData
        Public Sub New()
            Data.LoadPatterns(SynPlugin.GetPlugin("OpenApp"))
        End Sub
    End Class
#End Region
#Region "Gear"
    Public NotInheritable Class OpenAppGear
        Inherits SynGear
        Public Sub New()
        End Sub
        'Find: Search computer file
        Public Sub SearchComputer(ByVal cmd As SearchComputerTerm)
            Try
                ' The query is the part of the caller's message after the matched trigger text. It
                ' is echoed to the caller before the Find window opens.
                Dim query As String = SynText.TextAfter(cmd.Data.Caller.Message, cmd.Data.Match.Value)
                cmd.Data.Caller.Respond(query)
                ' This opens the shell's Find window. The pause gives the window time to take
                ' focus before SendKeys types the query. With a shorter wait the keys can go to
                ' another window. SendKeys' special characters are braced, so they are typed as
                ' they are.
                CreateObject("Shell.Application").FindFiles()
                Threading.Thread.Sleep(1000)
                SendKeys.SendWait(Regex.Replace(query, "[+^%~(){}\[\]]", "{$0}"))
            Catch ex As Exception
                SynLogger.Log(Me, "SearchComputer", ex)
            End Try
        End Sub
        'Show: Folder list
        Public Sub showFolderList(ByVal cmd As FolderListTerm)
            Try
                ' An empty list gives the notFound reply instead of an empty message.
                If OpenApp.folderList.Count <> 0 Then
                    Dim response As New SynResponse
                    ' Only the fixed heading is spoken, while the on-screen message holds one
                    ' folder name per line.
                    response.ToSpeak = SynText.Generate("OpenApp", "showFolderList:found")
                    ' Set False on every list response in this gear.
                    response.Automatic = False
                    Dim foundFolderText As String = ""
                    For Each folder In OpenApp.folderList
                        foundFolderText &= folder & vbNewLine
                    Next
                    response.Message = foundFolderText
                    cmd.Data.Caller.Respond(response)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("OpenApp", "showFolderList:notFound"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "showFolderList", ex)
            End Try
        End Sub
        'All in 1 search engines
        Public Sub SearchSite(ByVal site As SearchEngineTerm)
            Try
                ' The search text is URL-encoded and appended to the configured url. For example,
                ' a url ending in "?q=" with the text "red apples" gives "...?q=red+apples".
                ' The resulting URL is opened with the system's default handler.
                Process.Start(site.SearchPath & HttpUtility.UrlEncode(site.Data.AfterDataMatch))
                ' The reply uses the raw text, not the encoded text, so the user hears "red
                ' apples" rather than "red+apples".
                site.Data.Caller.Respond(SynText.Generate("OpenApp", "SearchSite", site.Name, site.Data.AfterDataMatch))
            Catch ex As Exception
                SynLogger.Log(Me, "SearchSite", ex)
            End Try
        End Sub
        'Show: Website list
        Public Sub ShowWebsiteList(ByVal cmd As WebsiteListTerm)
            Try
                If OpenApp.websiteList.Count <> 0 Then
                    Dim response As New SynResponse
                    response.ToSpeak = SynText.Generate("OpenApp", "showWebsiteList:found")
                    response.Automatic = False

                    Dim foundSiteText As String = ""
                    For Each website In OpenApp.websiteList
                        foundSiteText &= website & vbNewLine
                    Next
                    response.Message = foundSiteText
                    cmd.Data.Caller.Respond(response)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("OpenApp", "showWebsiteList:notFound"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "ShowWebsiteList", ex)
            End Try
        End Sub
        'Show: Show program list
        Public Sub ShowProgramList(ByVal cmd As ApplicationListTerm)
            Try
                If OpenApp.applicationList.Count <> 0 Then
                    Dim response As New SynResponse
                    response.ToSpeak = ""
                    response.Automatic = False

                    ' Unlike the folder and website lists, nothing is spoken here: the found
                    ' heading goes at the front of the message text, and the program names follow
                    ' it.
                    Dim foundAppText As String = SynText.Generate("OpenApp", "showProgramList:found")
                    For Each program In OpenApp.applicationList
                        ' Names appear as stored. Classifier entries are file names with their
                        ' extension, while settings entries are whatever the name attribute holds.
                        foundAppText &= program & vbNewLine
                    Next
                    response.Message = foundAppText
                    cmd.Data.Caller.Respond(response)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("OpenApp", "showProgramList:notFound"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "ShowProgramList", ex)
            End Try
        End Sub
        'Start application term
        Public Sub OpenProgram(ByVal cmd As OpenTerm, ByVal fileTerm As FileData)
            Try
                ' First tries to start the entry by its name alone. If that fails, it tries the
                ' configured link path, and only when both fail does it report notDone.
                If SynFunctionUtility.StartProcess(fileTerm.FileName) Then
                    Dim response As New SynResponse
                    response.Message = SynText.Generate("OpenApp", "OpenProgram:done", fileTerm.FileNameWithoutExtension)
                    response.Priority = SynResponse.ResponsePriority.Low
                    cmd.Data.Caller.Respond(response)
                ElseIf SynFunctionUtility.StartProcess(fileTerm.FilePath) Then
                    Dim response As New SynResponse
                    response.Priority = SynResponse.ResponsePriority.Low
                    response.Message = SynText.Generate("OpenApp", "OpenProgram:done", fileTerm.FileNameWithoutExtension)
                    cmd.Data.Caller.Respond(response)
                Else
                    Dim response As New SynResponse
                    response.Message = SynText.Generate("OpenApp", "OpenProgram:notDone", fileTerm.FileNameWithoutExtension)
                    cmd.Data.Caller.Respond(response)
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "OpenProgram", ex)
            End Try
        End Sub
        'Start folder term
        Public Sub OpenFolder(ByVal cmd As DirectoryData)
            Try
                If SynFunctionUtility.StartProcess(cmd.DirectoryPath) Then
                    cmd.Data.Caller.Respond(SynText.Generate("OpenApp", "OpenFolder:done", cmd.DirectoryName))
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("OpenApp", "OpenFolder:notDone", cmd.DirectoryName))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "OpenFolder", ex)
            End Try
        End Sub
        'Open Site
        Public Sub OpenSite(ByVal cmd As OpenTerm, ByVal theTerm As SiteData)
            Try
                ' Success is taken to mean that Process.Start did not throw. Any exception takes
                ' the Catch path, which both replies notDone and logs.
                Process.Start(theTerm.URL)
                Dim response As New SynResponse
                response.Message = SynText.Generate("OpenApp", "OpenSite:done", theTerm.SiteName)
                response.Priority = SynResponse.ResponsePriority.Low
                cmd.Data.Caller.Respond(response)
            Catch ex As Exception
                Dim response As New SynResponse
                response.Message = SynText.Generate("OpenApp", "OpenSite:notDone", theTerm.SiteName)
                cmd.Data.Caller.Respond(response)
                SynLogger.Log(Me, "OpenSite", ex)
            End Try
        End Sub
        'Close Program
        Public Sub CloseProgram(ByVal cmd As CloseTerm, ByVal theFile As FileData)
            Try
                ' The process is looked up by the file name without its extension, while both
                ' replies name the file as configured.
                If SynFunctionUtility.KillProcess(theFile.FileNameWithoutExtension) Then
                    Dim response As New SynResponse
                    response.Message = SynText.Generate("OpenApp", "CloseProgram:done", theFile.FileName)
                    cmd.Data.Caller.Respond(response)
                Else
                    Dim response As New SynResponse
                    response.Message = SynText.Generate("OpenApp", "CloseProgram:notDone", theFile.FileName)
                    cmd.Data.Caller.Respond(response)
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "CloseProgram", ex)
            End Try
        End Sub
        'Is Application Running func
        Public Function IsProgramRunning(ByVal valueTerm As FileData, ByVal theTerm As AppStateTerm) As BooleanData
            Try
                Dim value As New BooleanData
                value.Value = SynFunctionUtility.ProcessExist(valueTerm.FileNameWithoutExtension)
                If value.Value Then
                    Dim response As New SynResponse
                    response.Message = SynText.Generate("OpenApp", "IsProgramRunning:true", valueTerm.FileName)
                    value.Data.Response = response
                    Return value
                Else
                    Dim response As New SynResponse
                    response.Message = SynText.Generate("OpenApp", "IsProgramRunning:false", valueTerm.FileName)
                    value.Data.Response = response
                    Return value
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "IsProgramRunning", ex)
            End Try

            ' Reached only after an exception; the caller gets an empty value instead of a True or
            ' False result.
            Return CType(SynData.Empty(), BooleanData)
        End Function
    End Class
#End Region
End Class
