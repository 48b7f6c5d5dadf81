' Login and logout commands answer through the caller passed in. Login is gated by the msn switch
' setting, and LogOut by the LoggedIn flag that SignedIn sets.
Imports MSNPSharp

Partial Public Class MsnMessenger

    Public Property LoggedIn As Boolean = False
    Public Property LoginAllowed As Boolean = True

    Public Sub Login(ByVal e As Syn.Engine.SynCaller)
        Try
            ' When the switch is off, no connection is made and the caller gets no reply.
            If loginSwitch = True Then
                Messenger.Connect()
                Dim response As New Syn.Engine.SynResponse
                response.Priority = Syn.Engine.SynResponse.ResponsePriority.Low
                response.Message = "Logging in to MSN Services"
                e.Respond(response)
            End If
        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "Login", ex)
        End Try
    End Sub

    Public Sub LogOut(ByVal e As Syn.Engine.SynCaller)
        Try
            Dim response As New Syn.Engine.SynResponse
            response.Priority = Syn.Engine.SynResponse.ResponsePriority.Low
            ' Both branches reply at Low priority; only the signed-in branch disconnects.
            If LoggedIn Then
                Messenger.Disconnect()
                response.Message = "Logged out of MSN services"
                e.Respond(response)
            Else
                response.Message = "we are not connected to msn services"
                e.Respond(response)
            End If
        Catch ex As Exception
            Syn.Engine.SynLogger.Log(Me, "LogOut", ex)
        End Try
    End Sub

End Class
