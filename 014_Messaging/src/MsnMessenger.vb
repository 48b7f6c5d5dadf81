' Wraps an MSNPSharp messenger as a Syn engine plugin. The constructor reads login settings from
' the first msn element of MyDoc, sets the credentials and attaches the nameserver and
' contact-service events to handlers in the other parts of this class. Incoming chat text goes to
' the engine through myCaller. The engine's reply comes back through OnResponseReceived, which
' sends it to the contact whose account is stored in the caller's user. A failure at any step of
' the constructor is logged, and the steps after it, including attaching the handlers, do not run.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Imports System.Security.Cryptography

Partial Public Class MsnMessenger

    Public Property messenger As New MSNPSharp.Messenger
    Private server As Object = messenger.Nameserver

	Private password As String
	Private username As String
    Private displayName As String
    Private personalMessage As String

	Private loginSwitch As Boolean

	'for plugin support
	Private myOwner As Syn.Engine.SynPlugin
	''' <summary>
	''' WithEvents lets OnResponseReceived handle this caller's ResponseReceived; one caller
	''' instance is reused for every incoming message.
	''' </summary>
	Private WithEvents myCaller As Syn.Engine.SynCaller

    Public Sub New(ByRef theOwner As Syn.Engine.SynPlugin)
        Try

            myOwner = theOwner

            myCaller = New Syn.Engine.SynCaller(myOwner.Engine, myOwner.Engine.MainCaller.User)

            Dim msnElement As Xml.XmlElement = MyDoc.GetElementsByTagName("msn").Item(0)

            ' Visual Basic converts the text to Boolean, so it must read as a Boolean such as True
            ' or False; otherwise the exception skips all remaining setup.
            loginSwitch = msnElement.GetElementsByTagName("switch").Item(0).InnerText




            username = msnElement.GetElementsByTagName("username").Item(0).InnerText
            password = Syn.Engine.SynHelper.Decrypt(msnElement.GetElementsByTagName("password").Item(0).InnerText, "")

            displayName = msnElement.GetElementsByTagName("name").Item(0).InnerText
            personalMessage = msnElement.GetElementsByTagName("message").Item(0).InnerText

            ' Credentials are set at construction so they are in place before Login calls Connect.
            Messenger.Credentials = New MSNPSharp.Credentials(username, password)

            AddHandler Messenger.Nameserver.SignedIn, AddressOf SignedIn
            AddHandler Messenger.Nameserver.ContactOnline, AddressOf ContactOnline
            AddHandler Messenger.Nameserver.TextMessageReceived, AddressOf MessageReceived


            AddHandler Messenger.Nameserver.ExceptionOccurred, AddressOf OnExceptionOccurred
            AddHandler Messenger.Nameserver.AuthenticationError, AddressOf OnAuthenticationError
            AddHandler Messenger.Nameserver.ServerErrorReceived, AddressOf OnServerErrorReceived

            AddHandler Messenger.ContactService.SynchronizationCompleted, AddressOf ContactSynchronizationCompleted
        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub


    ''' <summary>
    ''' sender is typed Object, so User.IM is resolved at run time; that IM value, set by
    ''' MessageReceived, selects the contact to reply to. Speak is cleared before DisplayResponse,
    ''' so the reply is sent and displayed but not spoken.
    ''' </summary>
    Private Sub OnResponseReceived(ByVal sender As Object, ByVal e As Syn.Engine.Events.ResponseReceivedEventArgs) Handles myCaller.ResponseReceived
        Try
            e.Response.Description = "Replied to " & sender.User.IM
            e.Response.Automatic = True
            e.Response.Priority = Syn.Engine.SynResponse.ResponsePriority.Low

            Dim msnContact As MSNPSharp.Contact
            msnContact = Messenger.ContactList.Item(sender.User.IM)
            messenger.SendTextMessage(msnContact, e.Response.Message.ToString)

            e.Response.Speak = False
            myOwner.Engine.DisplayResponse(e.Response)
        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "OnResponseReceived", ex)
        End Try
    End Sub

End Class
