Imports System.Windows.Forms

Public Class NewsTests

    <Fact>
    Public Sub PageShowsTheStoredFeedAndItsAddress()
        Dim page As Control = OpenPage("News")
        Assert.Equal("News", IconOf("News").Title)
        Dim feeds As ComboBox = Find(page, "newsComboBox")
        Assert.Equal(17, feeds.Items.Count)
        Assert.Equal("World", feeds.Text)
        Assert.Equal("http://feeds.bbci.co.uk/news/world/rss.xml", Find(page, "Label4").Text)
        Assert.Equal("News", Find(page, "SpeakComboBox").Text)
        Assert.Equal(10, Find(page, "minimumNewsBox").Value)
        Assert.Equal("60", Find(page, "maximumDisasterLabel").Text)
        Assert.Equal("News RSS Link", Find(page, "newsRssLabel").Text)
    End Sub

    <Fact>
    Public Sub ChoosingAnotherFeedStoresItsAddress()
        Dim page As Control = NewPage("News")
        Dim feeds As ComboBox = Find(page, "newsComboBox")
        feeds.SelectedIndex = feeds.Items.IndexOf("Science & Environment")
        Assert.Equal("http://feeds.bbci.co.uk/news/science_and_environment/rss.xml", SavedElement("News", "newslink").InnerText)
        Assert.Equal("http://feeds.bbci.co.uk/news/science_and_environment/rss.xml", Find(page, "Label4").Text)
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
            bar.Value = 40 + slider.Length
            Raise(bar, "Scroll")
        Next
        Dim news = SavedElement("News", "newslink"), disaster = SavedElement("News", "disasterlink")
        Assert.Equal({"3240", "3240"}, {news.GetAttribute("minimum"), news.GetAttribute("maximum")})
        Assert.Equal({"3480", "3480"}, {disaster.GetAttribute("minimum"), disaster.GetAttribute("maximum")})
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim page As Control = IconOf("News").Page
        Raise(page, "MouseEnter")
        Assert.StartsWith("Choose the news feed", Engine.SettingsPanel.Information)
        Raise(Find(page, "newsComboBox"), "MouseEnter")
        Assert.StartsWith("The news feed to follow", Engine.SettingsPanel.Information)
        Raise(Find(page, "SpeakComboBox"), "MouseEnter")
        Assert.StartsWith("What to read aloud", Engine.SettingsPanel.Information)
    End Sub

End Class
