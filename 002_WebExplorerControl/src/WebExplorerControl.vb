Imports Syn.Engine

''' <summary>
''' The plug-in other plug-ins reach as SynPlugin.GetPlugin("WebExplorerControl"); its windows speak
''' through its Engine.
''' </summary>
Public Class WebExplorerControl
    Inherits SynPlugin

End Class

''' <summary>
''' Every open WebExplorer window, oldest first. Each window adds itself when built and removes
''' itself on FormClosing.
''' </summary>
Public Module WebExplorerModule

    Public Property WebExplorerList As New List(Of WebExplorer)

End Module
