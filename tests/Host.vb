Imports System.IO

''' <summary>
''' One host for the whole run: a fresh settings folder, every built plug-in loaded from the
''' output folder as the start program loads them, and the responses each line gets.
''' </summary>
Public Module Host

    Private _engine As SynEngine

    Public ReadOnly Property Engine As SynEngine
        Get
            If _engine Is Nothing Then
                Dim settings As String = Path.Combine(Path.GetTempPath(), "SynTests-" & Guid.NewGuid.ToString("N"))
                HttpStub.Start()
                MsnChat.ChoosePort()
                ' The desktop-opener stand-in records into the settings folder what a Process.Start opens.
                Environment.SetEnvironmentVariable("SYN_SETTINGS", settings)
                Environment.SetEnvironmentVariable("PATH", Path.Combine(Path.GetDirectoryName(GetType(SynEngine).Assembly.Location), "opener") & ":" & Environment.GetEnvironmentVariable("PATH"))
                _engine = New SynEngine(settings)
                ' Classifier scans the Start Menu when it loads, so the tests' own Start-menu program is put there first.
                OpenAppTests.AddStartMenuProgram(OpenAppTests.StartMenuProgram)
                OpenAppTests.AddStartMenuProgram(OpenAppTests.PlusProgram)
                _engine.Load()
            End If
            Return _engine
        End Get
    End Property

    ''' <summary>Types a line and returns the texts of the responses it got.</summary>
    Public Function Type(ByVal line As String) As List(Of String)
        Dim before As Integer = Engine.Responses.Count
        Engine.Type(line)
        Return Engine.Responses.Skip(before).Select(Function(r) r.Message).ToList()
    End Function

End Module
