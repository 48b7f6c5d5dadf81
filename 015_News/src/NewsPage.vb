' Shows and edits the news settings held in the owner's XML settings document: the chosen RSS news
' feed, a read option, a second disaster feed link, and minimum/maximum timings for each feed. The
' constructor reads every value from the document into the controls, turning stored seconds into
' whole minutes. The event handlers do the reverse: each writes its one change back into the same
' elements, with minutes turned into seconds, and then calls myOwner.SaveSettings(). Every handler
' that writes settings first checks myOwner.IsReady, so control changes made while that is false
' don't write or save anything.
Imports System.Windows.Forms
Imports System.Xml
Imports Syn.Engine

Public Class NewsPage
    ''' <summary>
    ''' The owner gives this page the settings document, IsReady, SaveSettings and the engine whose
    ''' settings panel shows help text.
    ''' </summary>
    Friend myOwner As News = Nothing
    ''' <summary>
    ''' Maps each feed URL (key) to the display name shown in newsComboBox. The URL is what gets
    ''' stored, and the name is what the user picks.
    ''' </summary>
    Private newsLinks As New Dictionary(Of String, String)
    Public Sub New(ByVal owner As News)
        ' One Try covers the whole constructor. If any step throws, the error is logged and every
        ' later control keeps its designer default. An example is a missing element, where Item(0)
        ' gives Nothing and the next member access fails.
        Try
            myOwner = owner
            ' This call is required by the designer.
            InitializeComponent()
            ' Add throws on a duplicate key, which would stop the constructor at this point.
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/africa/rss.xml", "Africa")
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/asia/rss.xml", "Asia")
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/europe/rss.xml", "Europe")
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/latin_america/rss.xml", "Latin America")
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/middle_east/rss.xml", "Middle East")
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/us_and_canada/rss.xml", "US & Canada")
            newsLinks.Add("http://feeds.bbci.co.uk/news/england/rss.xml", "England")
            newsLinks.Add("http://feeds.bbci.co.uk/news/northern_ireland/rss.xml", "Northern Ireland")
            newsLinks.Add("http://feeds.bbci.co.uk/news/scotland/rss.xml", "Scotland")
            newsLinks.Add("http://feeds.bbci.co.uk/news/world/rss.xml", "World")
            newsLinks.Add("http://feeds.bbci.co.uk/news/business/rss.xml", "Business")
            newsLinks.Add("http://feeds.bbci.co.uk/news/politics/rss.xml", "Politics")
            newsLinks.Add("http://feeds.bbci.co.uk/news/health/rss.xml", "Health")
            newsLinks.Add("http://feeds.bbci.co.uk/news/education/rss.xml", "Education & Family")
            newsLinks.Add("http://feeds.bbci.co.uk/news/science_and_environment/rss.xml", "Science & Environment")
            newsLinks.Add("http://feeds.bbci.co.uk/news/technology/rss.xml", "Technology")
            newsLinks.Add("http://feeds.bbci.co.uk/news/entertainment_and_arts/rss.xml", "Entertainment & Arts")
            ' The stored link is read before the combo box is filled, so it can be matched against
            ' the dictionary keys below.
            Dim storedLink As String = myOwner.SettingsFile.GetElementsByTagName("newslink").Item(0).InnerText
            Dim feedName = ""
            For Each feedName In newsLinks.Values
                newsComboBox.Items.Add(feedName)
            Next

            ' A saved link that is not one of the listed feeds selects no feed; the rest is still
            ' loaded.
            If newsLinks.ContainsKey(storedLink) Then newsComboBox.SelectedIndex = newsComboBox.Items.IndexOf(newsLinks(storedLink))
            ' newsUrlLabel shows the raw feed URL and not the display name.
            newsUrlLabel.Text = storedLink

            ' If the stored "read" text is not one of the combo items, IndexOf gives -1 and the
            ' box shows no selection.
            SpeakComboBox.SelectedIndex = SpeakComboBox.Items.IndexOf(myOwner.SettingsFile.GetElementsByTagName("read").Item(0).InnerText)
            disasterTextBox.Text = myOwner.SettingsFile.GetElementsByTagName("disasterlink").Item(0).InnerText

            ' Convert to minutes The xml is in seconds, so 1 minute is 60 seconds
            Dim newsElement As XmlElement = CType(myOwner.SettingsFile.GetElementsByTagName("newslink").Item(0), System.Xml.XmlElement)
            ' GetAttribute returns a string that is converted to Integer here, so a non-numeric
            ' attribute throws and is caught below.
            Dim nmin As Integer = newsElement.GetAttribute("minimum")
            Dim nmax As Integer = newsElement.GetAttribute("maximum")
            ' The division yields a Double that is rounded when assigned to Value. For example, 90
            ' seconds gives 1.5, which becomes 2, and 300 seconds gives 5. A result outside the
            ' control's Minimum–Maximum range throws.
            minimumNewsBox.Value = nmin / 60
            maximumNewsBox.Value = nmax / 60

            Dim dElement As XmlElement = CType(myOwner.SettingsFile.GetElementsByTagName("disasterlink").Item(0), System.Xml.XmlElement)
            Dim dmin As Integer = dElement.GetAttribute("minimum")
            Dim dmax As Integer = dElement.GetAttribute("maximum")
            minimumDisasterBox.Value = dmin / 60
            maximumDisasterBox.Value = dmax / 60

            ' The labels mirror the minute values so that the numbers are visible next to each
            ' control.
            minimumNewsLabel.Text = minimumNewsBox.Value.ToString
            maximumNewsLabel.Text = maximumNewsBox.Value.ToString
            minimumDisasterLabel.Text = minimumDisasterBox.Value.ToString
            maximumDisasterLabel.Text = maximumDisasterBox.Value.ToString

            ' Caption text comes from SynText keys and not from literals in this page.
            newsRssLabel.Text = SynText.Generate(myOwner, "page:newsRssLabel")
            disasterRssLabel.Text = SynText.Generate(myOwner, "page:disasterRssLabel")
            speakLabel.Text = SynText.Generate(myOwner, "page:speakLabel")
            newsTimingLabel.Text = SynText.Generate(myOwner, "page:newsTimingLabel")
            disasterTimingLabel.Text = SynText.Generate(myOwner, "page:disasterTimingLabel")
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Scroll and not ValueChanged, so only user scrolling runs this, not Value assignments
    ''' made in code.
    ''' </summary>
    Private Sub minimumNews_Scroll(sender As Object, e As ScrollEventArgs) Handles minimumNewsBox.Scroll
        Try
            If (myOwner.IsReady) Then
                ' Moving the minimum sets the maximum to the same value, even when the maximum was
                ' higher. Both attributes are written here.
                maximumNewsBox.Value = minimumNewsBox.Value
                minimumNewsLabel.Text = minimumNewsBox.Value.ToString
                maximumNewsLabel.Text = maximumNewsBox.Value.ToString
                Dim newsElement As XmlElement = myOwner.SettingsFile.GetElementsByTagName("newslink").Item(0)
                ' Minutes are stored back as seconds. For example, a value of 5 writes "300".
                newsElement.SetAttribute("minimum", (minimumNewsBox.Value * 60).ToString)
                newsElement.SetAttribute("maximum", (maximumNewsBox.Value * 60).ToString)
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "minimumNewsBox_ValueChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as minimumNews_Scroll for the disaster feed. The maximum is set equal to the
    ''' new minimum, and both are written in seconds.
    ''' </summary>
    Private Sub minimumDisaster_Scroll(sender As Object, e As ScrollEventArgs) Handles minimumDisasterBox.Scroll
        Try
            If (myOwner.IsReady) Then
                maximumDisasterBox.Value = minimumDisasterBox.Value
                minimumDisasterLabel.Text = minimumDisasterBox.Value.ToString
                maximumDisasterLabel.Text = maximumDisasterBox.Value.ToString
                Dim disasterElement As XmlElement = myOwner.SettingsFile.GetElementsByTagName("disasterlink").Item(0)
                disasterElement.SetAttribute("minimum", (minimumDisasterBox.Value * 60).ToString)
                disasterElement.SetAttribute("maximum", (maximumDisasterBox.Value * 60).ToString)
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "minimumDisasterBox_ValueChanged", ex)
        End Try
    End Sub

    Private Sub NewsPage_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Stores the selected item's text as the inner text of the "read" element.
    ''' </summary>
    Private Sub SpeakComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SpeakComboBox.SelectedIndexChanged
        Try
            If (myOwner.IsReady) Then
                myOwner.SettingsFile.GetElementsByTagName("read").Item(0).InnerText = SpeakComboBox.Text
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "SpeakComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the chosen display name back into its URL by walking the dictionary entries in order
    ''' and taking the first value equal to the combo text.
    ''' </summary>
    Private Sub newsComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles newsComboBox.SelectedIndexChanged
        Try
            If (myOwner.IsReady) Then
                Dim newlink As String = ""
                Dim i As Integer = 0
                For i = 0 To newsLinks.Keys.Count - 1
                    If (newsLinks.Values(i) = newsComboBox.Text) Then
                        newlink = newsLinks.Keys(i)
                        Exit For
                    End If
                Next

                ' When no entry matches, newlink keeps its initial value, and nothing is written
                ' or saved.
                If (newlink <> "") Then
                    myOwner.SettingsFile.GetElementsByTagName("newslink").Item(0).InnerText = newlink
                    newsUrlLabel.Text = newlink
                    myOwner.SaveSettings()
                End If
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "newsComboBox_SelectedIndexChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the maximum attribute changes here. After clamping, if the user scrolled to 3 while the
    ''' minimum is 5, both the box and the stored value become 5 (300 seconds).
    ''' </summary>
    Private Sub maximumNewsBox_Scroll(sender As Object, e As ScrollEventArgs) Handles maximumNewsBox.Scroll
        Try
            If (myOwner.IsReady) Then
                Dim newsElement As XmlElement = myOwner.SettingsFile.GetElementsByTagName("newslink").Item(0)
                ' The maximum stays at least the minimum.
                If maximumNewsBox.Value < minimumNewsBox.Value Then maximumNewsBox.Value = minimumNewsBox.Value
                newsElement.SetAttribute("maximum", (maximumNewsBox.Value * 60).ToString)
                maximumNewsLabel.Text = maximumNewsBox.Value.ToString
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "maximumNewsBox_ValueChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as maximumNewsBox_Scroll for the disaster feed: it clamps to the minimum, then
    ''' writes only the maximum in seconds.
    ''' </summary>
    Private Sub maximumDisasterBox_Scroll(sender As Object, e As ScrollEventArgs) Handles maximumDisasterBox.Scroll
        Try
            If (myOwner.IsReady) Then
                Dim disasterElement As XmlElement = myOwner.SettingsFile.GetElementsByTagName("disasterlink").Item(0)
                If maximumDisasterBox.Value < minimumDisasterBox.Value Then maximumDisasterBox.Value = minimumDisasterBox.Value
                disasterElement.SetAttribute("maximum", (maximumDisasterBox.Value * 60).ToString)
                maximumDisasterLabel.Text = maximumDisasterBox.Value.ToString
                myOwner.SaveSettings()
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "maximumDisasterBox_ValueChanged", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The MouseEnter handlers only show help text in the engine's settings panel. They skip the
    ''' IsReady check and have no Try block, so an exception here is not logged.
    ''' </summary>
    Private Sub NewsPage_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:NewsPage"))
    End Sub

    Private Sub newsComboBox_MouseEnter(sender As Object, e As EventArgs) Handles newsComboBox.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:newsComboBox"))
    End Sub

    Private Sub SpeakComboBox_MouseEnter(sender As Object, e As EventArgs) Handles SpeakComboBox.MouseEnter
        Me.myOwner.Engine.SettingsPanel.DisplayInformation(SynText.Generate(myOwner, "display:SpeakComboBox"))
    End Sub
End Class
