' Provides a settings page for two chat accounts, one stored under a "jabber" element and one
' under an "msn" element of the owner's XML settings document. The constructor copies each
' account's username, decrypted password, status message and enabled flag into the controls, then
' sets translated captions. Any edit in an account's text boxes re-enables that account's save
' button. A valid save writes the values back into the same XML elements, persists them through
' the owner and gives a spoken confirmation. Each enable checkbox writes its flag straight to the
' document and saves, but only while the owner reports itself ready.
Imports System.Xml
Imports MSNPSharp
Imports Syn.Engine
Imports Syn.Theme.Controls
Imports Syn.Utility
Imports Syn.Utility.Windows

Partial Public Class MessagingPage : Inherits MetroUserControl

    ''' <summary>
    ''' Every handler reads and writes through this owner: its settings document, SaveSettings,
    ''' IsReady flag, Engine and translation context.
    ''' </summary>
    Dim myOwner As Messaging

    ''' <summary>
    ''' Each lookup takes the first matching element. A missing element or conversion error throws,
    ''' is logged, and leaves every later control in this block unset, translations included.
    ''' </summary>
    Public Sub New(owner As Messaging)
        Try
            InitializeComponent()

            myOwner = owner

            '---Fill in data
            Dim jabberSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("jabber").Item(0)
            GUserTextBox.Text = jabberSettings.GetElementsByTagName("username").Item(0).InnerText
            Dim GPass As String = jabberSettings.GetElementsByTagName("password").Item(0).InnerText
            ' The stored password is encrypted; decrypting it once and copying it into both boxes
            ' lets an untouched form pass the confirmation check on save.
            GPass = SynHelper.Decrypt(GPass, "")
            GPasswordTextBox.Text = GPass
            GPasswordConfirmTextBox.Text = GPass
            GStatusTextBox.Text = jabberSettings.GetElementsByTagName("message").Item(0).InnerText
            ' GetAttribute returns a string that VB converts to Boolean, so "true" or "false" work
            ' and other text throws into the Catch. Setting Checked raises CheckedChanged, whose
            ' IsReady check decides whether this is written back.
            enableGoogleCheckBox.Checked = jabberSettings.GetAttribute("enabled")

            Dim msnSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("msn").Item(0)
            MUserTextBox.Text = msnSettings.GetElementsByTagName("username").Item(0).InnerText
            Dim MPass As String = msnSettings.GetElementsByTagName("password").Item(0).InnerText
            MPass = SynHelper.Decrypt(MPass, "")
            MPasswordTextBox.Text = MPass
            MPasswordConfirmTextBox.Text = MPass
            MStatusTextBox.Text = msnSettings.GetElementsByTagName("message").Item(0).InnerText
            enableMsnCheckBox.Checked = msnSettings.GetAttribute("enabled")

            '---Translation
            enableGoogleCheckBox.Text = SynText.Generate(myOwner, "page:enableGoogleCheckBox")
            enableMsnCheckBox.Text = SynText.Generate(myOwner, "page:enableMsnCheckBox")
            saveGoogleButton.Text = SynText.Generate(myOwner, "page:saveGoogleButton")
            saveMsnButton.Text = SynText.Generate(myOwner, "page:saveMsnButton")

            googleUsernameLabel.Text = SynText.Generate(myOwner, "page:googleUsernameLabel")
            msnUsernameLabel.Text = SynText.Generate(myOwner, "page:msnUsernameLabel")
            googlePasswordLabel.Text = SynText.Generate(myOwner, "page:googlePasswordLabel")
            msnPasswordLabel.Text = SynText.Generate(myOwner, "page:msnPasswordLabel")
            googleConfirmPasswordLabel.Text = SynText.Generate(myOwner, "page:googleConfirmPasswordLabel")
            msnConfirmPasswordLabel.Text = SynText.Generate(myOwner, "page:msnConfirmPasswordLabel")
            googleStatusLabel.Text = SynText.Generate(myOwner, "page:googleStatusLabel")
            msnStatusLabel.Text = SynText.Generate(myOwner, "page:msnStatusLabel")
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

#Region "GOOGLE"
    Private Sub saveGoogleButton_Click(sender As System.Object, e As System.EventArgs) Handles saveGoogleButton.Click
        Try
            ' Saving needs a non-empty username, a non-empty password and an identical
            ' confirmation. For example, password "x" with confirmation "y" writes nothing, shows
            ' no message and leaves the button enabled.
            If Not GUserTextBox.Text = "" AndAlso
               Not GPasswordTextBox.Text = "" AndAlso
               GPasswordConfirmTextBox.Text = GPasswordTextBox.Text Then
                Dim jabberSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("jabber").Item(0)
                jabberSettings.GetElementsByTagName("username").Item(0).InnerText = GUserTextBox.Text
                ' Encrypting here mirrors the constructor's Decrypt, so the next load shows the
                ' typed text. The enabled attribute is not touched; the checkbox handler owns it.
                jabberSettings.GetElementsByTagName("password").Item(0).InnerText = SynHelper.Encrypt(GPasswordTextBox.Text, "")
                jabberSettings.GetElementsByTagName("message").Item(0).InnerText = GStatusTextBox.Text

                ' All three values are changed in memory first, so one SaveSettings call persists
                ' them together.
                myOwner.SaveSettings()

                Dim response As New SynResponse
                response.Message = "Settings Saved"
                response.Speak = True

                ' The confirmation goes out through the engine's service caller and is marked to
                ' be spoken.
                myOwner.Engine.ServiceCaller.Respond(response)

                ' The button stays disabled until one of the four Google text boxes changes again,
                ' so it marks unsaved edits.
                saveGoogleButton.Enabled = False
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "saveGoogleButton_Click", ex)
        End Try
    End Sub

    Private Sub enableGoogleCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles enableGoogleCheckBox.CheckedChanged
        Try
            ' When the owner is not ready, the checkbox change stays in the UI only and the
            ' document is left unchanged.
            If myOwner.IsReady Then
                If enableGoogleCheckBox.Checked Then
                    Dim jabberSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("jabber").Item(0)
                    ' The literal "true"/"false" strings written here are the values the
                    ' constructor converts back to Boolean.
                    jabberSettings.SetAttribute("enabled", "true")

                    myOwner.SaveSettings()
                Else
                    Dim jabberSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("jabber").Item(0)
                    jabberSettings.SetAttribute("enabled", "false")

                    myOwner.SaveSettings()
                End If
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "enableGoogleCheckBox_CheckedChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Emptying the password also empties the confirmation, so a retyped password must be confirmed
    ''' again before saving succeeds.
    ''' </summary>
    Private Sub GPasswordTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles GPasswordTextBox.TextChanged
        saveGoogleButton.Enabled = True
        If GPasswordTextBox.Text.Length = 0 Then
            GPasswordConfirmTextBox.Clear()
        End If
    End Sub
    Private Sub GPasswordConfirmTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles GPasswordConfirmTextBox.TextChanged
        saveGoogleButton.Enabled = True
    End Sub

    Private Sub GUserTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles GUserTextBox.TextChanged
        saveGoogleButton.Enabled = True
    End Sub
    Private Sub GStatusTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles GStatusTextBox.TextChanged
        saveGoogleButton.Enabled = True
    End Sub
#End Region

#Region "MSN"
    ''' <summary>
    ''' Mirrors the Google save against the "msn" element, with the same three checks and the same
    ''' disable-after-save behaviour.
    ''' </summary>
    Private Sub saveMsnButton_Click(sender As System.Object, e As System.EventArgs) Handles saveMsnButton.Click
        Try
            If Not MUserTextBox.Text = "" AndAlso
               Not MPasswordTextBox.Text = "" AndAlso
               MPasswordTextBox.Text = MPasswordConfirmTextBox.Text Then
                Dim msnSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("msn").Item(0)
                msnSettings.GetElementsByTagName("username").Item(0).InnerText = MUserTextBox.Text
                msnSettings.GetElementsByTagName("password").Item(0).InnerText = SynHelper.Encrypt(MPasswordTextBox.Text, "")
                msnSettings.GetElementsByTagName("message").Item(0).InnerText = MStatusTextBox.Text

                myOwner.SaveSettings()

                Dim response As New SynResponse
                response.Message = "Settings Saved"
                response.Speak = True

                myOwner.Engine.ServiceCaller.Respond(response)

                saveMsnButton.Enabled = False
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "saveMsnButton_Click", ex)
        End Try
    End Sub

    Private Sub enableMsnCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles enableMsnCheckBox.CheckedChanged
        Try
            ' Same readiness guard as the Google checkbox; the "msn" element's enabled attribute
            ' is written only when the owner is ready.
            If myOwner.IsReady Then
                If enableMsnCheckBox.Checked Then
                    Dim msnSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("msn").Item(0)
                    msnSettings.SetAttribute("enabled", "true")

                    myOwner.SaveSettings()
                Else
                    Dim msnSettings As XmlElement = myOwner.SettingsFile.GetElementsByTagName("msn").Item(0)
                    msnSettings.SetAttribute("enabled", "false")

                    myOwner.SaveSettings()
                End If
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "enableMsnCheckBox_CheckedChanged", ex)
        End Try
    End Sub

    Private Sub MUserTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles MUserTextBox.TextChanged
        saveMsnButton.Enabled = True
    End Sub
    Private Sub MPasswordTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles MPasswordTextBox.TextChanged
        saveMsnButton.Enabled = True
        ' As on the Google side, clearing the password forces the confirmation to be entered
        ' again.
        If MPasswordTextBox.Text.Length = 0 Then
            MPasswordConfirmTextBox.Clear()
        End If
    End Sub
    Private Sub MPasswordConfirmTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles MPasswordConfirmTextBox.TextChanged
        saveMsnButton.Enabled = True
    End Sub
    Private Sub MStatusTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles MStatusTextBox.TextChanged
        saveMsnButton.Enabled = True
    End Sub
#End Region

End Class
