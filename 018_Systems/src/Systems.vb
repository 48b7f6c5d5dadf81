' Gives the assistant engine control over the local machine. Background services watch memory,
' disk space, battery, the clock, system up time and user reminders. Voice and text terms feed a
' gear of handlers for windows, folders, power actions, speech settings, the agenda, saved
' clipboard commands and screenshots. Initialize wires everything up once: it loads speech
' choices, registers each service delegate, parser, auto-parser term and the gear, then reads
' thresholds and folders from the plugin's XML settings. That settings document is shared state
' that services and handlers read, rewrite and save. The shared wallpaperFolder, MyDoc and myPage
' fields are only assigned in Initialize, so gear handlers that read them depend on it having run
' first.
#Region "Imports"
Imports Syn
Imports Syn.Engine
Imports Syn.Utility
Imports Syn.Utility.Classes
Imports System.IO
Imports System.Xml
Imports System.Threading
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Devices
Imports System.Text.RegularExpressions
Imports System.Net.NetworkInformation
Imports System.Windows.Forms
#End Region
''' <summary>
''' The nested term, parser and gear classes reach this plugin again either through the shared
''' fields or through GetPlugin("Systems"). SettingsFile and SaveSettings are not declared here.
''' </summary>
Public Class Systems : Inherits SynPlugin
    ''' <summary>
    ''' The 4 term that the system core can process and execute
    ''' </summary>
    ''' <remarks></remarks>
    Dim wallpaperIsActive As Boolean = False, logoffIsActive As Boolean = False, restartIsActive As Boolean = False, shutdownIsActive As Boolean = False
    ''' <summary>
    ''' Our Pattern that we will use to find valid images within the wallpaper folder.
    ''' </summary>
    ''' <remarks></remarks>
    Dim wallpaperPattern As String
    ''' <summary>
    ''' The location of our folder that we will search for pictures to set as the wallpaper.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared wallpaperFolder As String
    ''' <summary>
    ''' Our switch that will help us determine if our system is healthy
    ''' </summary>
    ''' <remarks></remarks>
    Dim MemSwitch As Switch
    ''' <summary>
    ''' We store the reference to our system settings file document for future commands
    ''' </summary>
    ''' <remarks></remarks>
    Shared MyDoc As XmlDocument
    ''' <summary>
    ''' Our values used to check if the computer is running out of space.
    ''' </summary>
    ''' <remarks></remarks>
    Dim driveLow As Integer
    ''' <summary>
    ''' Settings page built in Initialize and attached to the settings panel icon. SetAgenda adds
    ''' each new agenda entry to it, so Initialize must have run before an agenda is set. It is
    ''' shared so the nested gear can reach it without a plugin reference.
    ''' </summary>
    Private Shared myPage As SystemPage = Nothing
#Region "System Service"
    ''' <summary>
    ''' Our service used to check if the system disk is running low on space
    ''' </summary>
    ''' <remarks></remarks>
    Private ServiceCheckDriveGUID As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Our service used to report how long the system has been running for.
    ''' </summary>
    ''' <remarks></remarks>
    Private SystemUpTimeServiceAction As Action = Sub() SystemUpTimeService()
    ''' <summary>
    ''' Our service used to monitor the system reminders and let the user know when the time has come.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReminderServiceGUID As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Our service used to montior for battery status changes and report when the user should plug in the power cord.
    ''' </summary>
    ''' <remarks></remarks>
    Private SystemPowerGUID As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Our service used to check if updates have been released in our server and handle their status.
    ''' </summary>
    ''' <remarks></remarks>
    Private UpdateServiceGUID As Guid = Guid.NewGuid()
    ''' <summary>
    ''' A variable used to set if our component is currently downloading an update or not.
    ''' </summary>
    ''' <remarks></remarks>
    Private isDownloading As Boolean = False
#End Region
#Region "System Initialization"
    ''' <summary>
    ''' Occurs once when the component loads, use this sub to initialize or set variable settings
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Initialize()
        ' Every step runs inside one Try. An exception anywhere is logged and skips every later
        ' step, including the thresholds, folders and settings icon. A settings element that is
        ' missing, which makes Item(0) Nothing, is one such case.
        Try
            'Here we have to add the term choices for our speech recognition engine
            Engine.SpeechRecognizer.LoadChoices(ChoiceList)
            'Get our settings file for our preliminary settings.
            MyDoc = SettingsFile
            'First start our services by enabling them and delegating the action they will call upon running.
            Dim RamService As New SynService(AddressOf RamUnstableService, "Ram Stability Service")
            RamService.Description = "Checks the RAM availability"
            ' Registering hands the method to the engine. None of the service methods keep their
            ' own timer, so their time-based checks depend on how often the engine invokes them.
            Engine.AddService(RamService)
            'Our drive service will help us monitor for low drive space indicating something will need to be done about the drive. 
            Dim DriveService As New SynService(AddressOf ServiceCheckDrive, "Drive Space Service")
            DriveService.Description = "Checks the Space available in every physical drive"
            Engine.AddService(DriveService)
            Dim BatteryService As New SynService(AddressOf SystemPowerStatus, "Battery Status Service")
            BatteryService.Description = "Monitors the battery status of this machine"
            Engine.AddService(BatteryService)
            'Next we have to set the reminder services that will let the user know the time, it's system up time , and the users appointments
            Dim TimeService As New SynService(AddressOf TimeReminderService, "Time Reminder")
            ' The description is only a label. The hourly behaviour comes from TimeReminderService
            ' checking for minute and second zero.
            TimeService.Description = "Reminds the Time every 1 hour"
            Engine.AddService(TimeService)
            Dim UpTimeService As New SynService(AddressOf SystemUpTimeService, "System Up Time Reminder")
            UpTimeService.Description = "Reminds the user how long the system has been running for"
            Engine.AddService(UpTimeService)
            Dim UserReminderService As New SynService(AddressOf ReminderService, "User reminders and appointments")
            UserReminderService.Description = "Informs user of any reminder or appointment set by them."
            ' The reminder service reads and removes agenda elements that SetAgenda writes into
            ' the same settings document.
            Engine.AddService(UserReminderService)
            'Here we add our parsers and our gear.
            Engine.AddParser(New DownloadLinkParser)
            ' A single SystemGear instance holds all command handlers, so its hiddenWindows list
            ' persists across commands for as long as that instance lives.
            Engine.AddGear(New SystemGear)
            Engine.AddAutoParser(New TimeTerm)
            Engine.AddAutoParser(New ScreenshotTerm)
            Engine.AddAutoParser(New StartSpeechTerm)
            Engine.AddAutoParser(New StopSpeechTerm)
            Engine.AddAutoParser(New ShutdownSystemTerm)
            Engine.AddAutoParser(New RestartSystemTerm)
            Engine.AddAutoParser(New LockSystemTerm)
            Engine.AddAutoParser(New LogOffSystemTerm)
            Engine.AddAutoParser(New ChangeWallpaperTerm)
            Engine.AddAutoParser(New DisableVoiceTerm)
            Engine.AddAutoParser(New EnableVoiceTerm)
            Engine.AddAutoParser(New StopVoiceTerm)
            Engine.AddAutoParser(New ShutdownEngineTerm)
            Engine.AddAutoParser(New TypeWordsTerm)
            Engine.AddAutoParser(New ShowWindowsTerm)
            Engine.AddAutoParser(New HideWindowsTerm)
            Engine.AddAutoParser(New SaveClipboardTerm)
            Engine.AddAutoParser(New SetAgendaTerm)
            Engine.AddAutoParser(New GetAgendaTerm)
            Engine.AddAutoParser(New ControlPanelTerm)
            Engine.AddAutoParser(New CloseWindowTerm)
            Engine.AddAutoParser(New MinimizeWindowTerm)
            Engine.AddAutoParser(New MaximizeWindowTerm)
            Engine.AddAutoParser(New RestoreWindowTerm)
            Engine.AddAutoParser(New FolderTerm)
            Engine.AddAutoParser(New SystemInformationTerm)
            Engine.AddAutoParser(New IpAddressTerm)
            Engine.AddAutoParser(New ChoiceListTerm)
            Engine.AddAutoParser(New OpenScreenshotFolderTerm)
            Engine.AddAutoParser(New CheckInternetTerm)
            Engine.AddAutoParser(New OpenLogFileTerm)
            Engine.AddAutoParser(New CascadeWindowTerm)
            Engine.AddAutoParser(New TileHorizontallyTerm)
            Engine.AddAutoParser(New TileVerticallyTerm)
            Engine.AddAutoParser(New WindowSwitcherTerm)
            Engine.AddAutoParser(New ToggleDesktopTerm)
            Engine.AddAutoParser(New MinimizeAllTerm)
            Engine.AddAutoParser(New UndoMinimizeAllTerm)
            Engine.AddAutoParser(New OpenDeviceManagerTerm)
            Engine.AddAutoParser(New OpenDegragmenterTerm)
            Engine.AddAutoParser(New OpenProgramsAndFeaturesTerm)
            Engine.AddParser(New AvatarCalledParser)
            ' The RAM thresholds come from the ramhigh and ramlow elements as text. RamUnstable,
            ' RamStable and RamValue all rely on this switch, so they need this line to have run.
            MemSwitch = New Switch(MyDoc.GetElementsByTagName("ramhigh").Item(0).InnerText, MyDoc.GetElementsByTagName("ramlow").Item(0).InnerText)
            ' Assigning InnerText to the Integer field converts the text. A value of 10 means a
            ' drive counts as low below 10 percent free. Non-numeric text throws here and ends
            ' Initialize.
            driveLow = MyDoc.GetElementsByTagName("drivelow").Item(0).InnerText
            'Delegate the wallpaper folder if it doesn't exist.
            wallpaperFolder = MyDoc.GetElementsByTagName("wallpaperfolder").Item(0).InnerText
            ' An invalid or empty folder falls back to the common pictures folder, which is
            ' written back to the settings and saved, so the next start finds a usable path.
            If My.Computer.FileSystem.DirectoryExists(wallpaperFolder) = False Or String.IsNullOrEmpty(wallpaperFolder) Then
                wallpaperFolder = SynFunctionUtility.SpecialFolder(SynFunctionUtility.SpecialFolders.CommonPictures)
                SettingsFile.GetElementsByTagName("wallpaperfolder").Item(0).InnerText = wallpaperFolder
                SaveSettings()
            End If
            'Delegate the save location for screenshots if it doesn't exist.
            Dim ScreenshotFolder As String = SettingsFile.GetElementsByTagName("screenshotfolder").Item(0).InnerText
            ' Only the settings value is replaced. The local ScreenshotFolder variable is not used
            ' again, and TakeScreenshot and OpenScreenshotFolder read the path from the settings
            ' each time.
            If My.Computer.FileSystem.DirectoryExists(ScreenshotFolder) = False Or String.IsNullOrEmpty(ScreenshotFolder) Then
                SettingsFile.GetElementsByTagName("screenshotfolder").Item(0).InnerText = Engine.ContentsDirectory & "\Screenshots"
                SaveSettings()
            End If
            'Add our code here to add our avatar icon to the user panel so we can set our reminders, shortcuts, and start up applications.
            myPage = New SystemPage(Me)
            Dim _SystemIcon As New SynIcon
            _SystemIcon.Plugin = Me
            _SystemIcon.Page = myPage
            _SystemIcon.Title = SynText.Generate(Me, "icon:title")
            _SystemIcon.Description = SynText.Generate(Me, "icon:description")
            _SystemIcon.DisplayImage = My.Resources.SystemImage
            ' The icon links the page into the engine's settings panel, which the ShowPanel
            ' handler later opens.
            Engine.SettingsPanel.AddIcon(_SystemIcon)
            Dim _SystemResponse As New SynResponse
            _SystemResponse.Message = SynText.Generate(Me, "icon:ready")
            _SystemResponse.Speak = False
            _SystemResponse.Priority = SynResponse.ResponsePriority.Low
            ' A low-priority, unspoken message reports that loading finished. It is only reached
            ' when every step above succeeded.
            Engine.ServiceCaller.Respond(_SystemResponse)
        Catch ex As Exception
            SynLogger.Log(Me, NameOf(Initialize), ex)
        End Try
    End Sub
#End Region
#Region "System Time / Sub Routines"
    ''' <summary>
    ''' Returns the current meridiem (am or PM) from the system clock
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Meridiem() As String
        ' The tt format gives the current culture's AM or PM designator. Cultures that define none
        ' give an empty string.
        Return DateTime.Now.ToString("tt")
    End Function

    ''' <summary>
    ''' Returns the current hour in fixed GMT format 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GMTHour() As String
        ' The h:mm format is a 12-hour clock with no leading zero, and the part before the colon
        ' is kept: 14:05 gives 2. The value comes from local time through Now.
        Return Now.ToString("h:mm").Split(":")(0)
    End Function
    ''' <summary>
    ''' Returns the current hour from 0 to 24 format
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TimeHour() As String
        ' Hour runs from 0 to 23 and is returned as text, so 14:05 gives 14.
        Return DateTime.Now.Hour.ToString
    End Function

    ''' <summary>
    ''' Returns the current minute in hour
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TimeMinute() As Integer
        Return DateTime.Now.Minute
    End Function

    ''' <summary>
    ''' Returns the current seconds of a minute
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TimeSecond() As Integer
        Return DateTime.Now.Second
    End Function
    ''' <summary>
    ''' Our time service
    ''' </summary>
    ''' <remarks></remarks>
    Public Function TimeReminderService() As SynResponse
        ' Minute and second come from two separate reads of the clock.
        Try
            ' A response appears only while both minute and second read zero, so it is produced
            ' only if the engine calls this during the first second of an hour. At 9:00:00 the
            ' message reads "The time is 9 AM".
            If TimeMinute() = 0 AndAlso TimeSecond() = 0 Then
                Dim _response As New SynResponse
                _response.Message = "The time is " & GMTHour() & " " & Meridiem()
                _response.Speak = True
                Return _response
            End If
        Catch ex As Exception
            ' Errors are logged under the fixed key TimeService, and the method falls through to
            ' return Nothing.
            SynLogger.LogOnce(Me, "TimeService", ex)
        End Try
        ' Nothing tells the caller there is nothing to report this time.
        Return Nothing
    End Function
#End Region
#Region "System "
    ''' <summary>
    ''' Determines if the ram is low and requires a call
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RamUnstable() As Boolean
        ' Free memory as a percentage of the total: 2 GB available of 8 GB gives 25. The /
        ' operator divides in floating point, so fractions of a percent are kept before the switch
        ' compares them.
        Dim freePercent As Double = SynFunctionUtility.AvailableRAM / SynFunctionUtility.TotalRAM * 100
        'this switch will check if teh memory is below the threshold. And when that happens, turns on. After this, the voice engine will 
        'turn and respond to the memory level. It will keep repeating until the memory situation is cleared.
        Return MemSwitch.IsOff(freePercent)
    End Function

    ''' <summary>
    ''' Determines if the ram is justed and releases the call
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RamStable() As Boolean
        ' Same percentage as RamUnstable, but the switch is asked through IsOn rather than IsOff.
        Dim freePercent As Double = SynFunctionUtility.AvailableRAM / SynFunctionUtility.TotalRAM * 100
        'this switch will check if teh memory is below the threshold. And when that happens, turns on. After this, the voice engine will 
        'turn and respond to the memory level. It will keep repeating until the memory situation is cleared.
        Return MemSwitch.IsOn(freePercent)
    End Function

    ''' <summary>
    ''' Returns the current value of the ram switch
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RamValue() As Double
        ' Returns the switch's current value, which RamUnstableService puts into its report text.
        Return MemSwitch.Value
    End Function

    ''' <summary>
    ''' Reports fixed drives whose free space is below the driveLow percentage, naming them by
    ''' letter in one spoken sentence.
    ''' </summary>
    Public Function ServiceCheckDrive() As SynResponse
        Try
            ' _lowDrives collects the letters to announce in this call. _isLow records whether any
            ' were added.
            Dim _lowDrives As New List(Of String), _isLow As Boolean = False
            For Each disk As DriveInfo In My.Computer.FileSystem.Drives
                ' Only fixed drives are measured, so removable, network and optical drives never
                ' reach the size division.
                If disk.DriveType = DriveType.Fixed Then
                    ' Free space as a percentage of total size, compared with the threshold: 20 GB
                    ' free of 500 GB is 4 percent, which is low when driveLow is 10.
                    Dim _value As Boolean = (disk.AvailableFreeSpace / disk.TotalSize * 100) < driveLow
                    ' Each drive gets its own switch key from this service's GUID text joined with
                    ' the drive name, so drives are tracked separately. A drive is announced only
                    ' when Switcher returns True for its current reading.
                    If SynHelper.Switcher(SynFunctionUtility.GetGUID(ServiceCheckDriveGUID.ToString & disk.Name), _value) Then
                        ' Only the first character of the drive name is kept, so a drive named C:\
                        ' is listed as C.
                        _lowDrives.Add(disk.Name(0).ToString)
                        _isLow = True
                    End If
                End If
            Next
            If _isLow Then
                Dim response As New SynResponse
                ' GetFormattedSentence joins the letters into one phrase, which fills the
                ' localized ServiceCheckDrive text.
                response.Message = SynText.Generate(Me, NameOf(ServiceCheckDrive), SynText.GetFormattedSentence(_lowDrives))
                response.Speak = True
                ' The same text is both shown and spoken.
                response.ToSpeak = response.Message
                Return response
            End If
        Catch ex As Exception
            SynLogger.LogOnce(Me, NameOf(ServiceCheckDrive), ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Tell's the user when the RAM is unstable
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RamUnstableService() As SynResponse
        Try
            ' A response is built only when the RAM check reports unstable. Otherwise the method
            ' returns Nothing.
            If RamUnstable() Then
                Dim _final As New SynResponse
                ' The spoken text is a fixed phrase, while the displayed message below includes
                ' the switch value.
                _final.ToSpeak = SynText.Generate(Me, "RamUnstableService:speak")

                _final.Speak = True
                ' RamValue is passed as text into the report template.
                _final.Message = SynText.Generate(Me, "RamUnstableService:report", RamValue.ToString)
                Return _final
            End If
        Catch ex As Exception
            ' Failures are logged with this method's name as the key, and the call returns
            ' Nothing.
            SynLogger.LogOnce(Me, NameOf(RamUnstableService), ex)
        End Try
        Return Nothing
    End Function

#End Region
#Region "System Up Time Service"
    ''' <summary>
    ''' Gets the system up time
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SystemUpTime() As TimeSpan
        ' A new counter is created and disposed on every call, so the counter is primed again each
        ' time.
        Using systemTime As New PerformanceCounter("System", "System Up Time")
            systemTime.NextValue()
            'there seems to be a known issue in some versions of .NET where
            'the first call to NextValue() returns 0, so we'll call it twice
            'since the first value is never shown.
            Return TimeSpan.FromSeconds(systemTime.NextValue())
        End Using
    End Function
    ''' <summary>
    ''' helps us know when to inform the user of the systems up time
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SystemUpTimeService() As SynResponse
        ' Any failure reading the counter is logged below and the call returns Nothing.
        Try
            Dim Time As New TimeSpan
            Time = SystemUpTime()
            ' Minutes and Seconds are components, not totals, so this fires at every whole hour of
            ' up time. At 3 h 0 m 0 s it passes 10800 seconds on, and it also fires at 1 day 2 h
            ' exactly. As with the clock service, a response appears only if the call lands within
            ' that second.
            If Time.Minutes = 0 And Time.Seconds = 0 Then
                Dim _value As New SynResponse()
                ' TotalSeconds is converted to a whole number before TimeSpanSentence turns it
                ' into words inside the localized text.
                _value.Message = SynText.Generate(Me, NameOf(SystemUpTimeService), SynText.TimeSpanSentence(CInt(Time.TotalSeconds)))
                _value.Speak = True
                Return _value
            End If
        Catch ex As Exception
            SynLogger.LogOnce(Me, NameOf(SystemUpTimeService), ex)
        End Try
        Return Nothing
    End Function
#End Region
#Region "Reminder Service"
    ''' <summary>
    ''' Here we monitor for reminders 
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ReminderService() As SynResponse
        Try
            ' Agenda elements are walked in document order. The first whose time has passed is
            ' announced and removed, so at most one reminder is returned per call and any others
            ' wait for later calls.
            For Each agenda As XmlElement In SettingsFile.GetElementsByTagName("agenda")
                ' DateTime.Parse uses the current culture, which matches how SetAgenda wrote the
                ' attribute. An unparsable time throws to the outer Catch, so the call returns
                ' Nothing and entries after it are not checked.
                If DateTime.Parse(agenda.GetAttribute("time")) < Now Then
                    Dim _response As New SynResponse
                    ' The localized text is filled with the main user's title and the agenda text.
                    _response.Message = SynText.Generate(Me, NameOf(ReminderService), Engine.MainCaller.User.Title, agenda.InnerText)
                    _response.Speak = True
                    'Here we need to remove the item from the agenda and save the settings file
                    Try
                        ' Removal searches again by text, ignoring case. With two entries of the
                        ' same text, the first one in the document is removed, whichever of them
                        ' came due.
                        For Each _agenda As XmlNode In SettingsFile.GetElementsByTagName("agenda")
                            If _agenda.InnerText.ToLower = agenda.InnerText.ToLower Then
                                ' RemoveChild works on the document root, so it only succeeds for
                                ' agenda elements that are direct children of it, where SetAgenda
                                ' appends them. A failure falls into the empty Catch and produces
                                ' no response.
                                SettingsFile.DocumentElement.RemoveChild(_agenda)
                                SaveSettings()
                                ' Returning right after the removal means the live node lists are
                                ' not enumerated further once the document has changed.
                                Return _response
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                End If
            Next
        Catch ex As Exception
            SynLogger.LogOnce(Me, NameOf(ReminderService), ex)
        End Try

        ' Reached when no entry is due or removal failed.
        Return Nothing
    End Function
#End Region
#Region "System Battery Power Service"
    ''' <summary>
    ''' Checks the system battery percentage, if it is low, sends a response. If not, sends nothing.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SystemPowerStatus() As SynResponse
        Try
            ' BatteryLifePercent is a fraction of full charge, so 0.3 means below 30 percent.
            Dim isLow As Boolean = SystemInformation.PowerStatus.BatteryLifePercent < 0.3
            ' Switcher is fed every reading, so a charged battery re-arms the warning for the next
            ' time it runs low.
            If SynHelper.Switcher(SystemPowerGUID, isLow) AndAlso isLow Then
                Dim response As New SynResponse
                ' BatteryLifeRemaining is a number of seconds, which TimeSpanSentence turns into
                ' words next to the user's title.
                response.Message = SynText.Generate(Me, NameOf(SystemPowerStatus), Engine.MainCaller.User.Title, SynText.TimeSpanSentence(SystemInformation.PowerStatus.BatteryLifeRemaining))
                response.Speak = True
                Return response
            End If
        Catch ex As Exception
            SynLogger.LogOnce(Me, NameOf(SystemPowerStatus), ex)
        End Try
        ' Nothing means no warning is due this time.
        Return Nothing
    End Function


#End Region

#Region "All General Terms"

#Region "System Services"
    ''' <summary>
    ''' Our term that will be triggered when the user asks to open the log file.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class OpenLogFileTerm : Inherits SynData
        ''' <summary>
        ''' Passes the plugin name as text to LoadPatterns, while most terms here pass the plugin
        ''' object from GetPlugin.
        ''' </summary>
        Public Sub New()
            Data.LoadPatterns("Systems")
        End Sub
    End Class
    ''' <summary>
    ''' Triggered by the term "check internet" it instructs the avatar to check if the system is connected to the internet.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class CheckInternetTerm : Inherits SynData
        Public Sub New()
            ' Loads the term's patterns from the Systems plugin. SystemGear.CheckInternet takes
            ' this type as its parameter.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    ''' <summary>
    ''' Triggered by key words that set it off. It will open the directory we store our screen shots.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class OpenScreenshotFolderTerm : Inherits SynData
        Public Sub New()
            ' Paired with OpenScreenshotFolder, which reads the folder path from the settings at
            ' run time.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class SystemInformationTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of SystemDetail, which gathers CPU, memory, disk and OS details.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public Class FolderTerm : Inherits SynData
        Public Sub New()
            ' The pattern that matches sets a match key from 1 to 8, which OpenSystemFolder uses
            ' to choose the folder.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public Class ChoiceListTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of ShowChoiceList, which lists the speech recognizer's current
            ' choices.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    ''' <summary>
    ''' Triggered by the words starting speech recognition service. It will tell the speech engine to start understanding our plugins and made up terms.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class StartSpeechTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of SpeechRegStart, which lowers the recognizer's minimum confidence.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    ''' <summary>
    ''' Sub triggered by the words stopping speech recognition service. It will tell the speech engine to stop trying to understand our commands until further noted.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class StopSpeechTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of SpeechRegStop, which raises the minimum confidence and adds a
            ' choice.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "Screen Shot Command"
    ''' <summary>
    ''' Our term used for our screenshot command module. When the user triggers those key words, the screenshot function will run.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class ScreenshotTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of TakeScreenshot.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System Time Command, also understands the local time in a certain country"
    ''' <summary>
    ''' Our term that will be triggered when we need to know the time.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class TimeTerm : Inherits SynData
        Public Sub New()
            ' Both GetTime and TimeInCountry take this type; TimeInCountry also needs CountryData
            ' in the context.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    ''' <summary>
    ''' Our term that will be triggered when the user asks for their IP address
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class IpAddressTerm : Inherits SynData

        Public Sub New()
            ' Parameter type of GetIPAddress, which reports the external address.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System agenda commands"
    Public NotInheritable Class SetAgendaTerm : Inherits SynData
        Public Sub New()
            ' Used over several turns by SetAgenda, which also takes a DayOfWeekData.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class GetAgendaTerm : Inherits SynData
        Public Sub New()
            ' Used by GetAgenda together with a DayOfWeekData naming the day to list.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System change wallpaper when the term is triggered"
    ''' <summary>
    ''' This term reacts to the change wallpaper command from the user
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class ChangeWallpaperTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of ChangeWallpaper, which picks a random picture from the wallpaper
            ' folder.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System shutdown this computer when this term is triggered"

    Public NotInheritable Class ShutdownSystemTerm : Inherits SynData
        Public Sub New()
            ' Drives the two-turn confirmation in ShutdownComputer.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System restart command"

    Public NotInheritable Class RestartSystemTerm : Inherits SynData
        Public Sub New()
            ' Drives the two-turn confirmation in RestartComputer.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System logoff command"

    Public NotInheritable Class LogOffSystemTerm : Inherits SynData
        Public Sub New()
            ' Drives the two-turn confirmation in LogOffComputer.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class

#End Region
#Region "Lock System command"

    Public NotInheritable Class LockSystemTerm : Inherits SynData
        Public Sub New()
            ' Drives the two-turn confirmation in LockComputer.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class

#End Region
#Region "Voice Commands"
    Public NotInheritable Class DisableVoiceTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of DisableVoice, which turns off speech permission.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class EnableVoiceTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of EnableVoice, which turns speech permission back on.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class StopVoiceTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of StopSpeech, which stops speech that is in progress.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "Close and Start avatar"

    Public NotInheritable Class ShutdownEngineTerm : Inherits SynData
        Public Sub New()
            ' Drives the confirmation in ShutdownEngine, which stops the engine itself.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "Save to clipboard commands"
    Public NotInheritable Class SaveClipboardTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of SaveClipboard, which stores clipboard text under a spoken term.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "Hide and Show terms, along with other window manipulations"
    Public NotInheritable Class HideWindowsTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of HideAllWindows.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class ShowWindowsTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of ShowAllWindows, which restores what HideAllWindows recorded.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class TypeWordsTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of TypeWords, which types the text after "type ".
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "Msc Programs terms"
    Public NotInheritable Class ControlPanelTerm : Inherits SynData
        Public Sub New()
            ' Parameter type of ShowPanel, which opens the settings panel.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "system terms for manipulating windows"
    Public NotInheritable Class CloseWindowTerm : Inherits SynData
        Public Sub New()
            ' Used by CloseWindow, which acts on the foreground window unless it is the avatar.
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class MaximizeWindowTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class MinimizeWindowTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class CascadeWindowTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class TileHorizontallyTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class TileVerticallyTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class WindowSwitcherTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class ToggleDesktopTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class MinimizeAllTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class UndoMinimizeAllTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class RestoreWindowTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
#End Region
#Region "System Parse occurs every time something is searched by the user"
    ''' <summary>
    ''' Our system parser, checks if the user called the avatar by its name.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class AvatarCalledParser : Inherits SynParser
        Public Overrides Sub Parse(caller As SynCaller)
            Try
                ' The avatar name is anchored at both ends and lower-cased, so only a message that
                ' consists of the name alone matches.
                Dim match As String = "^" & Engine.Avatar.Name & "$"
                match = match.ToLower
                'here try to see if the message contains the name of the avatar
                For Each _match As SynMatch In SynHelper.GetMatches(caller.Message, match)
                    ' At most one AvatarCalledTerm is added per message because the loop exits
                    ' after the first match. Any error in this parser is ignored without logging.
                    caller.Context.AddData(New AvatarCalledTerm, _match)
                    Exit For
                Next
            Catch ex As Exception
            End Try
        End Sub
    End Class
    Public NotInheritable Class AvatarCalledTerm : Inherits SynData
        Public Sub New()
            ' Marked final and loads no patterns, so it only enters the context through
            ' AvatarCalledParser.
            Data.IsFinal = True
        End Sub
    End Class
#End Region
#Region "Msc programs"
    Public NotInheritable Class OpenDeviceManagerTerm : Inherits SynData
        Public Sub New()
            Data.LoadPatterns(GetPlugin("Systems"))
        End Sub
    End Class
    Public NotInheritable Class OpenDegragmenterTerm : Inherits SynData
        Public Sub New()
            ' Takes the plugin name as text, like OpenLogFileTerm.
            Data.LoadPatterns("Systems")
        End Sub
    End Class
    Public NotInheritable Class OpenProgramsAndFeaturesTerm : Inherits SynData
        Public Sub New()
            ' Takes the plugin name as text, like OpenLogFileTerm.
            Data.LoadPatterns("Systems")
        End Sub
    End Class
#End Region
#Region "System Gear calls our system functions when we run a command that deals with the system"
    ''' <summary>
    ''' Here we run our system functions based upon the direction from our commands.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class SystemGear : Inherits SynGear
        ''' <summary>
        ''' Handles hidden by HideAllWindows and waiting for ShowAllWindows. A second hide before a
        ''' show adds more handles, and all of them are shown together.
        ''' </summary>
        Private hiddenWindows As New List(Of Integer)
        Public Sub OpenProgramsAndFeatures(cmd As OpenProgramsAndFeaturesTerm)
            Try
                Dim _response As New SynResponse
                ' Handlers here take their reply text from the Systems resources keyed by method
                ' name through NameOf, so renaming a method changes the text key it looks up.
                _response.Message = SynText.Generate("Systems", NameOf(OpenProgramsAndFeatures))
                cmd.Data.Caller.Respond(_response)
                ' The Programs and Features control panel applet starts after the reply is sent,
                ' so a launch failure is only logged.
                SynFunctionUtility.StartProcess("appwiz.cpl")
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(OpenProgramsAndFeatures), ex)
            End Try
        End Sub
        Public Sub OpenDegragmenter(cmd As OpenDegragmenterTerm)
            Try
                Dim _response As New SynResponse
                _response.Message = SynText.Generate("Systems", NameOf(OpenDegragmenter))
                cmd.Data.Caller.Respond(_response)
                ' The path is built from the system directory, so the tool is found whatever the
                ' current directory is. The runas verb requests elevation; declining the prompt
                ' throws, which is logged after the reply has already gone out.
                Dim _startInfo As New ProcessStartInfo(Path.Combine(Environment.SystemDirectory, "dfrgui.exe"))
                _startInfo.Verb = "runas"
                Process.Start(_startInfo)
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(OpenDegragmenter), ex)
            End Try
        End Sub
        Public Sub OpenDeviceManager(cmd As OpenDeviceManagerTerm)
            Try
                Dim _response As New SynResponse
                _response.Message = SynText.Generate("Systems", NameOf(OpenDeviceManager))
                cmd.Data.Caller.Respond(_response)
                ' The Device Manager console is started after replying.
                SynFunctionUtility.StartProcess("devmgmt.msc")
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(OpenDeviceManager), ex)
            End Try
        End Sub
        Public Sub AvatarCalled(cmd As AvatarCalledTerm)
            Try
                Dim _response As New SynResponse
                ' The reply is attributed to the avatar by name.
                _response.From = Engine.Avatar.Name
                _response.Message = SynText.Generate("Systems", "avatarCalled")
                cmd.Data.Caller.Respond(_response)
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(AvatarCalled), ex)
            End Try
        End Sub
        Public Sub OpenLogFile(cmd As OpenLogFileTerm)
            Try
                ' Here the process starts before the reply, so if the log cannot be opened the
                ' user gets no reply.
                SynFunctionUtility.StartProcess(SynLogger.LogFilePath)
                cmd.Data.Caller.Respond(SynText.Generate("Systems", "openlogfile"))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(OpenLogFile), ex)
            End Try
        End Sub
        Public Sub CheckInternet(cmd As CheckInternetTerm)
            Try
                ' The result picks either the :true or the :false text.
                If SynFunctionUtility.IsInternetAvailable Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(CheckInternet) & ":true"))
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(CheckInternet) & ":false"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(CheckInternet), ex)
            End Try
        End Sub
        Public Sub WindowSwitcher(cmd As WindowSwitcherTerm)
            Try
                ' CreateObject late-binds a new Shell.Application COM object on each call. The
                ' method name is resolved only at run time, so a problem shows up when the command
                ' runs and is then logged.
                CreateObject("Shell.Application").WindowSwitcher()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(WindowSwitcher)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(WindowSwitcher), ex)
            End Try
        End Sub
        Public Sub CascadeWindow(cmd As CascadeWindowTerm)
            Try
                CreateObject("Shell.Application").CascadeWindows()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(CascadeWindow)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(CascadeWindow), ex)
            End Try
        End Sub
        Public Sub TileHorizontally(cmd As TileHorizontallyTerm)
            Try
                CreateObject("Shell.Application").TileHorizontally()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(TileHorizontally)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(TileHorizontally), ex)
            End Try
        End Sub
        Public Sub TileVertically(cmd As TileVerticallyTerm)
            Try
                CreateObject("Shell.Application").TileVertically()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(TileVertically)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(TileVertically), ex)
            End Try
        End Sub
        Public Sub ToggleDesktop(cmd As ToggleDesktopTerm)
            Try
                CreateObject("Shell.Application").ToggleDesktop()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ToggleDesktop)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ToggleDesktop), ex)
            End Try
        End Sub
        Public Sub MinimizeAllWindows(cmd As MinimizeAllTerm)
            Try
                CreateObject("Shell.Application").MinimizeAll()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(MinimizeAllWindows)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(MinimizeAllWindows), ex)
            End Try
        End Sub
        Public Sub UndoMinimizeAll(cmd As UndoMinimizeAllTerm)
            Try
                CreateObject("Shell.Application").UndoMinimizeALL()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(UndoMinimizeAll)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(UndoMinimizeAll), ex)
            End Try
        End Sub
        Public Sub OpenScreenshotFolder(cmd As OpenScreenshotFolderTerm)
            Try
                ' Process.Start on a folder path opens it in the shell. The folder is read from
                ' the settings each time, so a change made in Initialize applies here.
                Diagnostics.Process.Start(SynPlugin.GetPlugin("Systems").SettingsFile.GetElementsByTagName("screenshotfolder").Item(0).InnerText)
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenScreenshotFolder)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(OpenScreenshotFolder), ex)
            End Try
        End Sub
        Public Sub ShowChoiceList(cmd As ChoiceListTerm)
            Try
                Dim _choices = Engine.SpeechRecognizer.Choices
                ' Count converts to Boolean with nonzero as True, so an empty choice list takes
                ' the notFound branch.
                If _choices.Count Then
                    Dim _response As New SynResponse
                    _response.Description = SynText.Generate("Systems", NameOf(ShowChoiceList) & ":title")
                    _response.ToSpeak = SynText.Generate("Systems", NameOf(ShowChoiceList) & ":found")
                    Dim str As String = ""
                    ' Each choice goes on its own line of the displayed message, while the spoken
                    ' text is the fixed found phrase.
                    For Each choice In _choices
                        str &= choice & vbNewLine
                    Next
                    _response.Message = str
                    cmd.Data.Caller.Respond(_response)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShowChoiceList) & ":notFound"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ShowChoiceList), ex)
            End Try
        End Sub
        Public Sub GetIPAddress(cmd As IpAddressTerm)
            Try

                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(GetIPAddress), SynFunctionUtility.GetExternalIP))

            Catch ex As Exception
                SynLogger.Log(Me, NameOf(GetIPAddress), ex)
            End Try
        End Sub
        Public Sub SystemDetail(cmd As SystemInformationTerm)
            Try


                ' Hardware lists for processors, memory modules and disk drives, each with one
                ' entry per device.
                Dim cpuDetail = SynFunctionUtility.GetHardwareInformation(SynFunctionUtility.HardwareKey.CPU)
                Dim ramDetail = SynFunctionUtility.GetHardwareInformation(SynFunctionUtility.HardwareKey.Memory)
                Dim diskDetail = SynFunctionUtility.GetHardwareInformation(SynFunctionUtility.HardwareKey.DiskDrive)

                ' Only the first processor entry is read. An empty list makes the index throw, and
                ' the command is only logged.
                Dim cpuName As String = cpuDetail(0).GetProperty("Name")
                Dim cpuCore As String = cpuDetail(0).GetProperty("NumberOfCores")
                Dim cpuDescription As String = cpuDetail(0).GetProperty("Description")
                Dim cpuAddressWidth As String = cpuDetail(0).GetProperty("AddressWidth")

                ' Total memory comes from the machine info, not from summing the module
                ' capacities.
                Dim ramTotal As String = SynFunctionUtility.ConvertBytesToString(My.Computer.Info.TotalPhysicalMemory)

                Dim ramDescription As String = ""
                Dim ramCount As String = ramDetail.Count
                Dim i As Integer = 0
                For i = 0 To ramDetail.Count - 1
                    ' One numbered line per memory module, counting from 1: the second module is
                    ' passed as 2 with its capacity converted to readable text.
                    ramDescription &= SynText.Generate("Systems", NameOf(SystemDetail) & ":ramInfo", (i + 1).ToString, SynFunctionUtility.ConvertBytesToString(ramDetail(i).GetProperty("Capacity"))) & vbNewLine
                Next
                Dim driveDescription As String = ""
                Dim driveCount As String = diskDetail.Count
                For i = 0 To diskDetail.Count - 1
                    ' Same numbering for disk drives, using each drive's Size property.
                    driveDescription &= SynText.Generate("Systems", NameOf(SystemDetail) & ":driveInfo", (i + 1).ToString, SynFunctionUtility.ConvertBytesToString(diskDetail(i).GetProperty("Size"))) & vbNewLine
                Next
                Dim OSDescription As String = My.Computer.Info.OSFullName
                ' The nine arguments must stay in the order the TotalInformation text's
                ' placeholders expect.
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SystemDetail) & ":TotalInformation", cpuName, cpuCore, cpuDescription, ramCount, ramDescription, ramTotal, driveCount, driveDescription, OSDescription))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(SystemDetail), ex)
            End Try
        End Sub
        Public Sub OpenSystemFolder(cmd As FolderTerm)
            Try
                ' MatchKey picks the target: 1 documents, 2 music, 3 pictures, 4 the computer
                ' view, 5 to 8 the roots of drives C to F. Any other key does nothing and sends no
                ' reply.
                If cmd.Data.MatchKey = "1" Then
                    SynFunctionUtility.StartProcess(SynFunctionUtility.SpecialFolder(SynFunctionUtility.SpecialFolders.MyDocuments))
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":documentFolder", cmd.Data.Caller.User.Title))
                ElseIf cmd.Data.MatchKey = "2" Then
                    SynFunctionUtility.StartProcess(SynFunctionUtility.SpecialFolder(SynFunctionUtility.SpecialFolders.MyMusic))
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":musicFolder", cmd.Data.Caller.User.Title))
                ElseIf cmd.Data.MatchKey = "3" Then
                    SynFunctionUtility.StartProcess(SynFunctionUtility.SpecialFolder(SynFunctionUtility.SpecialFolders.MyPictures))
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":pictureFolder", cmd.Data.Caller.User.Title))
                ElseIf cmd.Data.MatchKey = "4" Then
                    SynFunctionUtility.OpenMyComputer()
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":computer", cmd.Data.Caller.User.Title))
                ElseIf cmd.Data.MatchKey = "5" Then
                    ' Drive letters are fixed. If the drive does not exist, Process.Start throws
                    ' and only the log records it.
                    Process.Start("c:\")
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":cDrive", "C"))
                ElseIf cmd.Data.MatchKey = "6" Then
                    Process.Start("d:\")
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":dDrive", "D"))
                ElseIf cmd.Data.MatchKey = "7" Then
                    Process.Start("e:\")
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":eDrive", "E"))
                ElseIf cmd.Data.MatchKey = "8" Then
                    Process.Start("f:\")
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(OpenSystemFolder) & ":fDrive", "F"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(OpenSystemFolder), ex)
            End Try
        End Sub
        Public Sub MinimizeWindow(cmd As MinimizeWindowTerm)
            Try
                ' The foreground window is compared with the avatar's parent window so the avatar
                ' never acts on itself. The reply goes out first, and the foreground window is
                ' read again for the action.
                If SynWin32Utility.GetForegroundWindow <> Engine.Avatar.ParentHandle Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(MinimizeWindow) & ":done", cmd.Data.Caller.User.Title))
                    SynWin32Utility.MinimizeWindow(SynWin32Utility.GetForegroundWindow)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(MinimizeWindow) & ":notDone", cmd.Data.Caller.User.Title))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(MinimizeWindow), ex)
            End Try
        End Sub
        Public Sub RestoreWindow(cmd As RestoreWindowTerm)
            Try
                ' Same avatar guard and reply-first order as MinimizeWindow.
                If SynWin32Utility.GetForegroundWindow <> Engine.Avatar.ParentHandle Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RestoreWindow) & ":done", cmd.Data.Caller.User.Title))
                    SynWin32Utility.RestoreWindow(SynWin32Utility.GetForegroundWindow)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RestoreWindow) & ":notDone", cmd.Data.Caller.User.Title))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(RestoreWindow), ex)
            End Try
        End Sub
        Public Sub MaximizeWindow(cmd As MaximizeWindowTerm)
            Try
                ' Same avatar guard and reply-first order as MinimizeWindow.
                If SynWin32Utility.GetForegroundWindow <> Engine.Avatar.ParentHandle Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(MaximizeWindow) & ":done", cmd.Data.Caller.User.Title))
                    SynWin32Utility.MaximizeWindow(SynWin32Utility.GetForegroundWindow)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(MaximizeWindow) & ":notDone", cmd.Data.Caller.User.Title))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(MaximizeWindow), ex)
            End Try
        End Sub
        Public Sub CloseWindow(cmd As CloseWindowTerm)
            Try
                ' Same avatar guard and reply-first order as MinimizeWindow.
                If SynWin32Utility.GetForegroundWindow <> Engine.Avatar.ParentHandle Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(CloseWindow) & ":done", cmd.Data.Caller.User.Title))
                    SynWin32Utility.CloseWindow(SynWin32Utility.GetForegroundWindow)
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(CloseWindow) & ":notDone", cmd.Data.Caller.User.Title))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(CloseWindow), ex)
            End Try
        End Sub
        Public Sub ShowPanel(cmd As ControlPanelTerm)
            Try
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShowPanel), cmd.Data.Caller.User.Title))
                ' Opens the panel that Initialize gave the system icon.
                Engine.SettingsPanel.ShowPanel()
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ShowPanel), ex)
            End Try
        End Sub
        Public Sub SetAgenda(cmd As SetAgendaTerm, day As Data.DayOfWeekData)
            Try
                ' The date for the requested weekday is worked out on every turn, though only the
                ' final turn uses it.
                Dim _date As DateTime = SynText.DateOfDay(day.Value)
                Dim _setting As XmlDocument = SynPlugin.GetPlugin("Systems").SettingsFile
                Dim SettingLoc As String = SynPlugin.GetPlugin("Systems").SettingsFilePath
                Dim _agenda As XmlElement = _setting.CreateElement("agenda")
                ' First turn: no question is open yet, so ask for the agenda text under question
                ' id what.
                If cmd.Data.Caller.InQuestion = False Then
                    cmd.Data.Caller.Question(cmd, "what", SynText.Generate("Systems", NameOf(SetAgenda) & ":theAgenda"))
                Else
                    ' Second turn: the reply text is kept in Caller.Tag until the time arrives,
                    ' then the time question is asked.
                    If cmd.Data.Caller.QuestionID = "what" Then
                        cmd.Data.Caller.Tag = cmd.Data.Caller.Message
                        cmd.Data.Caller.Question(cmd, "time", SynText.Generate("Systems", NameOf(SetAgenda) & ":time"))
                    ElseIf cmd.Data.Caller.QuestionID = "time" Then
                        ' Third turn: a DateTimeData must be in the context. Without one nothing
                        ' is saved and notSet is sent.
                        If cmd.Data.Caller.Context.Contains(Of Data.DateTimeData) Then
                            Dim _time As Data.DateTimeData = cmd.Data.Caller.Context.GetData(Of Data.DateTimeData)
                            ' Combines the weekday's date with the clock time from the answer: a
                            ' reply of 14:30:00 gives that date at 14:30.
                            Dim _fulldate As New Date(_date.Year, _date.Month, _date.Day, _time.Value.Hour, _time.Value.Minute, _time.Value.Second, _time.Value.Millisecond)
                            ' ToString writes the current culture's format, which ReminderService
                            ' and GetAgenda read back with DateTime.Parse, so reading needs the
                            ' same culture.
                            _agenda.SetAttribute("time", _fulldate.ToString)
                            Dim _value As String = cmd.Data.Caller.Tag
                            _agenda.InnerText = _value
                            _setting.DocumentElement.AppendChild(_agenda)
                            ' Saved straight to the settings path rather than through
                            ' SaveSettings.
                            _setting.Save(SettingLoc)
                            ' myPage must already be set by Initialize. The item key joins the
                            ' date text and the agenda text with ::.
                            myPage.AddItem(_fulldate.ToString & "::" & _value, _value)
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SetAgenda) & ":set", SynText.Quoted(_value)))
                        Else
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SetAgenda) & ":notSet"))
                        End If
                    End If
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(SetAgenda), ex)
            End Try
        End Sub
        Public Sub GetAgenda(cmd As GetAgendaTerm, day As Data.DayOfWeekData)
            Try
                Dim _agenda As New List(Of String)
                ' Every agenda entry is parsed. One unparsable time throws, and the whole answer
                ' becomes a logged error.
                For Each agenda As XmlElement In SynPlugin.GetPlugin("Systems").SettingsFile.GetElementsByTagName("agenda")
                    Dim _value As DateTime = DateTime.Parse(agenda.GetAttribute("time"))
                    ' Only the weekday is compared, so entries on that weekday in any week are
                    ' listed.
                    If _value.DayOfWeek = day.Value Then
                        _agenda.Add(agenda.InnerText)
                    End If
                Next
                Dim _all As String = String.Empty
                ' Count converts to Boolean, so the joined sentence is built only when there is at
                ' least one entry.
                If _agenda.Count Then
                    _all = SynTextUtility.GetFormattedSentence(_agenda)
                End If
                If _agenda.Count = 0 Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(GetAgenda) & ":notFound", day.Value.ToString))
                ElseIf _agenda.Count = 1 Then
                    ' Exactly one entry uses the singular text, more than one the plural text
                    ' below.
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(GetAgenda) & ":foundSingle", _agenda.Count.ToString, day.Value.ToString, _all))
                ElseIf _agenda.Count > 1 Then
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(GetAgenda) & ":foundMultiple", _agenda.Count.ToString, day.Value.ToString, _all))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(GetAgenda), ex)
            End Try
        End Sub
        Public Sub TypeWords(cmd As TypeWordsTerm)
            Try
                ' Only the text after "type " is sent. SendKeys gives + ^ % ~ ( ) { } [ ] special
                ' meaning, so each of them is braced to be typed as it is.
                Dim value As String = SynText.TextAfter(cmd.Data.Caller.Message, "type ")
                ' For the message "type a+b", value is "a+b" and SendWait receives "a{+}b", which
                ' types a plus sign. SendWait waits for the keys to be processed before returning.
                SendKeys.SendWait(Regex.Replace(value, "[+^%~(){}\[\]]", "{$0}"))
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(TypeWords)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(TypeWords), ex)
            End Try
        End Sub
        Public Sub HideAllWindows(cmd As HideWindowsTerm)
            Try
                ' Every active window except the avatar's own is hidden, and its handle is
                ' remembered for ShowAllWindows.
                For Each window As ProcessItem In SynWin32Utility.GetActiveWindows
                    If Engine.Avatar.ParentHandle <> window.Handle Then
                        hiddenWindows.Add(window.Handle)
                        SynWin32Utility.HideWindow(window.Handle)
                    End If
                Next
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(HideAllWindows)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(HideAllWindows), ex)
            End Try
        End Sub

        Public Sub SpeechRegStart(cmd As StartSpeechTerm)
            Try
                ' A lower minimum confidence of 0.7 lets more recognized phrases through.
                Engine.SpeechRecognizer.MinimumConfidence = 0.7
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SpeechRegStart)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(SpeechRegStart), ex)
            End Try
        End Sub
        Public Sub SpeechRegStop(cmd As StopSpeechTerm)
            Try
                ' Raising the minimum to 0.9 means only high-confidence phrases are accepted.
                Engine.SpeechRecognizer.MinimumConfidence = 0.9
                ' A localized phrase is added to the recognizer's choices.
                Engine.SpeechRecognizer.AddChoice(SynText.Generate("Systems", NameOf(SpeechRegStop) & ":choice"))
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SpeechRegStop) & ":done"))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(SpeechRegStop), ex)
            End Try
        End Sub
        Public Sub ShowAllWindows(cmd As ShowWindowsTerm)
            Try
                ' Each remembered handle is shown in turn. A failure on one handle, such as a
                ' window that has since closed, is ignored so the rest are still shown.
                For Each item As Integer In hiddenWindows
                    Try
                        SynWin32Utility.ShowWindow(item)
                    Catch ex As Exception

                    End Try
                Next
                ' Clearing afterwards keeps a later show from acting on the same handles again.
                hiddenWindows.Clear()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShowAllWindows)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ShowAllWindows), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Our command that changes our wallpaper when it is triggered by the user.
        ''' </summary>
        ''' <param name="cmd"></param>
        ''' <remarks></remarks>
        Public Sub ChangeWallpaper(cmd As ChangeWallpaperTerm)
            Try
                ' RandomFile picks a jpg from the shared wallpaperFolder set in Initialize. An
                ' empty result means no picture was found.
                Dim picture As String = SynFunctionUtility.RandomFile(wallpaperFolder, "jpg", True)

                'if we found a picture, set it as the wallpaper, otherwise instruct the user that we couldn't find an image. 
                If picture <> "" Then
                    Dim file As New FileInfo(picture)
                    ' The full path goes to the wallpaper call, and the reply names the file
                    ' without its extension.
                    SynWin32Utility.SetWallpaper(file.FullName)
                    'Now inform the user that it worked
                    Dim _response As New SynResponse
                    _response.Message = SynText.Generate("Systems", NameOf(ChangeWallpaper) & ":found", Path.GetFileNameWithoutExtension(file.FullName))
                    cmd.Data.Caller.Respond(_response)
                Else
                    'Instruct the user that there isn't a single picture in the gallery.
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ChangeWallpaper) & ":notFound"))
                End If


            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ChangeWallpaper), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Our command that shuts down the computer when triggered by the user.
        ''' </summary>
        ''' <param name="cmd"></param>
        ''' <remarks></remarks>
        Public Sub ShutdownComputer(cmd As ShutdownSystemTerm)
            Try
                ' Two turns: the first asks for confirmation, the second acts only on a
                ' BooleanData that is True. An answer with no yes or no in it counts as no.
                If cmd.Data.Caller.InQuestion = False Then
                    cmd.Data.Caller.Question(cmd, SynText.Generate("Systems", NameOf(ShutdownComputer) & ":confirm"))
                Else
                    If cmd.Data.Caller.Context.Contains(Of Data.BooleanData) Then
                        Dim _value As Data.BooleanData = cmd.Data.Caller.Context.GetData(Of Data.BooleanData)
                        If _value.Value = True Then
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShutdownComputer) & ":true"))
                            ' The reply is sent before the shutdown call.
                            SynFunctionUtility.ShutdownSystem()
                        Else
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShutdownComputer) & ":false"))
                        End If
                    Else
                        cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShutdownComputer) & ":false"))
                    End If
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ShutdownComputer), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Our command that restarts the computer when triggered by the user.
        ''' </summary>
        ''' <param name="cmd"></param>
        ''' <remarks></remarks>
        Public Sub RestartComputer(cmd As RestartSystemTerm)
            Try
                ' Same two-turn confirmation as ShutdownComputer, ending in a restart.
                If cmd.Data.Caller.InQuestion = False Then
                    cmd.Data.Caller.Question(cmd, SynText.Generate("Systems", NameOf(RestartComputer) & ":confirm"))
                Else
                    If cmd.Data.Caller.Context.Contains(Of Data.BooleanData) Then
                        Dim _value As Data.BooleanData = cmd.Data.Caller.Context.GetData(Of Data.BooleanData)
                        If _value.Value = True Then
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RestartComputer) & ":true"))
                            SynFunctionUtility.RestartSystem()
                        Else
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RestartComputer) & ":false"))
                        End If
                    Else
                        cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RestartComputer) & ":false"))
                    End If
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(RestartComputer), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Our command that logs out of windows when triggered by the user.
        ''' </summary>
        ''' <param name="cmd"></param>
        ''' <remarks></remarks>
        Public Sub LogOffComputer(cmd As LogOffSystemTerm)
            Try
                ' Same two-turn confirmation as ShutdownComputer, ending in a log off.
                If cmd.Data.Caller.InQuestion = False Then
                    cmd.Data.Caller.Question(cmd, SynText.Generate("Systems", NameOf(LogOffComputer) & ":confirm"))
                Else
                    If cmd.Data.Caller.Context.Contains(Of Data.BooleanData) Then
                        Dim _value As Data.BooleanData = cmd.Data.Caller.Context.GetData(Of Data.BooleanData)
                        If _value.Value = True Then
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(LogOffComputer) & ":true"))
                            SynFunctionUtility.LogoffSystem()
                        Else
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(LogOffComputer) & ":false"))
                        End If
                    Else
                        cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(LogOffComputer) & ":false"))
                    End If
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(LogOffComputer), ex)
            End Try
        End Sub
        Public Sub LockComputer(cmd As LockSystemTerm)
            Try
                ' Same two-turn confirmation as ShutdownComputer, ending in a lock.
                If cmd.Data.Caller.InQuestion = False Then
                    cmd.Data.Caller.Question(cmd, SynText.Generate("Systems", NameOf(LockComputer) & ":confirm"))
                Else
                    If cmd.Data.Caller.Context.Contains(Of Data.BooleanData) Then
                        Dim _value As Data.BooleanData = cmd.Data.Caller.Context.GetData(Of Data.BooleanData)
                        If _value.Value = True Then
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(LockComputer) & ":true"))
                            SynFunctionUtility.LockSystem()
                        Else
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(LockComputer) & ":false"))
                        End If
                    Else
                        cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(LockComputer) & ":false"))
                    End If
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(LockComputer), ex)
            End Try

        End Sub
        Public Sub DisableVoice(cmd As DisableVoiceTerm)
            Try
                ' The current permission is checked first, so disabling twice gets the notDone
                ' reply.
                If Engine.SpeechSynthesizer.SpeechPermission = True Then
                    Engine.SpeechSynthesizer.SpeechPermission = False
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(DisableVoice) & ":done"))
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(DisableVoice) & ":notDone"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(DisableVoice), ex)
            End Try
        End Sub
        Public Sub EnableVoice(cmd As EnableVoiceTerm)
            Try
                ' Mirror of DisableVoice: enabling twice gets the notDone reply.
                If Engine.SpeechSynthesizer.SpeechPermission = False Then
                    Engine.SpeechSynthesizer.SpeechPermission = True
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(EnableVoice) & ":done"))
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(EnableVoice) & ":notDone"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(EnableVoice), ex)
            End Try
        End Sub
        Public Sub StopSpeech(cmd As StopVoiceTerm)
            Try
                Engine.SpeechSynthesizer.StopSpeech()
                cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(StopSpeech)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(StopSpeech), ex)
            End Try
        End Sub
        Public Sub ShutdownEngine(cmd As ShutdownEngineTerm)
            Try
                Dim response As New SynResponse
                response.Message = SynText.Generate("Systems", NameOf(ShutdownEngine) & ":confirm")
                ' Expecting holds the answer text the question waits for, next to the confirmation
                ' message.
                response.Expecting = SynText.Generate("Systems", NameOf(ShutdownEngine) & ":expect")
                If cmd.Data.Caller.InQuestion = False Then
                    cmd.Data.Caller.Question(cmd, response)
                Else
                    If cmd.Data.Caller.Context.Contains(Of Data.BooleanData) Then
                        Dim _value As Data.BooleanData = cmd.Data.Caller.Context.GetData(Of Data.BooleanData)
                        If _value.Value = True Then
                            ' The engine is stopped before the reply is sent.
                            Engine.Stop()
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShutdownEngine) & ":true"))
                        Else
                            cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShutdownEngine) & ":false"))
                        End If
                    Else
                        cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(ShutdownEngine) & ":false"))
                    End If
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(ShutdownEngine), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Our command that saves the clipboard contents to our system for running programs with our voice
        ''' </summary>
        ''' <param name="cmd"></param>
        ''' <remarks></remarks>
        Public Sub SaveClipboard(cmd As SaveClipboardTerm)
            Try
                ' Only text on the clipboard can be saved. Anything else gets the notDone reply.
                If My.Computer.Clipboard.ContainsText Then
                    Dim _clips As XmlElement = SynPlugin.GetPlugin("Systems").SettingsFile.GetElementsByTagName("clips").Item(0)
                    Dim _newItem As XmlElement = SynPlugin.GetPlugin("Systems").SettingsFile.CreateElement("item")
                    ' This Question overload returns the user's answer as text. An empty answer
                    ' saves nothing and sends no reply.
                    Dim Prompt As String = cmd.Data.Caller.Question("please provide a term")

                    If Prompt <> "" Then
                        ' The spoken term goes into the value attribute. The clipboard text
                        ' becomes the element text that RunClipboard later starts as a process.
                        _newItem.SetAttribute("value", Prompt)
                        _newItem.InnerText = My.Computer.Clipboard.GetText
                        _clips.AppendChild(_newItem)
                        SynPlugin.GetPlugin("Systems").SaveSettings()

                        cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SaveClipboard) & ":done"))
                    End If
                Else
                    cmd.Data.Caller.Respond(SynText.Generate("Systems", NameOf(SaveClipboard) & ":notDone"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(SaveClipboard), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Called with a DownloadLink from DownloadLinkParser. The matched text is compared with
        ''' each saved term, and the first match's stored text is started as a process.
        ''' </summary>
        Public Sub RunClipboard(link As DownloadLink)
            Try
                Dim _clips As XmlElement = SynPlugin.GetPlugin("Systems").SettingsFile.GetElementsByTagName("clips").Item(0)
                Dim _found As Boolean = False
                For Each clipItem As XmlElement In _clips.GetElementsByTagName("item")
                    ' Plain string equality, so the matched text and the saved term must agree
                    ' exactly, including case.
                    If clipItem.GetAttribute("value") = link.Data.Match.Value Then
                        Diagnostics.Process.Start(clipItem.InnerText)
                        _found = True
                        Exit For
                    End If
                Next
                If _found Then
                    link.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RunClipboard) & ":done"))
                Else
                    link.Data.Caller.Respond(SynText.Generate("Systems", NameOf(RunClipboard) & ":notDone"))
                End If
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(RunClipboard), ex)
            End Try
        End Sub
        ''' <summary>
        ''' Our command used to take a screenshot of the users screen.
        ''' </summary>
        ''' <param name="action"></param>
        ''' <remarks></remarks>
        Public Sub TakeScreenshot(action As ScreenshotTerm)
            Try
                ' The file name is the current date and time text with colons and both kinds of
                ' slash turned into dashes, so 9:05:07 becomes 9-05-07. Two screenshots within the
                ' same second get the same name. MyDoc is the outer class's shared settings
                ' document.
                Dim _path As String = MyDoc.GetElementsByTagName("screenshotfolder").Item(0).InnerText & "\" & Now.ToString.Replace(":", "-").Replace("/", "-").Replace("\", "-") & ".bmp"
                SynFunctionUtility.TakeScreenshot(_path)
                action.Data.Caller.Respond(SynText.Generate("Systems", NameOf(TakeScreenshot), Path.GetFileName(_path)))
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(TakeScreenshot), ex)
            End Try
        End Sub
        'a sub to deal with when the user calls it with a name of a country. it handles the computation
        'of the time in the requested country
        Public Sub TimeInCountry(cmd As TimeTerm, theCountry As Data.CountryData)
            Try
                ' The country's offset is added to UTC in hours: an offset of 2 at 13:15 UTC gives
                ' 3:15 PM.
                Dim resTime As DateTime = DateTime.UtcNow.AddHours(theCountry.Offset)
                Dim resHour As String = resTime.ToString("h:mm")
                Dim resMeridiem As String = resTime.ToString("tt")
                Dim newTime As String = resHour & " " & resMeridiem

                Dim resp As New SynResponse
                ' The reply text is built in English here rather than from the localized texts.
                resp.Message = "The time in " & theCountry.Name & " is " & newTime
                cmd.Data.Caller.Respond(resp)
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(TimeInCountry), ex)
            End Try
        End Sub
        Public Sub GetTime(cmd As TimeTerm)
            Try
                ' Local time is read once, so the hour and the AM/PM part always come from the
                ' same moment.
                Dim localTime As DateTime = DateTime.Now
                Dim localHour As String = localTime.ToString("h:mm")
                Dim localMeridiem As String = localTime.ToString("tt")
                Dim theTime As String = localHour & " " & localMeridiem

                Dim resp As New SynResponse
                resp.Message = "The time is " & theTime
                cmd.Data.Caller.Respond(resp)
            Catch ex As Exception
                SynLogger.Log(Me, NameOf(GetTime), ex)
            End Try

        End Sub
    End Class
#End Region
#Region "Download link command and parse term"
    ''' <summary>
    ''' Our download link is a saved clipboard term that the user can run with their voice. The terms are stored
    ''' in our settings file.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class DownloadLink : Inherits SynData

        ''' <summary>
        ''' Carries no patterns. Instances come only from DownloadLinkParser, which attaches the
        ''' match.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Our parser that we will use to check if the message contains one of the saved clipboard terms. If so, it adds
    ''' a download link for each match.
    ''' </summary>
    ''' <remarks></remarks>
    Public NotInheritable Class DownloadLinkParser : Inherits SynParser

        Public Overrides Sub Parse(caller As SynCaller)

            Try
                ' Reads the first clips element. If the settings have none, Item(0) is Nothing and
                ' the next access throws, which is logged.
                Dim _clips As XmlElement = SynPlugin.GetPlugin("Systems").SettingsFile.GetElementsByTagName("clips").Item(0)

                For Each _clipItem As XmlElement In _clips.GetElementsByTagName("item")
                    ' Each saved term is wrapped in a group as a whole word, so the term "mail"
                    ' matches "open mail" but not "email". The term text is taken literally.
                    Dim _matches As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, "(?<!\w)(" & Regex.Escape(_clipItem.GetAttribute("value")) & ")(?!\w)")

                    Dim i As Integer = 0

                    ' One DownloadLink per occurrence, so a term that appears twice in the message
                    ' adds two links.
                    For i = 0 To _matches.Count - 1 Step +1
                        caller.Context.AddData(New DownloadLink, _matches(i))
                    Next
                Next
            Catch ex As Exception
                ' A failure here is logged, and no DownloadLink from later saved terms is added
                ' for this message.
                SynLogger.Log(Me, NameOf(Parse), ex)
            End Try
        End Sub

    End Class
#End Region
#End Region
End Class
