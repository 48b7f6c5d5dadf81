Imports System.Windows.Forms

''' <summary>
''' Drives the News plug-in's settings page through the shared page helpers and checks both the
''' controls and the settings file saved on disk. Some tests read the page the settings panel shows,
''' and others build a new page from the plug-in's current settings, so a saved change is read back
''' through a fresh page. A setting edited in memory to test another case is restored in a Finally
''' block, because the plug-in's settings document is used by the tests that follow.
''' </summary>
Public Class NewsTests

    <Fact>
    Public Sub PageShowsTheStoredFeedAndItsAddress()
        Dim page As Control = OpenPage("News")
        Assert.Equal("News", IconOf("News").Title)
        Dim feeds As ComboBox = Find(page, "newsComboBox")
        Assert.Equal(17, feeds.Items.Count)
        Assert.Equal("World", feeds.Text)
        Assert.Equal("http://feeds.bbci.co.uk/news/world/rss.xml", Find(page, "newsUrlLabel").Text)
        Assert.Equal("News", Find(page, "SpeakComboBox").Text)
        Assert.Equal(10, Find(page, "minimumNewsBox").Value)
        Assert.Equal("60", Find(page, "maximumDisasterLabel").Text)
        Assert.Equal("News RSS Link", Find(page, "newsRssLabel").Text)
        ' A stored feed that is not one of the listed ones still shows its address and the rest.
        Dim link As Xml.XmlElement = IconOf("News").Plugin.SettingsFile.GetElementsByTagName("newslink").Item(0)
        ' Kept so the Finally block can put the listed feed back for the tests after this one.
        Dim stored As String = link.InnerText
        link.InnerText = "http://example.org/news.rss"
        Try
            ' A new page is built here because the shown page has already read the stored link.
            Dim other As Control = NewPage("News")
            Assert.Equal("http://example.org/news.rss", Find(other, "newsUrlLabel").Text)
            Assert.Equal("News", Find(other, "SpeakComboBox").Text)
        Finally
            link.InnerText = stored
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAnotherFeedStoresItsAddress()
        Dim page As Control = NewPage("News")
        Dim feeds As ComboBox = Find(page, "newsComboBox")
        ' Only SelectedIndex is set and no event is raised by hand, so the page is expected to
        ' save when the index changes.
        feeds.SelectedIndex = feeds.Items.IndexOf("Science & Environment")
        Assert.Equal("http://feeds.bbci.co.uk/news/science_and_environment/rss.xml", SavedElement("News", "newslink").InnerText)
        Assert.Equal("http://feeds.bbci.co.uk/news/science_and_environment/rss.xml", Find(page, "newsUrlLabel").Text)
        ' A further new page picks its feed from the saved link, which shows the choice is read
        ' back as well as written.
        Assert.Equal("Science & Environment", CType(Find(NewPage("News"), "newsComboBox"), ComboBox).Text)
    End Sub

    <Fact>
    Public Sub TheSpeakChoiceSaves()
        Dim speak As ComboBox = Find(NewPage("News"), "SpeakComboBox")
        speak.SelectedIndex = speak.Items.IndexOf("Disasters")
        Assert.Equal("Disasters", SavedElement("News", "read").InnerText)
    End Sub

    <Fact>
    Public Sub TheFourIntervalSlidersSaveSeconds()
        Dim page As Control = NewPage("News")
        For Each slider In {"minimumNewsBox", "maximumNewsBox", "minimumDisasterBox", "maximumDisasterBox"}
            Dim bar As TrackBar = Find(page, slider)
            ' Each slider gets 40 plus the length of its name: 14 for the two news names and 18
            ' for the two disaster names. That gives 54 and 58, and times 60 the expected 3240 and
            ' 3480 seconds.
            bar.Value = 40 + slider.Length
            ' The page is expected to save on Scroll, so the event is raised after each change of
            ' Value.
            Raise(bar, "Scroll")
        Next
        Dim news = SavedElement("News", "newslink"), disaster = SavedElement("News", "disasterlink")
        Assert.Equal({"3240", "3240"}, {news.GetAttribute("minimum"), news.GetAttribute("maximum")})
        Assert.Equal({"3480", "3480"}, {disaster.GetAttribute("minimum"), disaster.GetAttribute("maximum")})
        ' The minimum saves the maximum it pulls along, and the maximum stays at least the minimum.
        For Each feed In {"News", "Disaster"}
            Dim minimum As TrackBar = Find(page, "minimum" & feed & "Box"), maximum As TrackBar = Find(page, "maximum" & feed & "Box")
            Dim savedMaximum = Function() SavedElement("News", If(feed = "News", "newslink", "disasterlink")).GetAttribute("maximum")
            ' A minimum of 30 is expected to leave 1800 (30 × 60) saved as the maximum. A maximum
            ' of 10, set below that minimum, still leaves 1800 saved.
            minimum.Value = 30
            Raise(minimum, "Scroll")
            Assert.Equal("1800", savedMaximum())
            maximum.Value = 10
            Raise(maximum, "Scroll")
            Assert.Equal("1800", savedMaximum())
        Next
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim page As Control = IconOf("News").Page
        ' Each MouseEnter replaces the panel's Information, so every assertion reads the help of
        ' the control hovered just before it.
        Raise(page, "MouseEnter")
        Assert.StartsWith("Choose the news feed", Engine.SettingsPanel.Information)
        Raise(Find(page, "newsComboBox"), "MouseEnter")
        Assert.StartsWith("The news feed to follow", Engine.SettingsPanel.Information)
        Raise(Find(page, "SpeakComboBox"), "MouseEnter")
        Assert.StartsWith("What to read aloud", Engine.SettingsPanel.Information)
    End Sub

End Class
