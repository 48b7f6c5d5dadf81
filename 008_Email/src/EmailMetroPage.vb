' Edits the email service settings held in the owner's XML settings document. The constructor
' fills the boxes and bars from that document, decrypting the password and dividing the
' emailservice limits by 60 for display. Each handler writes its change back into the same
' document and saves it. Handlers write only while myOwner.IsReady is true. Setting box text in
' the constructor raises TextChanged, so that check decides whether loading echoes back into the
' file. Every failure is logged with the method's name rather than rethrown.
Imports Syn.Engine
Imports Syn.Theme

Public Class EmailMetroPage
    ''' <summary>
    ''' Set in the constructor after InitializeComponent. Every handler reaches the settings
    ''' document, the engine and the text generator through it.
    ''' </summary>
    Friend myOwner As Email = Nothing

    Public Sub New(ByVal owner As Email)
        Try
            InitializeComponent()

            myOwner = owner

            ' Item(0) takes the first matching element. If the tag is absent it returns Nothing,
            ' InnerText throws, and the Catch below skips every later load.
            EmailBox.Text = myOwner.SettingsFile.GetElementsByTagName("username").Item(0).InnerText
            Dim pass As String = myOwner.SettingsFile.GetElementsByTagName("password").Item(0).InnerText
            ' Reverses the SynHelper.Encrypt applied when saving, so the boxes show the plain
            ' password.
            pass = SynHelper.Decrypt(pass, "")
            ' Both boxes start equal, so saving passes the match check unless the user edits only
            ' one.
            PasswordBox.Text = pass : RePasswordBox.Text = pass
            facebookBox.Text = myOwner.SettingsFile.GetElementsByTagName("facebook").Item(0).InnerText
            twitterBox.Text = myOwner.SettingsFile.GetElementsByTagName("twitter").Item(0).InnerText

            emailIDLabel.Text = SynText.Generate(myOwner, "page:emailIDLabel")
            passwordLabel.Text = SynText.Generate(myOwner, "page:passwordLabel")
            confirmPasswordLabel.Text = SynText.Generate(myOwner, "page:confirmPasswordLabel")
            facebookSecretLabel.Text = SynText.Generate(myOwner, "page:facebookSecretLabel")
            twitterEmailLabel.Text = SynText.Generate(myOwner, "page:twitterEmailLabel")
            saveButton.Text = SynText.Generate(myOwner, "page:saveButton")

            Dim emailElement As Xml.XmlElement = myOwner.SettingsFile.GetElementsByTagName("emailservice").Item(0)
            ' GetAttribute returns a String that is converted to Integer on assignment;
            ' non-numeric text throws and is logged.
            Dim minimum As Integer = emailElement.GetAttribute("minimum")
            Dim maximum As Integer = emailElement.GetAttribute("maximum")
            ' Stored limits are 60 times what the bars show. For example, a stored 300 displays as
            ' 5, and the scroll handlers multiply by 60 again when writing.
            minimumEmailBox.Value = minimum / 60 : maximumEmailBox.Value = maximum / 60

            minimumEmailLabel.Text = minimumEmailBox.Value.ToString()
            maximumEmailLabel.Text = maximumEmailBox.Value.ToString()
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    Private Sub facebookBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles facebookBox.TextChanged
        Try
            If myOwner.IsReady Then
                ' Runs on every keystroke, so each character typed rewrites and saves the file
                ' through SaveSettings.
                myOwner.SettingsFile.GetElementsByTagName("facebook").Item(0).InnerText = facebookBox.Text
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "facebookBox_TextChanged", ex)
        End Try
    End Sub

    Private Sub twitterBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles twitterBox.TextChanged
        Try
            If myOwner.IsReady Then
                myOwner.SettingsFile.GetElementsByTagName("twitter").Item(0).InnerText = twitterBox.Text
                ' Persists by saving the document straight to SettingsFilePath rather than through
                ' SaveSettings.
                myOwner.SettingsFile.Save(myOwner.SettingsFilePath)
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "twitterBox_TextChanged", ex)
        End Try
    End Sub

    Private Sub saveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.Click
        Try
            ' If any of the three boxes is empty, nothing is written and no response is given.
            If EmailBox.Text <> "" AndAlso PasswordBox.Text <> "" AndAlso RePasswordBox.Text <> "" Then
                If PasswordBox.Text = RePasswordBox.Text Then
                    myOwner.SettingsFile.GetElementsByTagName("username").Item(0).InnerText = EmailBox.Text
                    ' Stored encrypted so the constructor's Decrypt can read it back.
                    myOwner.SettingsFile.GetElementsByTagName("password").Item(0).InnerText = SynHelper.Encrypt(PasswordBox.Text, "")
                    myOwner.SettingsFile.Save(myOwner.SettingsFilePath)
                    Dim res As New SynResponse
                    res.Message = SynText.Generate(myOwner, "saveButton:done")
                    res.Speak = True
                    ' Confirmation is spoken through the engine's ServiceCaller using the
                    ' localized done text.
                    myOwner.Engine.ServiceCaller.Respond(res)
                Else
                    ' On a mismatch the document is left unchanged and the user hears the notDone
                    ' text.
                    Dim res As New SynResponse
                    res.Message = SynText.Generate(myOwner, "saveButton:notDone")
                    res.Speak = True
                    myOwner.Engine.ServiceCaller.Respond(res)
                End If
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "saveButton_Click", ex)
        End Try
    End Sub

    Private Sub EmailMetroPage_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' Shows this page's help text in the settings panel.
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:emailPage"))
    End Sub

    Private Sub saveButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:saveButton"))
    End Sub

    Private Sub minimumEmailBox_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles minimumEmailBox.Scroll
        Try
            If myOwner.IsReady Then
                ' Moving the minimum drags the maximum bar to the same value, and both are
                ' written here.
                maximumEmailBox.Value = minimumEmailBox.Value
                minimumEmailLabel.Text = minimumEmailBox.Value.ToString()
                maximumEmailLabel.Text = maximumEmailBox.Value.ToString()
                Dim emailElement As Xml.XmlElement = myOwner.SettingsFile.GetElementsByTagName("emailservice").Item(0)
                ' Both attributes get the same scaled value. For example, a bar at 4 gives 240 for
                ' minimum and maximum alike.
                emailElement.SetAttribute("minimum", (minimumEmailBox.Value * 60).ToString())
                emailElement.SetAttribute("maximum", (maximumEmailBox.Value * 60).ToString())
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "minimumEmailBox_Scroll", ex)
        End Try
    End Sub

    Private Sub maximumEmailBox_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles maximumEmailBox.Scroll
        Try
            If myOwner.IsReady Then
                Dim emailElement As Xml.XmlElement = myOwner.SettingsFile.GetElementsByTagName("emailservice").Item(0)
                ' The maximum stays at least the minimum.
                If maximumEmailBox.Value < minimumEmailBox.Value Then maximumEmailBox.Value = minimumEmailBox.Value
                ' Only the maximum attribute is rewritten. For example, with the minimum at 5,
                ' dragging the maximum to 3 snaps it back to 5 and stores 300.
                emailElement.SetAttribute("maximum", (maximumEmailBox.Value * 60).ToString())
                maximumEmailLabel.Text = maximumEmailBox.Value.ToString()
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "maximumEmailBox_Scroll", ex)
        End Try
    End Sub
End Class
