Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq

Public Class YahooWeatherTests

    Private Shared ReadOnly Property Plugin As SynPlugin
        Get
            Return Engine.Plugins("YahooWeather")
        End Get
    End Property

    ''' <summary>
    ''' Looks up a named control on the YahooWeather settings page; a control of another type makes
    ''' CType throw InvalidCastException.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(Pages.Find(OpenPage("YahooWeather"), name), T)
    End Function

    Private Shared Function Saved() As XElement
        ' Reloads the file from disk each call, so assertions see what was actually written rather
        ' than what is held in memory.
        Return XDocument.Load(Plugin.SettingsFilePath).Root
    End Function

    Private Shared Sub SetSetting(ByVal name As String, ByVal value As String)
        ' Changes only the first element with that tag in the plugin's in-memory document, not the
        ' file; a missing tag fails with a null reference.
        Plugin.SettingsFile.GetElementsByTagName(name)(0).InnerText = value
    End Sub

    ''' <summary>Clicks Get WOEID and types the text into the input box it opens, as the user does.</summary>
    Private Shared Sub GetWoeid(ByVal text As String)
        ' The click does not return while the input box is shown, so the answer comes from this
        ' timer, which checks every 100 ms for the box.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MetroInputBox")
                ' The box is not open yet; the next tick tries again.
                If box Is Nothing Then Return
                ' Stopped before filling in the text so a later tick cannot act on the box again.
                timer.Stop()
                box.Controls.OfType(Of TextBox).Single().Text = text
                ' Setting DialogResult closes the box as if the user had pressed OK.
                box.DialogResult = DialogResult.OK
            End Sub
        timer.Start()
        Try
            Find(Of Button)("getWoeidButton").PerformClick()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Private Shared Sub Scroll(ByVal bar As TrackBar, ByVal value As Integer)
        ' Setting Value alone does not raise Scroll, so OnScroll is invoked to run the page's
        ' handlers as a drag would.
        bar.Value = value
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub WeatherQuestionGetsTheReport()
        ' The reply must match a fixed report for this place; the weekday names are left as \w+day
        ' because they depend on the day of the run.
        SetSetting("woeid", "44418")
        Dim replies = Type("what's the weather")
        Assert.Single(replies)
        Assert.Matches("^Now:\nRain, 46 F\. Sunrise at 7:42 am, sunset at 4:10 pm\. Today: \w+day - Showers\. High: 49 Fahrenheit\. Low: 41 Fahrenheit\. " &
                       "Tomorrow: \w+day - Cloudy\. High: 51 Fahrenheit\. Low: 43 Fahrenheit\. Powered by Yahoo$", replies(0))
        Dim response = Engine.Responses.Last
        Assert.Equal("http://l.yimg.com/a/i/us/we/52/12.gif", response.ImagePath)
        ' The spoken text is the reply without the Yahoo credit.
        Assert.Equal(replies(0).Replace(". Powered by Yahoo", ""), response.ToSpeak)
        Assert.StartsWith("Conditions for London, United Kingdom at ", response.Description)
    End Sub

    <Fact>
    Public Sub WeatherWithAWoeidThatIsNoNumberOrNoKnownPlaceGivesTheErrorReply()
        Try
            ' A WOEID that is not a number and a numeric one for no known place must both give the
            ' same single apology.
            SetSetting("woeid", "nowhere")
            Assert.Equal({"Sorry, I could not get the weather."}, Type("what is the weather"))
            SetSetting("woeid", "12345")
            Assert.Equal({"Sorry, I could not get the weather."}, Type("what is the weather"))
        Finally
            SetSetting("woeid", "2487956")
        End Try
    End Sub

    <Fact>
    Public Sub NotificationServiceGivesTheReportWhenItsIntervalHasPassed()
        Dim interval = CType(Plugin.SettingsFile.GetElementsByTagName("interval")(0), Xml.XmlElement)
        Try
            SetSetting("woeid", "2459115")
            ' With both bounds at zero, the service is due as soon as it runs.
            interval.SetAttribute("minimum", "0")
            interval.SetAttribute("maximum", "0")
            ' A fresh timing key, so that an earlier run of the services has not set the next time already.
            Plugin.GetType().GetField("RandomWeatherServiceGUID", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Plugin, Guid.NewGuid())
            Dim before = Engine.Responses.Count
            ' Run twice, yet Single demands exactly one new "Now:" response among those added.
            Engine.RunServices()
            Engine.RunServices()
            Dim notice = Engine.Responses.Skip(before).Single(Function(r) r.Message.StartsWith("Now:"))
            Assert.Contains("Sunny, 41 F. Sunrise at 7:03 am, sunset at 4:35 pm.", notice.Message)
            ' Unlike the typed reply, the notification leaves out the credit.
            Assert.DoesNotContain("Powered by Yahoo", notice.Message)
            Assert.Equal("http://l.yimg.com/a/i/us/we/52/32.gif", notice.ImagePath)
        Finally
            ' Puts back bounds of 1800 and 3600 seconds so later tests see the usual interval.
            interval.SetAttribute("minimum", "1800")
            interval.SetAttribute("maximum", "3600")
            SetSetting("woeid", "2487956")
        End Try
    End Sub

    <Fact>
    Public Sub PageSavesTheTypedWoeid()
        Find(Of TextBox)("TextBox1").Text = "1105779"
        Dim before = Engine.Responses.Count
        Find(Of Button)("saveWoeidButton").PerformClick()
        Assert.Equal("1105779", Saved().Element("woeid").Value)
        ' Saving must add exactly one response, the confirmation.
        Assert.Equal("Your WOEID is saved.", Engine.Responses.Skip(before).Single().Message)
    End Sub

    <Fact>
    Public Sub GetWoeidFindsThePlaceAndStoresIt()
        Dim before = Engine.Responses.Count
        ' "Paris in France" is expected to resolve to WOEID 615702 and the place name Paris, which
        ' the page label then shows.
        GetWoeid("Paris in France")
        Assert.Equal("615702", Saved().Element("woeid").Value)
        Assert.Equal("Paris", Saved().Element("place").Value)
        Assert.Equal("Place: Paris", Find(Of Label)("placeNameLabel").Text)
        Assert.Equal("Your place is now Paris.", Engine.Responses.Skip(before).Single().Message)
    End Sub

    <Fact>
    Public Sub GetWoeidWithAnUnknownPlaceChangesNothing()
        Dim woeid = Saved().Element("woeid").Value
        Dim before = Engine.Responses.Count
        ' An unknown place must leave the saved WOEID as it was and add no response at all.
        GetWoeid("Atlantis")
        Assert.Equal(woeid, Saved().Element("woeid").Value)
        Assert.Equal(before, Engine.Responses.Count)
    End Sub

    <Fact>
    Public Sub SlidersSaveTheIntervalInSeconds()
        ' Slider values are minutes saved as seconds: 5 becomes 300, and moving the minimum to 5
        ' also sets the maximum slider to 5 and saves it as 300.
        Scroll(Find(Of TrackBar)("minimumBox"), 5)
        Assert.Equal("300", Saved().Element("interval").@minimum)
        Assert.Equal(5, Find(Of TrackBar)("maximumBox").Value)
        Assert.Equal("300", Saved().Element("interval").@maximum)
        ' 12 minutes is saved as 720 seconds, while the label shows 12.
        Scroll(Find(Of TrackBar)("maximumBox"), 12)
        Assert.Equal("720", Saved().Element("interval").@maximum)
        Assert.Equal("12", Find(Of Label)("maximumLabel").Text)
    End Sub

    <Fact>
    Public Sub HoverShowsHelp()
        Dim button = Find(Of Button)("getWoeidButton")
        ' OnMouseEnter is protected, so it is invoked through reflection to simulate the pointer
        ' entering the button.
        GetType(Control).GetMethod("OnMouseEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
        Assert.Equal("Finds the WOEID of a place you type.", Engine.SettingsPanel.Information)
    End Sub

End Class
