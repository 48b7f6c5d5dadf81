' Classifies words in a user's message as languages, file or folder paths, installed programs and
' countries, and attaches what it finds to the caller's context. Initialize must run first: it
' fills the shared shortcut list and country XML, then registers the three nested parsers that
' read them. Each parser runs against a caller's message and adds a data object for each match it
' accepts. GetCountry looks up one country from the same XML outside the parser path, and GetFiles
' hands out the collected program list.
Imports System.Xml
Imports System.IO
Imports System.Text.RegularExpressions
Imports Syn.Engine
Imports Syn.Engine.Data
Imports Syn.Utility.Classes
Public Class Classifier : Inherits SynPlugin

#Region "CONSTRUCTOR AND DECONSTRUCTOR"
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "VARIABLES"

    ''' <summary>
    ''' Shared by every instance and read by CountryParser and GetCountry, so it must be loaded
    ''' before either runs; each Initialize call replaces it.
    ''' </summary>
    Friend Shared CountryDocument As XmlDocument
    ''' <summary>
    ''' Holds resolved Start Menu shortcut targets, at most one per lowercased file name without
    ''' extension; FileInfoAndDirectoryInfoParser scans it for executables.
    ''' </summary>
    Friend Shared Files As List(Of FileInfo)

#End Region

#Region "INITIALIZATION"

    Public Overrides Sub Initialize()
        Try
            CountryDocument = New XmlDocument
            Files = New List(Of FileInfo)
            Dim CollectedNames As New List(Of String)
            ' Walks the Start Menu and all its subfolders for shortcut files; the shared fields
            ' are set before this loop, so parsers see empty data if loading fails part way.
            For Each File As String In My.Computer.FileSystem.GetFiles(System.Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), FileIO.SearchOption.SearchAllSubDirectories, "*.lnk")
                ' This constructor sits outside the inner Try, so an exception here leaves the
                ' loop through the outer Catch and skips parser registration and the ready
                ' message.
                Dim ShortcutFile As New ShortcutFile(File)
                Try
                    ' Keeps only the first shortcut for each target name, case-insensitively: two
                    ' shortcuts pointing to "...\Notepad.exe" and "...\notepad.exe" add one entry,
                    ' from whichever the enumeration returns first.
                    If CollectedNames.Contains(Path.GetFileNameWithoutExtension(ShortcutFile.Path).ToLower) = False Then
                        Files.Add(New FileInfo(ShortcutFile.Path))
                        CollectedNames.Add(Path.GetFileNameWithoutExtension(ShortcutFile.Path).ToLower)
                    End If
                Catch ex As Exception
                End Try
            Next
            ' Country.xml is loaded after the shortcut scan and before the parsers are added,
            ' since CountryParser reads it on its first Parse.
            CountryDocument.Load(Engine.SettingsDirectory & "\\Country.xml")
            Engine.AddParser(New FileInfoAndDirectoryInfoParser)
            Engine.AddParser(New CountryParser)
            Engine.AddParser(New LanguageParser)
            Dim Response As New SynResponse
            Response.Message = "Classifier Engine is ready"
            Response.Speak = False
            Response.Priority = SynResponse.ResponsePriority.Low
            ' Reported as low priority and not spoken; this runs only when every earlier step in
            ' the Try succeeded.
            Engine.ServiceCaller.Respond(Response)
        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns data for the first country whose name occurs anywhere in the value, trying entries
    ''' in document order; if none match, the loop ends and the function returns the default value
    ''' of CountryData.
    ''' </summary>
    Public Function GetCountry(ByVal value As String) As CountryData
        For Each Element As XmlElement In CountryDocument.GetElementsByTagName("data")
            Dim Matches As MatchCollection = Regex.Matches(value.ToLower.Replace(" ", ""), "(" & Element.GetElementsByTagName("country").Item(0).InnerText.Replace(" ", "").ToLower & ")")
            For x As Integer = 0 To Matches.Count - 1
                Dim Data As New CountryData
                ' The name is the stripped match, such as "unitedstates", not the spelling from
                ' the XML.
                Data.Name = Matches(x).Value
                Data.Capital = Element.GetElementsByTagName("city").Item(0).InnerText
                Data.Code = Element.GetElementsByTagName("unlocode").Item(0).InnerText
                Data.Offset = Element.GetElementsByTagName("offset").Item(0).InnerText
                Return Data
            Next
        Next
    End Function

    Public NotInheritable Class LanguageParser : Inherits SynParser

#Region "VARIABLES"

        ''' <summary>
        ''' Display name maps to language code. Add throws on a repeated name, so each name appears
        ''' once. Names are looked up whatever their case.
        ''' </summary>
        Private Languages As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

#End Region

#Region "CONSTRUCTORS AND DECONSTRUCTORS"

        Public Sub New()
            MyBase.New()
            Languages.Add("Afrikaans", "af")
            Languages.Add("Albanian", "sq")
            Languages.Add("Arabic", "ar")
            Languages.Add("Armenian", "hy")
            Languages.Add("Azerbaijani", "az")
            Languages.Add("Basque", "eu")
            Languages.Add("Belarusian", "be")
            Languages.Add("Bengali", "bn")
            Languages.Add("Bulgarian", "bg")
            Languages.Add("Catalan", "ca")
            Languages.Add("Chinese", "zh-CN")
            Languages.Add("Croatian", "hr")
            Languages.Add("Czech", "cs")
            Languages.Add("Danish", "da")
            Languages.Add("Dutch", "nl")
            Languages.Add("English", "en")
            Languages.Add("Esperanto", "eo")
            Languages.Add("Estonian", "et")
            Languages.Add("Filipino", "tl")
            Languages.Add("Finnish", "fi")
            Languages.Add("French", "fr")
            Languages.Add("Galician", "gl")
            Languages.Add("German", "de")
            Languages.Add("Georgian", "ka")
            Languages.Add("Greek", "el")
            Languages.Add("Haitian Creole", "ht")
            Languages.Add("Hebrew", "iw")
            Languages.Add("Hindi", "hi")
            Languages.Add("Hungarian", "hu")
            Languages.Add("Icelandic", "is")
            Languages.Add("Indonesian", "id")
            Languages.Add("Irish", "ga")
            Languages.Add("Italian", "it")
            Languages.Add("Japanese", "ja")
            Languages.Add("Korean", "ko")
            Languages.Add("Lao", "lo")
            Languages.Add("Latin", "la")
            Languages.Add("Latvian", "lv")
            Languages.Add("Lithuanian", "lt")
            Languages.Add("Macedonian", "mk")
            Languages.Add("Malay", "ms")
            Languages.Add("Maltese", "mt")
            Languages.Add("Norwegian", "no")
            Languages.Add("Persian", "fa")
            Languages.Add("Polish", "pl")
            Languages.Add("Portuguese", "pt")
            Languages.Add("Romanian", "ro")
            Languages.Add("Russian", "ru")
            Languages.Add("Serbian", "sr")
            Languages.Add("Slovak", "sk")
            Languages.Add("Slovenian", "sl")
            Languages.Add("Spanish", "es")
            Languages.Add("Swahili", "sw")
            Languages.Add("Swedish", "sv")
            Languages.Add("Tamil", "ta")
            Languages.Add("Telugu", "te")
            Languages.Add("Thai", "th")
            Languages.Add("Turkish", "tr")
            Languages.Add("Ukrainian", "uk")
            Languages.Add("Urdu", "ur")
            Languages.Add("Vietnamese", "vi")
            Languages.Add("Welsh", "cy")
            Languages.Add("Yiddish", "yi")
        End Sub

#End Region

#Region "METHODS"

        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                Dim Index As Integer = 0
                ' Only text matching the library's language pattern is considered; each match is
                ' then mapped to a code through the dictionary.
                Dim Matches As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, SynText.Patterns.Languages)
                For Index = 0 To Matches.Count - 1
                    Dim Data As New LanguageData
                    ' The key is looked up whatever its casing, so "haitian creole" finds "Haitian
                    ' Creole".
                    Data.Value = SynText.UppercaseFirstLetter(Matches(Index).Value)
                    ' A name absent from the dictionary throws here, and the outer Catch logs it
                    ' and stops, so matches after it in the message are not added.
                    Data.Code = Languages(Data.Value)
                    caller.Context.AddData(Data, Matches(Index))
                Next
            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try
        End Sub

#End Region

    End Class

    Public NotInheritable Class FileInfoAndDirectoryInfoParser : Inherits SynParser

#Region "CONSTRUCTORS AND DECONSTRUCTORS"

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "METHODS"

        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                Dim Index As Integer
                ' Collects every path-shaped substring; which of them become files or folders is
                ' decided below by the presence of a dot.
                Dim Matches As List(Of SynMatch) = SynHelper.GetMatches(caller.Message, SynText.Patterns.Path)
                For Index = 0 To Matches.Count - 1
                    ' A dot anywhere in the match makes it a file: "C:\docs\a.txt" becomes
                    ' FileData, "C:\docs" becomes DirectoryData, and so does "C:\my.folder"
                    ' treated as a file.
                    If Matches(Index).Value.Contains(".") = True Then
                        Dim Data As New FileData
                        Data.FilePath = Matches(Index).Value
                        caller.Context.AddData(Data, Matches(Index))
                    Else
                        Dim Data As New DirectoryData
                        Data.DirectoryPath = Matches(Index).Value
                        caller.Context.AddData(Data, Matches(Index))
                    End If
                Next
                For Each File As FileInfo In Classifier.Files
                    ' Only shortcut targets ending in ".exe" are matched against the message, so
                    ' shortcuts to documents or folders are never attached by name.
                    If File.Name <> "" And File.Name.ToLower.EndsWith(".exe") = True Then
                        ' The target name without extension is matched literally as a whole word, so
                        ' "notepad.exe" matches "open Notepad" but not "notepads", and "notepad++.exe"
                        ' matches "open notepad++". Only the first occurrence is attached.
                        Matches = SynHelper.GetMatches(caller.Message.ToLower, "(?<!\w)(" & Regex.Escape(Path.GetFileNameWithoutExtension(File.FullName).ToLower) & ")(?!\w)")
                        If Matches.Count > 0 Then
                            Dim Data As New FileData
                            Data.FilePath = File.FullName
                            Data.FileName = File.Name
                            ' Unlike the path matches above, this FileData also carries the file
                            ' name taken from the resolved target.
                            caller.Context.AddData(Data, Matches(0))
                        End If
                    End If
                Next
            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try
        End Sub

#End Region

    End Class

    Public NotInheritable Class CountryParser : Inherits SynParser

#Region "CONSTRUCTORS AND DECONSTRUCTORS"

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "METHODS"

        Public Overrides Sub Parse(ByVal caller As SynCaller)
            Try
                ' Every country entry is tried in turn and every occurrence is attached, where
                ' GetCountry stops at the first.
                For Each Element As XmlElement In CountryDocument.GetElementsByTagName("data")
                    ' The same space-stripping as in GetCountry applies, so matching runs on the
                    ' compacted message and a name can match across word gaps the user typed.
                    Dim Matches As List(Of SynMatch) = SynHelper.GetMatches(caller.Message.ToLower.Replace(" ", ""), "(" & Element.GetElementsByTagName("country").Item(0).InnerText.Replace(" ", "").ToLower & ")")
                    For x As Integer = 0 To Matches.Count - 1
                        Dim Data As New CountryData
                        Data.Name = Matches(x).Value
                        Data.Capital = Element.GetElementsByTagName("city").Item(0).InnerText
                        Data.Code = Element.GetElementsByTagName("unlocode").Item(0).InnerText
                        Data.Offset = Element.GetElementsByTagName("offset").Item(0).InnerText
                        ' Each match gets its own CountryData, filled with the capital, code and
                        ' offset from the same XML entry.
                        caller.Context.AddData(Data, Matches(x))
                    Next
                Next
            Catch ex As Exception
                SynLogger.Log(Me, "Parse", ex)
            End Try
        End Sub

#End Region

    End Class

    Public Function GetFiles() As List(Of FileInfo)
        ' Returns the shared list itself, so changes made by a caller are seen by
        ' FileInfoAndDirectoryInfoParser, and a later Initialize replaces it with a new list.
        Return Files
    End Function

End Class
