Imports System.Reflection

Namespace LibLorbeto
    ''' <summary>
    ''' The program's log. AddAction keeps a line in memory; WriteActionsToLog appends the kept
    ''' lines to the log file and empties the list. LogEvent writes its line at once.
    ''' </summary>
    Public Class clsLog
        Private Actions As New List(Of String)
        Private LogFilename As String = Path.Combine(Path.GetTempPath(), "LibLorbeto_log.txt")

        Public ReadOnly Property CurrentLogFilename() As String
            Get
                Return LogFilename
            End Get
        End Property

        Public Sub OverrideLogFilename(ByVal NewFilename As String)
            LogFilename = NewFilename
        End Sub

        ''' <summary>
        ''' An important action is flagged with "!" in the log.
        ''' </summary>
        Public Sub AddAction(ByVal Action As String, Optional ByVal Important As Boolean = False)
            SyncLock Actions
                Actions.Add(Now.ToString("yyyy-MM-dd HH:mm:ss") & If(Important, " ! ", "   ") & Action)
            End SyncLock
        End Sub

        Public Sub AddAction(ByVal Action As String, ByVal Method As MethodBase)
            AddAction(MethodName(Method) & ": " & Action)
        End Sub

        Public Sub AddAction(ByVal ex As Exception, ByVal Method As MethodBase)
            AddAction(MethodName(Method) & ": " & ex.Message, True)
        End Sub

        Public Sub LogEvent(ByVal EventText As String, Optional ByVal Important As Boolean = False)
            AddAction(EventText, Important)
            WriteActionsToLog()
        End Sub

        Public Sub WriteActionsToLog()
            Try
                SyncLock Actions
                    If Actions.Count = 0 Then Exit Sub
                    File.AppendAllText(LogFilename, String.Join(Environment.NewLine, Actions) & Environment.NewLine)
                    Actions.Clear()
                End SyncLock
            Catch ex As Exception
                ' A log that cannot be written keeps its lines for the next try.
            End Try
        End Sub

        ''' <summary>
        ''' Logs an error that the program survives and tells the user about it.
        ''' </summary>
        Public Sub ShowMinorError(ByVal Message As String)
            AddAction(Message, True)
            MsgBox(Message, MsgBoxStyle.Exclamation)
        End Sub

        Public Sub ShowMinorError(ByVal ex As Exception, ByVal Method As MethodBase, Optional ByVal ShowToUser As Boolean = True)
            AddAction(ex, Method)
            If ShowToUser Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Sub

        Private Function MethodName(ByVal Method As MethodBase) As String
            If Method Is Nothing Then Return "?"
            Return Method.DeclaringType.Name & "." & Method.Name
        End Function
    End Class
End Namespace
