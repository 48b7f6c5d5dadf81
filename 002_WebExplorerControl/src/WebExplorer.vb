' Hosts a WebBrowser in a themed window that loads WebsiteURL when the form loads, offers named
' navigation targets in a combo box, and can close itself after CloseTime seconds. Paragraph
' helpers count, read, highlight and scroll to the page's p elements by 1-based index, and each
' marshals onto the UI thread with Invoke when called from another thread. Every instance adds
' itself to WebExplorerList when constructed and removes itself when closing. When AutoRead is on,
' each finished page load looks through that list for a window that is focused or newest and has a
' non-empty first paragraph, then highlights it, scrolls to it and speaks it through the plugin's
' speech synthesizer.
Imports Syn.Theme
Imports Syn.Engine
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Syn.Utility.Animation
Imports Syn.Utility
Imports Syn.Theme.Controls

Public Class WebExplorer

    ''' <summary>
    ''' Created only in WebExplorer_Load, so members that use it before the form loads throw, and
    ''' their Try blocks catch the error.
    ''' </summary>
    Private Browser As WebBrowser = Nothing

    Private Timer1 As Timer = Nothing
    Private _AutoRead As Boolean = False

    ''' <summary>
    ''' Step in document pixels that ScrollUp subtracts from, and ScrollDown adds to, the current
    ''' scroll position.
    ''' </summary>
    Private _ScrollDistance As Integer = 100

    Property ScrollDistance() As Integer
        Get
            Return _ScrollDistance
        End Get
        Set(value As Integer)
            _ScrollDistance = value
        End Set
    End Property

    Private animation As FormAnimation
    ''' <summary>
    ''' Maps each combo box entry name to its URL; AddNavigation keeps names unique.
    ''' </summary>
    Private navigationList As New Dictionary(Of String, String)

    Public property AutoRead() as Boolean
        Get
            Return _AutoRead
        End Get
        Set(Value as Boolean)
            _AutoRead = Value
        End Set
    End Property

    Public Sub New()
        Try
            InitializeComponent()
            ' Registration here is what lets AutoReadParagraph and IsTopMostWindow see this window
            ' among all open ones.
            WebExplorerList.Add(Me)

            animation = New FormAnimation(Me)
        Catch ex As Exception
            SynLogger.Log(Me, "Constructor", ex)
        End Try
    End Sub

    Private _WebsiteURL As String = ""

    ''' <summary>
    ''' Thuộc tính này dùng để lưu địa chỉ của một website, khi Form được tạo,
    ''' WebBrowser sẽ lấy giá trị của thuộc tính này để điều khiển load trang web
    ''' </summary>
    Public Property WebsiteURL() As String
        Get
            Return _WebsiteURL
        End Get
        Set(value As String)
            _WebsiteURL = value
        End Set
    End Property

    Private _CloseTime As Integer = 0
    ''' <summary>
    ''' Giá trị của thuộc tính này là số giây cách trả Form tự đóng theo giá trị cấu hình
    ''' Thuộc tính này = 0 nghĩa là Form sẽ không tự đóng
    ''' </summary>
    Public Property CloseTime() As Integer
        Get
            Return _CloseTime
        End Get
        Set(value As Integer)
            _CloseTime = value
        End Set
    End Property

    ''' <summary>
    ''' Counts timer ticks, one per second, and is compared with CloseTime in Timer1_Tick.
    ''' </summary>
    Private AutoCloseTick As Integer = 0

    Private Sub WebExplorer_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Me.InvokeRequired = True Then
            ' Re-enters this handler on the UI thread, because the browser control must be created
            ' and added there.
            Me.Invoke(New Action(Sub() WebExplorer_Load(sender, e)))
        Else
            Try
                Browser = New WebBrowser()
                browserPanel.Controls.Add(Browser)
                Browser.Dock = DockStyle.Fill
                Browser.ScriptErrorsSuppressed = True
                ' The page is loaded once here, so setting WebsiteURL after the form has loaded
                ' does not reload it.
                Browser.Navigate(WebsiteURL)
                ' Visibility is decided only here, so entries added with AddNavigation after the
                ' form has loaded do not make the combo box appear.
                If navigationList.Count > 0 Then
                   navigationComboBox.Visible = True
                End If

                Timer1 = New Timer()
                AddHandler Browser.DocumentCompleted, AddressOf AutoReadParagraph
                AddHandler Timer1.Tick, AddressOf Timer1_Tick
                ' With a one-second interval, each tick stands for one second of CloseTime.
                Timer1.Interval = 1000
                Timer1.Enabled = True

            Catch ex As Exception
                SynLogger.Log(Me, "WebExplorer_Load", ex)
            End Try
        End If
    End Sub

    Public Sub AutoReadParagraph(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        If Me.InvokeRequired = True Then
            Me.Invoke(New Action(Sub() AutoReadParagraph(sender, e)))
        Else
            Try
                If AutoRead = True Then
                    ' The window that is read may differ from the one whose page just finished
                    ' loading, because the choice comes from IsTopMostWindow.
                    For Each window As WebExplorer In WebExplorerList

                        ' Exit For stops at the first qualifying window with text; a qualifying
                        ' window whose first paragraph is empty is skipped and the search
                        ' continues.
                        If window.IsTopMostWindow = True Then
                            Dim text As String = window.GetParagraph(1)
                            If text <> "" Then
                                window.HighlightParagraph(1)
                                window.ScrollToParagraph(1)
                                SynPlugin.GetPlugin("WebExplorerControl").Engine.SpeechSynthesizer.Speak(text)
                                Exit For
                            End If
                        End If
                    Next
                End If


            Catch ex As Exception
                SynLogger.Log(Me, "AutoReadParagraph", ex)
            End Try
        End If
    End Sub


    Public Sub CloseWindow()
        Try
            Me.Close()
        Catch ex As Exception
            SynLogger.Log(Me, "CloseWindow", ex)
        End Try
    End Sub

    Public Sub AddNavigation(ByVal uniqueName As String, ByVal url As String)
        Try
            ' A duplicate name is ignored, so the first URL added under a name is the one that
            ' stays.
            If (navigationList.ContainsKey(uniqueName) = False) Then
                navigationList.Add(uniqueName, url)

                navigationComboBox.Items.Add(uniqueName)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetParagraph(ByVal index As Integer) As String
        If Me.InvokeRequired = True Then
            Return CType(Me.Invoke(New Func(Of String)(Function() GetParagraph(index))), String)
        Else
            Try
                ' The index is 1-based, and element index-1 is read. Out of range or on error,
                ' the result is "".
                If ParagraphCount() >= index Then
                    Return Browser.Document.Body.GetElementsByTagName("p")(index - 1).InnerText
                End If

            Catch ex As Exception
                SynLogger.Log(Me, "GetParagraph", ex)
            End Try
        End If

        Return ""
    End Function

    Private ReadOnly Property ScrollPosition() As Integer
        Get
            Try
                ' Reads the vertical scroll offset of the root html element; if there is no
                ' document, 0 is returned.
                Return Browser.Document.GetElementsByTagName("HTML")(0).ScrollTop
            Catch ex As Exception
            End Try

            Return 0
        End Get
    End Property

    Public Sub ScrollUp()
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New Action(Sub() ScrollUp()))
            Else
                ' Scrolls from the current offset; with an offset of 250 and ScrollDistance 100,
                ' the target is 150.
                Browser.Document.Window.ScrollTo(0, ScrollPosition - ScrollDistance)
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "ScrollUp", ex)
        End Try

    End Sub

    Public Sub ScrollDown()
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New Action(Sub() ScrollDown()))
            Else
                Browser.Document.Window.ScrollTo(0, ScrollPosition + ScrollDistance)
            End If

        Catch ex As Exception
            SynLogger.Log(Me, "ScrollDown", ex)
        End Try
    End Sub

    Public Function ParagraphCount() As Integer
        Try
            If Me.InvokeRequired = True Then
                Return CType(Me.Invoke(New Func(Of Integer)(Function() ParagraphCount())), Integer)
            Else
                Return Browser.Document.Body.GetElementsByTagName("p").Count
            End If

        Catch ex As Exception
            SynLogger.Log(Me, "ParagraphCount", ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Phương thức này dùng để tạo màu cho đoạn văn bản được WebBrowser focus vào
    ''' màu trang giấy vàng đã cũ
    ''' </summary>
    Public Sub HighlightParagraph(ByVal index As Integer)
        If Me.InvokeRequired = True Then
            Me.Invoke(New Action(Sub() HighlightParagraph(index)))
        Else
            Try
                If ParagraphCount() >= index Then
                    ' Assigning Style replaces the paragraph's whole inline style with this value
                    ' rather than adding to it.
                    Browser.Document.Body.GetElementsByTagName("p")(index - 1).Style = "; background-color: #ffc;"
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "HighlightParagraph", ex)
            End Try
        End If
    End Sub


    Public Function IsTopMostWindow() As Boolean
        If Me.InvokeRequired = True Then
            Return CType(Me.Invoke(New Func(Of Boolean)(Function() IsTopMostWindow())), Boolean)
        Else
            Try
                Dim isFocused As Boolean = SynWin32Utility.WindowIsFocused(Me.Handle)
                ' The newest window is the last entry in WebExplorerList; if the list is empty,
                ' Item(-1) throws and the result is False.
                Dim isNewest As Boolean = WebExplorerList.Item(WebExplorerList.Count - 1).Handle = Me.Handle


                ' Or is used rather than OrElse, so both values are always computed before the
                ' result is returned.
                Return isFocused Or isNewest
            Catch ex As Exception
                SynLogger.Log(Me, "IsTopMostWindow", ex)
            End Try
        End If

        Return False
    End Function

    Public Sub ScrollToParagraph(ByVal index As Integer)
        If Me.InvokeRequired = True Then
            Me.Invoke(New Action(Sub() ScrollToParagraph(index)))
        Else
            Try
                If ParagraphCount() >= index Then
                    Browser.Document.Body.GetElementsByTagName("p")(index - 1).ScrollIntoView(True)
                End If
            Catch ex As Exception
                SynLogger.Log(Me, "ScrollToParagraph", ex)
            End Try
        End If
    End Sub

    Private Sub WebExplorer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Leaving the list here keeps closed windows out of the AutoRead search and out of the
            ' newest-window check.
            WebExplorerList.Remove(Me)
            ' The auto-close timer stops with the window.
            If Timer1 IsNot Nothing Then Timer1.Dispose()
        Catch ex As Exception
            SynLogger.Log(Me, "WebExplorer_FormClosing", ex)
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs)
        If Me.InvokeRequired = True Then
            Me.Invoke(New Action(Sub() Timer1_Tick(sender, e)))
        Else
            Try
                ' With CloseTime 5, the counter is 1 on the first tick, which comes one second in.
                ' It reaches 5 on the tick at five seconds, and the form closes then. A negative
                ' CloseTime never matches, so the form stays open.
                If Not CloseTime = 0 Then
                    ' The counter keeps rising after a match, so it matches CloseTime only once.
                    AutoCloseTick += 1
                    If AutoCloseTick = CloseTime Then
                        Me.Close()
                    End If
                End If

            Catch ex As Exception
            End Try
        End If
    End Sub

#Region "Events"
    Private Sub navigationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles navigationComboBox.SelectedIndexChanged
        Try
            ' The combo box text is used as the key; text that is not a key, or a browser that has
            ' not been created yet, raises an error that is caught here and ignored.
            Browser.Navigate(navigationList(navigationComboBox.Text))
        Catch ex As Exception

        End Try
    End Sub

#End Region


End Class
