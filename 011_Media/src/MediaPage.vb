' Settings page for the media plugin that mirrors values held in the owner's XML settings document
' into its controls and writes user changes back. The constructor reads each value, fills the
' radio station list from the radio elements and sets every caption through SynText. The change
' handlers update the matching element's text and then call SaveSettings on the owner. Every
' lookup takes the first element with the given tag name, so each setting is expected to appear
' once. Mouse-enter handlers send help text to the engine's settings panel.
Imports Syn.Theme
Imports Syn.Utility
Imports Syn.Engine
Imports Syn.Theme.Extension
Imports Syn.Theme.Controls
Imports System.Xml
Imports System.Windows.Forms

Public Class MediaPage
    ''' <summary>
    ''' Supplies the settings document, SaveSettings, IsReady, Engine and the song and video list
    ''' refreshes used by every handler; it is set once in the constructor.
    ''' </summary>
    Private myOwner As Media
    Public Sub New(ByVal theOwner As Media)
        Try
            InitializeComponent()
            myOwner = theOwner

            ' Item(0) is Nothing when the tag is absent, so reading InnerText throws; the Catch
            ' below then skips every later control setup step.
            songFolderTextBox.Text = myOwner.SettingsFile.GetElementsByTagName("songpath").Item(0).InnerText
            videoFolderTextBox.Text = myOwner.SettingsFile.GetElementsByTagName("videopath").Item(0).InnerText
            ' The element text is converted to Boolean implicitly, so it must read "True" or
            ' "False" (any case); other text throws InvalidCastException.
            displayFormCheckBox.Checked = myOwner.SettingsFile.GetElementsByTagName("display").Item(0).InnerText
            integrateCheckBox.Checked = myOwner.SettingsFile.GetElementsByTagName("integrate").Item(0).InnerText
            customRadioCheckBox.Checked = myOwner.SettingsFile.GetElementsByTagName("custom").Item(0).InnerText
            customLinkBox.Text = myOwner.SettingsFile.GetElementsByTagName("customlink").Item(0).InnerText

            mediaPlayerContainer.AddItem("KMPlayer", "")
            mediaPlayerContainer.AddItem("iTunes", "")
            mediaPlayerContainer.AddItem("VLC Media Player", "")
            mediaPlayerContainer.AddItem("Windows Media Player", "")

            ' Each radio element adds its name attribute to the list in document order.
            For Each station As XmlElement In myOwner.SettingsFile.GetElementsByTagName("radio")
                radioStationComboBox.Items.Add(station.GetAttribute("name"))
            Next

            ' IndexOf gives -1 when the stored default matches no station name, which leaves
            ' nothing selected; with stations A, B, C and a default of B the index is 1.
            radioStationComboBox.SelectedIndex = radioStationComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("defaultradio").Item(0).InnerText)

            ' Captions come from SynText keys under the "page:" prefix rather than from the
            ' designer.
            selectSongFolderButton.Text = SynText.Generate(myOwner, "page:selectSongFolderButton")
            songFolderLabel.Text = SynText.Generate(myOwner, "page:songFolderLabel")
            totalSongsLabel.Text = SynText.Generate(myOwner, "page:totalSongsLabel")
            selectVideoFolderButton.Text = SynText.Generate(myOwner, "page:selectVideoFolderButton")
            videoFolderLabel.Text = SynText.Generate(myOwner, "page:videoFolderLabel")
            totalVideosLabel.Text = SynText.Generate(myOwner, "page:totalVideosLabel")
            selectRadioLabel.Text = SynText.Generate(myOwner, "page:selectRadioLabel")
            displayFormCheckBox.Text = SynText.Generate(myOwner, "page:displayFormCheckBox")
            integrateCheckBox.Text = SynText.Generate(myOwner, "page:integrateCheckBox")
            mediaPlayerListLabel.Text = SynText.Generate(myOwner, "page:mediaPlayerListLabel")
            customRadioCheckBox.Text = SynText.Generate(myOwner, "page:customRadioCheckBox")
            saveRadioButton.Text = SynText.Generate(myOwner, "page:saveButton")
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Editing the link only enables saving; the link reaches the settings document only when the
    ''' save button is clicked.
    ''' </summary>
    Private Sub customLinkBox_TextChanged(sender As Object, e As EventArgs) Handles customLinkBox.TextChanged
        Try
            saveRadioButton.Enabled = True
        Catch ex As Exception
            SynLogger.Log(Me, "customLinkBox_TextChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The button is disabled only after SaveSettings returns, so a failed save leaves it enabled
    ''' for another try.
    ''' </summary>
    Private Sub saveButton_Click(sender As Object, e As EventArgs) Handles saveRadioButton.Click
        Try
            myOwner.SettingsFile.GetElementsByTagName("customlink").Item(0).InnerText = customLinkBox.Text
            myOwner.SaveSettings()
            saveRadioButton.Enabled = False
        Catch ex As Exception
            SynLogger.Log(Me, "saveButton_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only when the owner reports IsReady; assigning Checked in the constructor also raises
    ''' this event.
    ''' </summary>
    Private Sub customRadioCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles customRadioCheckBox.CheckedChanged
        Try
            If myOwner.IsReady Then
                ' ToString yields "True" or "False", the same text the constructor converts back.
                myOwner.SettingsFile.GetElementsByTagName("custom").Item(0).InnerText = customRadioCheckBox.Checked.ToString
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "customRadioCheckBox_CheckedChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Using block disposes the dialog whether or not a folder was chosen.
    ''' </summary>
    Private Sub selectSongFolderButton_Click(sender As Object, e As EventArgs) Handles selectSongFolderButton.Click
        Try
            Using pathSelecter As New FolderBrowserDialog
                If pathSelecter.ShowDialog = DialogResult.OK Then
                    songFolderTextBox.Text = pathSelecter.SelectedPath
                    myOwner.SettingsFile.GetElementsByTagName("songpath").Item(0).InnerText = pathSelecter.SelectedPath
                    myOwner.SaveSettings()
                    ' The engine's main caller announces the change with SynText output.
                    myOwner.Engine.MainCaller.Respond(SynText.Generate(myOwner, "selectSongFolderButton:click"))
                End If
            End Using
            ' Runs after the Using block, so the song list is refreshed even when the dialog was
            ' cancelled.
            myOwner.RefreshSongList()
        Catch ex As Exception
            SynLogger.Log(Me, "selectSongFolderButton_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the song folder button, but it uses the videopath element and refreshes the
    ''' video list.
    ''' </summary>
    Private Sub selectVideoFolderButton_Click(sender As Object, e As EventArgs) Handles selectVideoFolderButton.Click
        Try
            Using pathSelecter As New FolderBrowserDialog
                If pathSelecter.ShowDialog = DialogResult.OK Then
                    videoFolderTextBox.Text = pathSelecter.SelectedPath
                    myOwner.SettingsFile.GetElementsByTagName("videopath").Item(0).InnerText = pathSelecter.SelectedPath
                    myOwner.SaveSettings()
                    myOwner.Engine.MainCaller.Respond(SynText.Generate(myOwner, "selectVideoFolderButton:click"))
                End If
            End Using
            myOwner.RefreshVideoList()
        Catch ex As Exception
            SynLogger.Log(Me, "selectVideoFolderButton_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gated on IsReady like the other change handlers so that setup in the constructor does not
    ''' save.
    ''' </summary>
    Private Sub displayFormCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles displayFormCheckBox.CheckedChanged
        Try
            If myOwner.IsReady Then
                If displayFormCheckBox.Checked Then
                    ' Boolean.TrueString and FalseString are "True" and "False", which match what
                    ' the constructor reads.
                    myOwner.SettingsFile.GetElementsByTagName("display").Item(0).InnerText = Boolean.TrueString
                Else
                    myOwner.SettingsFile.GetElementsByTagName("display").Item(0).InnerText = Boolean.FalseString
                End If
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "displayFormCheckBox_CheckedChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the display checkbox, applied to the integrate element.
    ''' </summary>
    Private Sub integrateCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles integrateCheckBox.CheckedChanged
        Try
            If myOwner.IsReady Then
                If integrateCheckBox.Checked Then
                    myOwner.SettingsFile.GetElementsByTagName("integrate").Item(0).InnerText = Boolean.TrueString
                Else
                    myOwner.SettingsFile.GetElementsByTagName("integrate").Item(0).InnerText = Boolean.FalseString
                End If
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "integrateCheckBox_CheckedChanged", ex)
        End Try
    End Sub

    Private Sub radioStationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles radioStationComboBox.SelectedIndexChanged
        Try
            If myOwner.IsReady Then
                ' Stores the station name rather than the index, so the constructor finds the
                ' default again by name even if the radio elements are reordered.
                myOwner.SettingsFile.GetElementsByTagName("defaultradio").Item(0).InnerText = radioStationComboBox.Text
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "radioStationComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' These hover handlers have no Try block, so an exception from SynText or the panel is not
    ''' logged here.
    ''' </summary>
    Private Sub MediaPage_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:MediaPage"))
    End Sub

    ''' <summary>
    ''' Bound only to the song folder button's MouseEnter event.
    ''' </summary>
    Private Sub selectFolderButton_MouseEnter(sender As Object, e As EventArgs) Handles selectSongFolderButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:selectSongFolderButton"))
    End Sub

    Private Sub radioStationComboBox_MouseEnter(sender As Object, e As EventArgs) Handles radioStationComboBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:radioStationComboBox"))
    End Sub

    Private Sub displayFormCheckBox_MouseEnter(sender As Object, e As EventArgs) Handles displayFormCheckBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:displayFormCheckBox"))
    End Sub

    Private Sub integrateCheckBox_MouseEnter(sender As Object, e As EventArgs) Handles integrateCheckBox.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:integrateCheckBox"))
    End Sub

    Private Sub mediaPlayerContainer_MouseEnter(sender As Object, e As EventArgs) Handles mediaPlayerContainer.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:mediaPlayerContainer"))
    End Sub

    ''' <summary>
    ''' Uses the "display:saveRadioButton" key, which differs from the "page:saveButton" key used
    ''' for the caption.
    ''' </summary>
    Private Sub saveButton_MouseEnter(sender As Object, e As EventArgs) Handles saveRadioButton.MouseEnter
        myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:saveRadioButton"))
    End Sub
End Class
