' Wires a weather plugin into the Syn engine and builds weather replies from a feed reading along
' two paths. Initialize registers speech choices, a pattern-based term, a gear, a background
' service and a settings icon, then posts a silent ready note. The background service and the
' gear's GetWeather both read the woeid from the plugin settings, call GetYahooWeather, and fill a
' SynResponse from the returned fields. The service is gated by an interval from settings, while
' the gear answers the caller directly.
Imports Syn.Engine
Imports YahooWeather.YahooWeatherModule

Public Class YahooWeather : Inherits SynPlugin

    ''' <summary>
    ''' Key passed to every SynHelper.Delay call from RandomWeatherService; each plugin instance
    ''' makes its own.
    ''' </summary>
    Dim RandomWeatherServiceGUID As System.Guid = System.Guid.NewGuid()

    Public Overrides Sub Initialize()
        Try
            Engine.SpeechRecognizer.LoadChoices(ChoiceList)
            Engine.AddAutoParser(New YahooWeatherTerm)
            Engine.AddGear(New YahooWeatherGear)

            Dim sv As New SynService(AddressOf RandomWeatherService, "Weather Notification")
            sv.Description = "Display weather information randomly."
            Engine.AddService(sv)

            'Add Icon
            Dim Icon As New SynIcon
            Icon.Plugin = Me
            Icon.Page = New YahooWeatherPage(Me)
            Icon.Title = SynText.Generate(Me, "icon:title")
            Icon.Description = SynText.Generate(Me, "icon:description")
            Icon.DisplayImage = My.Resources.YahooWeatherImage
            Engine.SettingsPanel.AddIcon(Icon)


            ' Posted only after every registration above succeeded; an earlier exception skips it
            ' and is only logged.
            Dim vReady As New SynResponse
            vReady.Message = SynText.Generate(Me, "icon:ready")
            vReady.Speak = False
            vReady.Priority = SynResponse.ResponsePriority.neglectable
            Engine.ServiceCaller.Respond(vReady)

        Catch ex As Exception
            SynLogger.Log(Me, "Initialize", ex)
        End Try
    End Sub

#Region "Services"

    Public Function RandomWeatherService() As SynResponse
        Try
            ' Min and Max are attribute strings converted implicitly to Integer, so a missing or
            ' non-numeric attribute throws and ends in the Catch, which returns the empty
            ' response.
            Dim Element As Xml.XmlElement = SettingsFile.GetElementsByTagName("interval").Item(0)
            Dim Min As Integer = Element.GetAttribute("minimum")
            Dim Max As Integer = Element.GetAttribute("maximum")

            ' A response is built only when Delay returns True for this key and range; otherwise
            ' control falls through to SynResponse.Empty.
            If SynHelper.Delay(RandomWeatherServiceGUID, Min, Max) Then

                Dim Plugin As SynPlugin = SynPlugin.GetPlugin("YahooWeather")
                Dim weatherResponse As New SynResponse

                Dim w As YahooResponse = GetYahooWeather(Plugin.SettingsFile.GetElementsByTagName("woeid").Item(0).InnerText)
                weatherResponse.ImagePath = w.ImagePath
                weatherResponse.Description = w.LocationTitle

                weatherResponse.Speak = True

                weatherResponse.Message = SynText.Generate(Plugin, "GetWeather", w.Condition, w.Sunrise, w.Sunset, w.ForecastToday, w.ForecastTomorrow)

                Return weatherResponse

            End If
        Catch ex As Exception
            SynLogger.LogOnce("YahooWeather", "RandomWeatherService", ex)
        End Try
        Return SynResponse.Empty()
    End Function

#End Region


    Public NotInheritable Class YahooWeatherTerm : Inherits SynData
        Public Sub New()
            MyBase.New()
            Data.LoadPatterns(GetPlugin("YahooWeather"))
        End Sub
    End Class

    Public NotInheritable Class YahooWeatherGear : Inherits SynGear

        Shared Sub GetWeather(ByVal cmd As YahooWeatherTerm)

            Try
                Dim plugin As SynPlugin = SynPlugin.GetPlugin("YahooWeather")
                Dim weatherResponse As New SynResponse

                Dim w As YahooResponse = GetYahooWeather(plugin.SettingsFile.GetElementsByTagName("woeid").Item(0).InnerText)
                weatherResponse.ImagePath = w.ImagePath
                weatherResponse.Description = w.LocationTitle

                weatherResponse.Speak = True

                ' The shown message carries an attribution suffix, while ToSpeak below holds the
                ' same text without it.
                weatherResponse.Message = SynText.Generate(plugin, "GetWeather", w.Condition, w.Sunrise, w.Sunset, w.ForecastToday, w.ForecastTomorrow) + ". Powered by Yahoo"

                weatherResponse.ToSpeak = SynText.Generate(plugin, "GetWeather", w.Condition, w.Sunrise, w.Sunset, w.ForecastToday, w.ForecastTomorrow)
                cmd.Data.Caller.Respond(weatherResponse)

            Catch ex As Exception
                ' Any failure, such as a malformed feed or a non-numeric woeid, still answers the
                ' caller with the localized error text before logging.
                cmd.Data.Caller.Respond(SynText.Generate("YahooWeather", "GetWeather:error"))
                SynLogger.Log("YahooWeather", "GetWeather", ex)
            End Try

        End Sub

    End Class

End Class
