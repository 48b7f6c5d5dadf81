' Handles the messenger's events. MessageReceived turns each incoming text into an engine request,
' and ContactOnline reports status changes to the engine. ContactSynchronizationCompleted copies
' the synced contact list into the engine's users. The error handlers only write to the log.
Imports MSNPSharp

Partial Public Class MsnMessenger

    Private Sub SignedIn(ByVal sender As Object, ByVal e As EventArgs)
        ' Login only starts the connection; the sign-in is complete here, and LogOut depends on it.
        LoggedIn = True
    End Sub

    Private Sub MessageReceived(ByVal sender As Object, ByVal e As TextMessageArrivedEventArgs)
        Try
            Dim ud As New Syn.Engine.Data.UserData
            ud.Name = e.Sender.Name
            ud.Email = e.Sender.Account
            ud.IM = e.Sender.Account

            ' myCaller is overwritten for each message, so OnResponseReceived replies to whichever
            ' sender was stored last; the account goes into IM because that is the key it looks up
            ' in the contact list.
            myCaller.User = ud
            myCaller.Message = e.TextMessage.Text

            myOwner.Engine.CreateResponse(myCaller)
        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "MessageReceived", ex)
        End Try
    End Sub

    Private Sub ContactOnline(ByVal sender As Object, ByVal e As MSNPSharp.ContactStatusChangedEventArgs)
        Try
            Dim response As New Syn.Engine.SynResponse
            ' The status goes to the engine's ServiceCaller rather than back over MSN; a contact
            ' named Ann whose new status is Online gives "Ann is now Online".
            response.Message = e.Contact.Name & " is now " & e.NewStatus.ToString
            myOwner.Engine.ServiceCaller.Respond(response)
        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "ContactOnline", ex)
        End Try
    End Sub


    Private Sub ContactSynchronizationCompleted(sender As Object, e As EventArgs)
        Try
            For Each contact As MSNPSharp.Contact In messenger.ContactList.All
                Dim ud As New Syn.Engine.Data.UserData
                ud.NameList.Add(contact.Name)
                ' Nickname is added only when non-empty, and the account is lowercased so the IM
                ' and email entries hold the same form regardless of the case it was synced in.
                If contact.NickName <> "" Then ud.NameList.Add(contact.NickName)
                ud.IMList.Add(contact.Account.ToLower)
                ud.EmailList.Add(contact.Account.ToLower)
                myOwner.Engine.AddUser(ud)
            Next

        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "ContactSynchronizationCompleted", ex)
        End Try
    End Sub


    Private Sub OnAuthenticationError(sender As Object, e As MSNPSharp.ExceptionEventArgs)
        Syn.Engine.SynLogger.Log(Me, "OnAuthenticationError", e.Exception)
    End Sub

    Private Sub OnExceptionOccurred(sender As Object, e As MSNPSharp.ExceptionEventArgs)
        Syn.Engine.SynLogger.Log(Me, "OnExceptionOccurred", e.Exception)
    End Sub

    Private Sub OnServerErrorReceived(sender As Object, e As MSNPSharp.MSNErrorEventArgs)
        Try
            ' The error appears both by enum name and numeric value; any failure while building or
            ' logging it is swallowed.
            Dim ex As New Exception("Error code: " & e.MSNError.ToString & " (" & CType(e.MSNError, Integer) & ")" & vbNewLine & vbNewLine & "Description: " & Convert.ToString(e.Description))
            Syn.Engine.SynLogger.Log(Me, "OnServerErrorReceived", ex)
        Catch ex As Exception
        End Try
    End Sub

End Class
