Imports System.Net
Imports System.Collections.Specialized
Imports System.Text.RegularExpressions
Imports Syn.Chat.Aiml
Imports System.IO
Imports Syn
Imports Syn.Engine
Imports Syn.Engine.Events
Imports System.Xml
Imports System.Text
Imports System.Xml.Serialization

''' <summary>
''' Answers messages that the engine found no primary response for. Regex swatches are checked
''' first. After that, the message goes to whichever backend the "bot" setting names: an in-process
''' AIML bot, a Pandorabots web call, or a VerbotBot knowledge base.
''' </summary>
Public Class ChatBot
    Inherits SynPlugin

    Private myAimlBot As Syn.Chat.Aiml.Bot
    ''' <summary>
    ''' A single AIML user serves every caller. Its predicates are restored from sessionPath in
    ''' Initialize and saved back there after each AIML reply.
    ''' </summary>
    Private myAimlUser As Syn.Chat.Aiml.User
    Public myVerbot As VerbotBot
    ''' <summary>
    ''' Rebuilt by UpdateSwatches from the "swatch" elements of the settings file. OnNoResponse
    ''' scans it in list order, and the first matching pattern wins.
    ''' </summary>
    Public SwatchList As New List(Of Swatch)
    Private sessionPath As String

    ''' <summary>
    ''' Pattern is a regular expression matched case-insensitively anywhere in the incoming message.
    ''' Reply is sent as it stands when the pattern matches.
    ''' </summary>
    Public Class Swatch
        Public Property Pattern As String
        Public Property Reply As String
    End Class

    ''' <summary>
    ''' Maps the XML reply whose root is "result": status, botid and custid come from attributes,
    ''' while input, that and message come from child elements.
    ''' </summary>
    <XmlRoot(ElementName:="result")> _
    Public Class PandoraBotResult
        ''' <summary>
        ''' A shared serializer is built once with an empty default namespace, so the result
        ''' elements are read without a namespace.
        ''' </summary>
        Private Shared ser As New XmlSerializer(GetType(PandoraBotResult), "")

        Public Shared Function GetInstance(bytes As Byte()) As PandoraBotResult
            ' Malformed or unexpected XML makes Deserialize throw, and GetPandoraBotResponse
            ' catches that and turns it into its error text.
            Return CType(ser.Deserialize(New MemoryStream(bytes)), PandoraBotResult)
        End Function

        Private m_status As Integer
        <XmlAttribute()> _
        Public Property status() As Integer
            Get
                Return m_status
            End Get
            Set(value As Integer)
                m_status = value
            End Set
        End Property

        Private m_botid As String
        <XmlAttribute()> _
        Public Property botid() As String
            Get
                Return m_botid
            End Get
            Set(value As String)
                m_botid = value
            End Set
        End Property

        Private m_custid As String
        <XmlAttribute()> _
        Public Property custid() As String
            Get
                Return m_custid
            End Get
            Set(value As String)
                m_custid = value
            End Set
        End Property

        Private m_input As String
        <XmlElement()> _
        Public Property input() As String
            Get
                Return m_input
            End Get
            Set(value As String)
                m_input = value
            End Set
        End Property

        Private m_that As String
        <XmlElement()> _
        Public Property that() As String
            Get
                Return m_that
            End Get
            Set(value As String)
                m_that = value
            End Set
        End Property

        Private m_message As String
        <XmlElement()> _
        Public Property message() As String
            Get
                Return m_message
            End Get
            Set(value As String)
                m_message = value
            End Set
        End Property
    End Class

    Public Sub New()

    End Sub

    Public Overrides Sub Initialize()
        ' The steps run in order: hook the event, load swatches, add the icon, load Verbot
        ' knowledge, prepare the AIML settings, bot and user, restore the session, then announce
        ' readiness. An exception at any step is logged and every later step is skipped.
        Try
            ' Attach events to the Engine
            AddHandler Engine.NoPrimaryResponseReceived, AddressOf OnNoResponse

            ' Load swatches
            UpdateSwatches()

            ' Add an icon
            Dim aIcon As New SynIcon
            aIcon.Plugin = Me
            aIcon.Page = New ChatBotMetroPage(Me)
            aIcon.Title = SynText.Generate(Me, "icon:title")
            aIcon.Description = SynText.Generate(Me, "icon:description")
            aIcon.DisplayImage = My.Resources.ChatImage
            Engine.SettingsPanel.AddIcon(aIcon)

            myAimlBot = New Syn.Chat.Aiml.Bot
            myVerbot = New VerbotBot
            ' The knowledge file name is the text of the first "verbot" element. For example, text
            ' "main" loads ContentsDirectory\ChatBot\Verbot\main.ckb.
            myVerbot.LoadKnowledge(Engine.ContentsDirectory & "\ChatBot\Verbot\" & _
                         SettingsFile.GetElementsByTagName("verbot").Item(0).InnerText & ".ckb")

            Dim doc As New XmlDocument
            Dim settings As String = Engine.ContentsDirectory & "\ChatBot\AIML\Config\Settings.xml"
            doc.Load(settings)

            ' The "configdirectory" item is pointed at the current contents directory and saved
            ' before loadSettings reads the file, so the AIML config path follows wherever the
            ' engine's contents live.
            For Each e As XmlElement In doc.GetElementsByTagName("item")
                If e.GetAttribute("name") = "configdirectory" Then e.SetAttribute("value", Engine.ContentsDirectory & "\ChatBot\AIML\Config")
            Next

            doc.Save(settings)

            myAimlBot.loadSettings(settings)
            myAimlUser = New Syn.Chat.Aiml.User("DefaultUser", myAimlBot)
            Dim loader As New Syn.Chat.Aiml.Utils.AIMLLoader(myAimlBot)
            ' Loads the AIML category files from the Default folder into myAimlBot before any chat
            ' request can reach it.
            loader.loadAIML(Engine.ContentsDirectory & "\ChatBot\AIML\Default")

            sessionPath = Engine.ContentsDirectory & "\ChatBot\AIML\Bots\session.xml"
            ' On a first run no session file exists yet, so the user starts with only the
            ' predicates set during construction.
            If File.Exists(sessionPath) Then myAimlUser.Predicates.loadSettings(sessionPath)

            Dim aResponse As New SynResponse
            aResponse.Message = SynText.Generate(Me, "icon:ready")
            ' The readiness notice is shown at medium priority without being spoken.
            aResponse.Speak = False
            aResponse.Priority = SynResponse.ResponsePriority.Medium
            Engine.ServiceCaller.Respond(aResponse)
        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

    Public Sub UpdateSwatches()
        Try
            ' Clearing first lets repeated calls refresh the list without duplicating entries. If
            ' an exception occurs partway, the swatches already added remain.
            SwatchList.Clear()
            For Each e As XmlElement In SettingsFile.GetElementsByTagName("swatch")
                Dim s As New Swatch
                ' GetAttribute yields an empty string when the attribute is absent, and an empty
                ' pattern matches every message.
                s.Pattern = e.GetAttribute("pattern")
                s.Reply = e.GetAttribute("reply")
                SwatchList.Add(s)
            Next
        Catch ex As Exception
            SynLogger.Log(Me, "UpdateSwatches", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Posts botid and input as form fields. It returns the "that" element when status is 0 and the
    ''' "message" element otherwise. Any network or parse failure returns the localized
    ''' "pandorabots:error" text instead.
    ''' </summary>
    Private Function GetPandoraBotResponse(ByVal theBotID As String, ByVal theUserMessage As String) As String
        Dim finalresponse As String = ""

        'setup the responce as a string in the event that we have a problem turning it into XML
        Dim s_ResponceString As String = Nothing
        Dim o_PandoraBotResult As PandoraBotResult = Nothing

        Dim s_BotID As String = theBotID
        Dim s_Input As String = theUserMessage
        Dim s_CustID As String = Nothing ' leave this as null when you aren't personalizing the bot

        Try
            Using wc As New WebClient()
                Dim values As New NameValueCollection()
                values.Add("botid", s_BotID)
                values.Add("input", s_Input)
                ' custid is sent only when non-empty. Here it is Nothing, so the request never
                ' personalizes the bot.
                If Not String.IsNullOrEmpty(s_CustID) Then values.Add("custid", s_CustID)
                Dim responsbytes As Byte() = wc.UploadValues("http://www.pandorabots.com/pandora/talk-xml", "POST", values)

                s_ResponceString = System.Text.Encoding.UTF8.GetString(responsbytes)
                o_PandoraBotResult = PandoraBotResult.GetInstance(responsbytes)
            End Using
            ' Status 0 is read as a successful reply. Any other status carries an explanation in
            ' message.
            If (o_PandoraBotResult.status = 0) Then
                finalresponse = o_PandoraBotResult.that
            Else
                finalresponse = o_PandoraBotResult.message
            End If
        Catch ex As Exception
            finalresponse = SynText.Generate("ChatBot", "pandorabots:error")
            SynLogger.Log(Me, "GetResponse", ex)
        End Try
        Return finalresponse
    End Function

    ' Handle message events (chatting)
    Public Sub OnNoResponse(sender As Object, e As NoResponseReceivedEventArgs)
        Try
            ' The bot setting is lower-cased before comparing, so "None" or "NONE" also skips the
            ' swatches. Any other value, even an unknown one, checks them first.
            If SettingsFile.GetElementsByTagName("bot").Item(0).InnerText.ToLower <> "none" Then
                ' Check for a match in the swatch
                For Each aSwatch As Swatch In SwatchList
                    If Regex.Match(e.Message, aSwatch.Pattern, RegexOptions.IgnoreCase).Success Then
                        ' A swatch reply goes through Engine.CurrentCaller, and Exit Sub stops the
                        ' backend dispatch below.
                        Engine.CurrentCaller.Respond(aSwatch.Reply)
                        Exit Sub
                    End If
                Next
            End If

            ' Check AIML
            If SettingsFile.GetElementsByTagName("bot").Item(0).InnerText.ToLower = "aiml" Then
                ' The avatar name and the caller's name, country and email are written on every
                ' message, because the single AIML user is shared across callers.
                myAimlBot.GlobalSettings.updateSetting("name", Engine.Avatar.Name)
                myAimlUser.Predicates.updateSetting("name", e.Caller.User.Name)
                myAimlUser.Predicates.updateSetting("location", e.Caller.User.Country)
                myAimlUser.Predicates.updateSetting("email", e.Caller.User.Email)
                Dim aimlRequest As Syn.Chat.Aiml.Request = New Syn.Chat.Aiml.Request(e.Message.ToString, myAimlUser, myAimlBot)
                Dim aimlResult As Syn.Chat.Aiml.Result = myAimlBot.Chat(aimlRequest)
                ' Saving after each chat lets predicates set in this turn survive a restart
                ' through the load in Initialize.
                myAimlUser.Predicates.DictionaryAsXML.Save(sessionPath)
                Dim response As New SynResponse
                response.From = "ChatBot"
                response.Description = Engine.Avatar.Name
                response.Speak = True
                response.Message = aimlResult.Output
                e.Caller.Respond(response)
            ElseIf SettingsFile.GetElementsByTagName("bot").Item(0).InnerText.ToLower = "pandorabot" Then
                ' Check pandorabot
                Dim botid As String = SettingsFile.GetElementsByTagName("botid").Item(0).InnerText
                ' With an empty botid nothing is sent, and the caller receives no reply from this
                ' plugin.
                If botid <> "" Then
                    Dim response As New SynResponse
                    response.From = "Pandorabots"
                    response.Description = Engine.Avatar.Name
                    response.Speak = True
                    ' This branch passes e.Caller.Message, while the AIML and Verbot branches use
                    ' e.Message.
                    response.Message = GetPandoraBotResponse(botid, e.Caller.Message)
                    e.Caller.Respond(response)
                End If
            ElseIf SettingsFile.GetElementsByTagName("bot").Item(0).InnerText.ToLower = "verbot" Then
                ' Check verbot
                Dim response As New SynResponse
                response.From = "Verbot"
                response.Description = Engine.Avatar.Name
                response.Speak = True
                ' The Verbot reply comes from the knowledge base loaded in Initialize. If
                ' Initialize failed before LoadKnowledge, the exception here is logged below.
                response.Message = myVerbot.GetReply(e.Message.ToString)
                e.Caller.Respond(response)
            End If
        Catch ex As Exception
            ' An exception is logged under "OnMessage". If it occurs before Respond, the caller
            ' gets no reply.
            SynLogger.Log(Me, "OnMessage", ex)
        End Try
    End Sub
End Class
