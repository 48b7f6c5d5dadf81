Imports Conversive.Verbot5
Imports Syn.Engine

Public Class VerbotBot
    Private verbot As New Verbot5Engine
    Private state As New State

    ' Get the latest verbot reply
    Public Function GetReply(ByVal message As String) As String
        GetReply = ""
        Try
            Dim userInputText As String = message.Trim
            Dim reply As Reply = verbot.GetReply(userInputText, state)
            If Not reply Is Nothing Then
                ' Output what Verbot says.
                GetReply = reply.Text
                ' Parse the reply's output text for embedded output commands.
                parseEmbeddedOutputCommands(reply.AgentText)
                ' Run the reply's output command (if it has one).
                If reply.Cmd <> "" Then runProgram(reply.Cmd)
            Else
                GetReply = "No reply found."
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "GetReply", ex)
        End Try
    End Function

    ' Load knowledge
    Public Sub LoadKnowledge(ByVal fileName As String)
        Try
            verbot.AddCompiledKnowledgeBase(fileName)
            state.CurrentKBs.Clear() 'clear the state's KB list
            state.CurrentKBs.Add(fileName) 'add newly added KB to the state's KB list
        Catch ex As Exception
            SynLogger.Log(Me, "LoadKnowledge", ex)
        End Try
    End Sub

    ' Parses the text for embedded output commands enclosed in angled
    ' brackets: <cmd>. Then calls runEmbeddedOutputCommand() to run the commands.
    Private Sub parseEmbeddedOutputCommands(ByVal text As String)
        Try
            Dim beginCmd As String = "<"
            Dim endCmd As String = ">"
            'look for a start tag '<'
            Dim slotIndex As Integer = text.IndexOf(beginCmd)
            Dim endSlotIndex As Integer = -1
            Dim command As String
            Do While (slotIndex <> -1)
                'look for an end tag '>' starting form the open tag location
                endSlotIndex = text.IndexOf(endCmd, slotIndex)
                If endSlotIndex <> -1 Then
                    'extract the command string
                    command = text.Substring(slotIndex + 1, endSlotIndex - slotIndex - 1).Trim

                    'run the command
                    If command <> "" Then runEmbeddedOutputCommand(command)
                End If

                'look for the next slot
                slotIndex = text.IndexOf(beginCmd, slotIndex + 1)
            Loop
        Catch ex As Exception
            SynLogger.Log(Me, "parseEmbeddedOutputCommands", ex)
        End Try
    End Sub

    ' Runs or skips a command based on its slotname and parameter.
    Private Sub runEmbeddedOutputCommand(ByVal command As String)
        Try
            Dim parameter As String
            Dim slotName As String

            'separate the command into the cmd and parameter sections
            Dim index As Integer = command.IndexOf(" ")
            If index = -1 Then
                slotName = command.ToLower
                parameter = ""
            Else
                slotName = command.Substring(0, index).ToLower
                parameter = command.Substring(index + 1)
            End If

            Try
                Select Case slotName
                    Case "quit", "exit"
                        ' Quit the application and stop Verbot.
                        System.Environment.Exit(System.Environment.ExitCode)
                    Case "run"
                        ' Run a program.
                        runProgram(parameter)
                    Case Else
                        ' Ignore.
                End Select
            Catch
            End Try
        Catch ex As Exception
            SynLogger.Log(Me, "runEmbeddedOutputCommand", ex)
        End Try
    End Sub

    ' Runs a program specified by the command.
    Private Sub runProgram(ByVal command As String)
        Try
            Dim cmdList As String() = splitOnFirstUnquotedSpace(command)
            Using theProcess As New Process
                theProcess.StartInfo.FileName = cmdList(0).Trim
                theProcess.StartInfo.Arguments = cmdList(1)
                theProcess.StartInfo.CreateNoWindow = True
                theProcess.StartInfo.UseShellExecute = True
                theProcess.Start()
            End Using
        Catch ex As Exception
            SynLogger.Log(Me, "runProgram", ex)
        End Try
    End Sub

    ' Useful function for splitting a command line that has a quoted program and file name
    ' from the parameter list.
    Public Function splitOnFirstUnquotedSpace(ByVal text As String) As String()
        Dim array(1) As String
        Try
            Dim index As Integer = -1
            Dim inside As Boolean = False
            For i As Integer = 0 To text.Length - 1
                If text.Chars(i) = """"c Then
                    inside = Not inside
                ElseIf text.Chars(i) = " "c AndAlso inside = False Then
                    index = i
                    Exit For
                End If
            Next i
            ' Split the text into two on the index value.
            If index <> -1 Then
                array(0) = text.Substring(0, index)
                array(1) = text.Substring(index + 1)
            Else
                array(0) = text
                array(1) = ""
            End If
        Catch ex As Exception
            SynLogger.Log(Me, "splitOnFirstUnquotedSpace", ex)
        End Try
        Return array
    End Function
End Class
