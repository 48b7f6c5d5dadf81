Imports Syn.Engine.Data

''' <summary>
''' Checks the data items the Classifier plug-in adds to a message's context: language, country,
''' file and directory.
''' </summary>
Public Class ClassifierTests

    ''' <summary>Runs the plug-ins' parsers over a message, as the host does for a typed line.</summary>
    Private Function Parse(ByVal message As String) As IList(Of SynData)
        ' A fresh caller with a new user keeps each parse apart from the main caller's context and
        ' from earlier messages.
        Dim caller As New SynCaller(Engine, New UserData)
        caller.Message = message
        Engine.CreateResponse(caller)
        ' The items are read from the caller's context once CreateResponse has run the parsers
        ' over the message.
        Return caller.Context.Items
    End Function

    <Fact>
    Public Sub SendsItsReadyMessage()
        Assert.Contains(Engine.Responses, Function(r) r.Message = "Classifier Engine is ready")
    End Sub

    <Fact>
    Public Sub RecognisesLanguageCountryAndPaths()
        ' One sentence carries all four kinds, so a single parse is checked for each; Single also
        ' proves each kind is found just once.
        Dim items = Parse("translate French for the United Kingdom from /tmp/notes.txt into /tmp")
        Dim language = items.OfType(Of LanguageData).Single()
        Assert.Equal("French", language.Value)
        Assert.Equal("fr", language.Code)
        ' A two-word language name still maps to its code.
        Assert.Equal("ht", Parse("translate it into haitian creole").OfType(Of LanguageData).Single().Code)
        Dim country = items.OfType(Of CountryData).Single()
        Assert.Equal("London", country.Capital)
        Assert.Equal(0.0, country.Offset)
        Assert.Equal("/tmp/notes.txt", items.OfType(Of FileData).Single().FilePath)
        Assert.Equal("/tmp", items.OfType(Of DirectoryData).Single().DirectoryPath)
    End Sub

    <Fact>
    Public Sub CountryOffsetMayBeFractional()
        Dim country = Parse("what time is it in india").OfType(Of CountryData).Single()
        Assert.Equal("New Delhi", country.Capital)
        ' A half-hour offset is kept as 5.5, so offsets are not whole hours only.
        Assert.Equal(5.5, country.Offset)
    End Sub

    <Fact>
    Public Sub GetCountryFindsTheFirstMatchOrNothing()
        ' Held as Object so that GetCountry, which SynPlugin does not declare, is called late
        ' bound.
        Dim classifier As Object = SynPlugin.GetPlugin("Classifier")
        Dim found As CountryData = classifier.GetCountry("I live in Japan")
        Assert.Equal("Tokyo", found.Capital)
        Assert.Equal("JPTYO", found.Code)
        ' No match gives Nothing rather than an exception.
        Assert.Null(classifier.GetCountry("I live on the moon"))
    End Sub

End Class
