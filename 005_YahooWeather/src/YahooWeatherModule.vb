' Fetches an RSS weather feed for a numeric location id and flattens it into a YahooResponse of
' display strings plus a loaded image. GetYahooWeather loads the document, then hands the forecast
' nodes to todayTomorrow, the astronomy nodes to _astronomy, and each item's description to
' formatToday, which cuts condition text and an image address out of embedded HTML by fixed
' offsets. Counters, url and link live at module level, so all callers share them and they hold
' only the latest call's values.
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Public Module YahooWeatherModule

    Dim i As Integer
    Dim j As Integer
    Dim k As Integer

    Dim link As String = Nothing
    Dim count As Integer = 0
    Dim url As String = Nothing
    Dim tempUrl As String = "http://xml.weather.yahoo.com/forecastrss?w="

    ''' <summary>
    ''' woeid is appended to the feed address. For example, woeid = 12345 gives "...forecastrss?w=12345".
    ''' </summary>
    Function GetYahooWeather(ByVal woeid As Integer) As YahooResponse
        Dim resp As New YahooResponse

        ' woeid is an Integer, so callers passing settings text rely on implicit conversion, and
        ' non-numeric text throws before any request is made.
        url = tempUrl & woeid
        Dim doc As New XmlDocument()
        Dim readerSettings As New XmlReaderSettings()
        ' A DOCTYPE in the feed is skipped instead of processed, so it does not stop the load.
        readerSettings.DtdProcessing = DtdProcessing.Ignore
        Using reader As XmlReader = XmlReader.Create(url, readerSettings)
            doc.Load(reader)
        End Using

        Dim nodes As XmlNodeList = doc.SelectNodes("/rss/channel/item")
        Dim fullName As String = ""

        Dim nsmgr As New XmlNamespaceManager(doc.NameTable)
        nsmgr.AddNamespace("yweather", "http://xml.weather.yahoo.com/ns/rss/1.0")

        Dim nodeForecast As XmlNodeList = doc.SelectNodes("/rss/channel/item/yweather:forecast", nsmgr)
        Dim nodeAstronomy As XmlNodeList = doc.SelectNodes("/rss/channel/yweather:astronomy", nsmgr)
        Dim Description As String

        ' Forecast and astronomy fields are filled before the item loop; empty node lists leave
        ' those properties Nothing.
        todayTomorrow(nodeForecast, resp)
        _astronomy(nodeAstronomy, resp)

        ' Each item overwrites LocationTitle, Condition and the image fields, so with several
        ' items the last one wins.
        For Each nd As XmlNode In nodes

            Description = nd("description").InnerText.ToString()

            formatToday(Description, resp)

            fullName = nd("title").InnerText
            link = nd("link").InnerText

            resp.LocationTitle = fullName
        Next

        Return resp
    End Function

    ''' <summary>
    ''' Each node overwrites both times; a node lacking either attribute makes InnerText throw on
    ''' Nothing.
    ''' </summary>
    Private Sub _astronomy(ByVal astronomy As XmlNodeList, ByRef resp As YahooResponse)
        For Each nd As XmlNode In astronomy
            Dim sunRise As String = nd.Attributes("sunrise").InnerText
            Dim sunSet As String = nd.Attributes("sunset").InnerText
            resp.Sunrise = sunRise
            resp.Sunset = sunSet
        Next
    End Sub

    Private Function SetDay(ByVal value As String) As String
        value = value.ToLower()

        If value.StartsWith("sun") Then
            Return "Sunday"
        ElseIf value.StartsWith("mon") Then
            Return "Monday"
        ElseIf value.StartsWith("tue") Then
            Return "Tuesday"
        ElseIf value.StartsWith("wed") Then
            Return "Wednesday"
        ElseIf value.StartsWith("thu") Then
            Return "Thursday"
        ElseIf value.StartsWith("fri") Then
            Return "Friday"
        ElseIf value.StartsWith("sat") Then
            Return "Saturday"
        End If

        ' Text matching no day prefix comes back lowercased, e.g. "XYZ" becomes "xyz".
        Return value
    End Function

    Private Sub todayTomorrow(ByVal nodes As XmlNodeList, ByRef resp As YahooResponse)
        ' Each call starts at today, even when the last one ended early on a bad node.
        count = 0
        For Each nd As XmlNode In nodes
            ' The first node becomes today; every later node overwrites ForecastTomorrow, so five
            ' nodes leave the fifth one there, not the second.
            If count = 0 Then
                Dim today As String = SetDay(nd.Attributes("day").InnerText)
                resp.ForecastToday = today + " - " + nd.Attributes("text").InnerText + ". High: " + nd.Attributes("high").InnerText + " Fahrenheit. Low: " + nd.Attributes("low").InnerText + " Fahrenheit"
            Else
                Dim tomorrow As String = SetDay(nd.Attributes("day").InnerText)

                resp.ForecastTomorrow = tomorrow + " - " + nd.Attributes("text").InnerText + ". High: " + nd.Attributes("high").InnerText + " Fahrenheit. Low: " + nd.Attributes("low").InnerText + " Fahrenheit"
            End If
            count += 1
        Next
        count = 0
    End Sub

    Private Sub formatToday(ByVal Description As String, ByRef resp As YahooResponse)
        j = Description.IndexOf("<b>")

        ' k is measured from j, so Substring(j, k) spans from the opening <b> up to, not
        ' including, the first uppercase <BR /> after it; the search is case-sensitive, and when
        ' none is found k is -1 and Substring throws.
        k = Description.Substring(j).IndexOf("<BR />")

        Dim condition As String = Description.Substring(j, k)
        condition = condition.Replace("</b>", "")
        condition = condition.Replace("<br />", "")
        condition = condition.Replace("<br/>", "")
        condition = condition.Replace("<b>", "")

        ' The first 19 characters become the title and the rest the condition: a 30-character
        ' string gives 19 and 11, and fewer than 19 characters throws.
        Dim title As String = condition.Substring(0, 19)
        condition = condition.Substring(19, condition.Length - 19)

        resp.Condition = condition
        resp.ConditionTitle = title

        i = Description.IndexOf("h"c)

        ' The 37 characters starting at the first lowercase h in the description are taken as the
        ' image address, loaded into a PictureBox for Image and kept as ImagePath.
        Dim _img As String = Description.Substring(i).Substring(0, 37)

        Dim imgBox As New PictureBox
        imgBox.Load(_img)

        resp.Image = imgBox.Image
        resp.ImagePath = _img
    End Sub

    Public Class YahooResponse
        Public Property LocationTitle As String
        Public Property ConditionTitle As String
        Public Property Condition As String
        Public Property ForecastToday As String
        Public Property ForecastTomorrow As String
        Public Property Sunset As String
        Public Property Sunrise As String
        Public Property Image As Image
        Public Property ImagePath As String
    End Class

End Module
