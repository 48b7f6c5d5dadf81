' A settings page that edits a ChatBot owner's choices and keeps them in the owner's XML settings
' document. Those choices are which chat bot to use, a bot id, a Verbot knowledge file, and a list
' of swatch pattern/reply pairs. The constructor fills the controls from SettingsFile, SwatchList
' and the files in the Verbot contents folder, then sets label text through SynText. Each edit
' handler writes into the same SettingsFile and saves it. Mouse-enter handlers show help text in
' the engine's settings panel.
Imports System.IO
Imports System.Xml
Imports Syn.Engine

Public Class ChatBotMetroPage

    Friend myOwner As ChatBot

    Public Sub New(ByVal theOwner As ChatBot)
        Try
            InitializeComponent()
            myOwner = theOwner
            If myOwner.SettingsLoaded = True Then
                ' Setting SelectedIndex raises SelectedIndexChanged, which sets which controls are
                ' visible. If the saved bot name is not in the list, IndexOf gives -1 and nothing
                ' is selected.
                SelectChatBoxComboBox.SelectedIndex = SelectChatBoxComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("bot").Item(0).InnerText)
                BotIdTextBox.Text = myOwner.SettingsFile.GetElementsByTagName("botid").Item(0).InnerText
            End If

            'add swatches to listbox
            For Each mySwatch As ChatBot.Swatch In myOwner.SwatchList
                MetroListBox1.AddItem(mySwatch.Pattern, mySwatch.Reply)
            Next

            ' Each file in the Verbot folder becomes an entry named without its extension, so
            ' "name.ckb" shows as "name". The Verbot handler later rebuilds the full path by
            ' adding ".ckb" back.
            For Each myName As String In My.Computer.FileSystem.GetFiles(myOwner.Engine.ContentsDirectory & "\ChatBot\Verbot\")
                selectVerbotComboBox.Items.Add(Path.GetFileNameWithoutExtension(myName))
            Next
            SelectVerbotComboBox.SelectedIndex = SelectVerbotComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("verbot").Item(0).InnerText)

            SelectBotLabel.Text = SynText.Generate(myOwner, "page:selectBotLabel")
            BotIdLabel.Text = SynText.Generate(myOwner, "page:botIDLabel")
            saveIDButton.Text = SynText.Generate(myOwner, "page:saveIDButton")
            editLabel.Text = SynText.Generate(myOwner, "page:editLabel")
            addSwatchButton.Text = SynText.Generate(myOwner, "page:addSwatchButton")
            patternLabel.Text = SynText.Generate(myOwner, "page:patternLabel")
            replyLabel.Text = SynText.Generate(myOwner, "page:replyLabel")
            selectVerbotLabel.Text = SynText.Generate(myOwner, "page:selectVerbotLabel")

        Catch ex As Exception
            synlogger.log(Me, "Constructor", ex)
        End Try

    End Sub

    Private Sub ChatBotMetroPage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub saveIDButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles saveIDButton.Click
        Try
            ' Only the first botid element is written. SaveSettings on the owner then persists the
            ' document.
            myOwner.SettingsFile.GetElementsByTagName("botid").Item(0).InnerText = BotIdTextBox.Text
            myOwner.SaveSettings()
        Catch ex As Exception
            synlogger.log(Me, "saveIDButton_Click", ex)
        End Try
    End Sub

    Private Sub SelectChatBoxComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SelectChatBoxComboBox.SelectedIndexChanged
        Try
            ' Both names are compared in lower case, so "Verbot" and "VERBOT" match alike. At most
            ' one of the Verbot group and the bot id group can be visible at a time.
            If SelectChatBoxComboBox.Text.ToLower = "verbot" Then
                SelectVerbotLabel.Visible = True
                SelectVerbotComboBox.Visible = True
            Else
                SelectVerbotLabel.Visible = False
                SelectVerbotComboBox.Visible = False
            End If

            If SelectChatBoxComboBox.Text.ToLower = "pandorabot" Then
                BotIdLabel.Visible = True
                BotIdTextBox.Visible = True
                saveIDButton.Visible = True
            Else
                BotIdLabel.Visible = False
                BotIdTextBox.Visible = False
                saveIDButton.Visible = False
            End If

            ' Writes happen only once the owner reports IsReady. Selections made while the
            ' constructor restores saved values are therefore not written back.
            If myOwner.IsReady = True Then
                myOwner.SettingsFile.GetElementsByTagName("bot").Item(0).InnerText = SelectChatBoxComboBox.Text
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            synlogger.log(Me, "SelectChatBotComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    Private Sub selectVerbotComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles selectVerbotComboBox.SelectedIndexChanged
        Try
            If myOwner.IsReady = True Then
                myOwner.SettingsFile.GetElementsByTagName("verbot").Item(0).InnerText = selectVerbotComboBox.Text
                ' The knowledge file is loaded before saving. If loading throws, the catch logs it
                ' and SaveSettings is skipped, even though the verbot element in memory was
                ' already changed.
                myOwner.myVerbot.LoadKnowledge(myOwner.Engine.ContentsDirectory & "\ChatBot\Verbot\" & selectVerbotComboBox.Text & ".ckb")
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            synlogger.log(Me, "selectVerbotComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    Private Sub AddSwatchButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles addSwatchButton.Click
        Try
            ' Both boxes must be non-empty, otherwise the click does nothing.
            If (PatternTextBox.Text <> "") And (ReplyTextBox.Text <> "") Then
                Dim mySwatch As New ChatBot.Swatch
                mySwatch.Pattern = PatternTextBox.Text
                mySwatch.Reply = ReplyTextBox.Text

                ' The new swatch is kept in three places that must stay in step: the owner's
                ' SwatchList, a swatch element appended to the document root, and the list box.
                myOwner.SwatchList.Add(mySwatch)

                Dim mySwatchElement As XmlElement = myOwner.SettingsFile.CreateElement("swatch")
                mySwatchElement.SetAttribute("pattern", PatternTextBox.Text)
                mySwatchElement.SetAttribute("reply", ReplyTextBox.Text)
                myOwner.SettingsFile.DocumentElement.AppendChild(mySwatchElement)
                ' This saves the document directly to SettingsFilePath instead of going through
                ' SaveSettings.
                myOwner.SettingsFile.Save(myOwner.SettingsFilePath)

                MetroListBox1.AddItem(mySwatch.Pattern, mySwatch.Reply)

                ' Clearing both boxes after a successful add leaves the form ready for the next
                ' pair.
                PatternTextBox.Clear()
                ReplyTextBox.Clear()
            End If
        Catch ex As Exception
            synlogger.log(Me, "AddSwatchButton_Click", ex)
        End Try

    End Sub

    Private Sub removeSwatchButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles removeSwatchButton.Click
        Try
            Dim swatchToRemove As ChatBot.Swatch = Nothing
            Dim itemToRemove As Syn.Theme.Extension.MetroListBoxItem = Nothing
            ' Swatches are matched by pattern against the selected item's text, and the loop stops
            ' at the first match. With duplicate patterns, only the first swatch in the list is
            ' removed.
            For Each mySwatch As ChatBot.Swatch In myOwner.SwatchList
                If mySwatch.Pattern = MetroListBox1.SelectedItem.Text Then
                    itemToRemove = MetroListBox1.SelectedItem
                    swatchToRemove = mySwatch
                    Exit For
                End If
            Next

            If (Not swatchToRemove Is Nothing) Then
                Try
                    myOwner.SwatchList.Remove(swatchToRemove)
                Catch ex As Exception
                End Try
            End If

            If (Not itemToRemove Is Nothing) Then
                MetroListBox1.RemoveItem(itemToRemove)
            End If

            ' The XML side is matched the same way, by the pattern attribute. Leaving the loop
            ' right after RemoveChild stops enumeration of a node list that has just changed.
            For Each x As XmlNode In myOwner.SettingsFile.GetElementsByTagName("swatch")
                If x.Attributes.ItemOf("pattern").InnerText = swatchToRemove.Pattern Then
                    myOwner.SettingsFile.DocumentElement.RemoveChild(x)
                    Exit For
                End If
            Next

            ' SaveSettings persists the document after the element is removed.
            myOwner.SaveSettings()
        Catch ex As Exception
            synlogger.log(Me, "RemoveSwatchToolStripMenuItem_Click", ex)
        End Try
    End Sub

    Private Sub SelectChatBoxComboBox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles SelectChatBoxComboBox.MouseEnter
        ' The help text for each control comes from SynText using a "display:" key.
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:selectChatBotComboBox"))
    End Sub

    Private Sub BotIdTextBox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles BotIdTextBox.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:botIdTextBox"))
    End Sub

    Private Sub MetroListBox1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MetroListBox1.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:listView1"))
    End Sub

    Private Sub ChatBotMetroPage_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:chatBotPage"))
    End Sub
    Private Sub saveIDButton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles saveIDButton.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(Me.myOwner, "display:saveButton"))
    End Sub
End Class
