Imports System.Windows.Forms

Public Class WebExplorerControlTests

    ''' <summary>A new WebExplorer window, made as a caller makes one.</summary>
    Private Function NewWindow() As Object
        ' Builds the window by type name from the assembly that holds the plugin, so the test
        ' drives it late-bound as Object.
        Return Engine.Plugins("WebExplorerControl").GetType().Assembly.CreateInstance("WebExplorerControl.WebExplorer")
    End Function

    Private ReadOnly Property Windows As Object
        Get
            ' WebExplorerList is a shared property, hence GetValue(Nothing); it shows which
            ' windows are currently registered.
            Dim list As Object = Engine.Plugins("WebExplorerControl").GetType().Assembly.GetType("WebExplorerControl.WebExplorerModule").GetProperty("WebExplorerList").GetValue(Nothing)
            Return list
        End Get
    End Property

    <Fact>
    Public Sub OpensListsItsNavigationAndClosesAfterCloseTime()
        Dim window As Object = NewWindow()
        window.WebsiteURL = "about:blank"
        window.CloseTime = 1
        ' Two entries are named Home, yet the combo box is expected to list only Home and News, so
        ' a repeated name appears once.
        window.AddNavigation("Home", "about:blank")
        window.AddNavigation("Home", "about:home")
        window.AddNavigation("News", "about:news")
        window.Show()
        Assert.True(window.Visible)
        Assert.True(Windows.Contains(window))
        Dim box As ComboBox = window.Controls.Find("navigationComboBox", True)(0)
        Assert.True(box.Visible)
        Assert.Equal({"Home", "News"}, box.Items.Cast(Of String)())
        ' The timer ticks each second; the window closes on the tick at CloseTime seconds.
        Dim until As Date = Date.Now.AddSeconds(10)
        ' Pumps messages so the window's timer ticks on this thread; the ten-second limit makes a
        ' window that never closes fail the test instead of hanging it.
        While Not window.IsDisposed AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.True(window.IsDisposed)
        Assert.False(Windows.Contains(window))
    End Sub

    <Fact>
    Public Sub ANewWindowIsTheTopMostOne()
        Dim first As Object = NewWindow()
        Dim second As Object = NewWindow()
        Try
            ' The window created later must report itself topmost; the Finally closes both so
            ' neither is left open for other tests.
            Assert.False(first.IsTopMostWindow())
            Assert.True(second.IsTopMostWindow())
        Finally
            second.CloseWindow()
            first.CloseWindow()
        End Try
    End Sub

End Class
