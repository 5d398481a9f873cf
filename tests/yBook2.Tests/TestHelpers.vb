Imports System.Collections.ObjectModel
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The reader's main window as the program makes it, with a way to press keys on it.
''' </summary>
Friend Class TestReader
    Inherits Global.yBook2.frmMain

    Public Sub Press(ByVal Key As Keys)
        OnKeyUp(New KeyEventArgs(Key))
        Application.DoEvents()
    End Sub

    Public Function Field(Of T)(ByVal Name As String) As T
        Return CType(GetType(Global.yBook2.frmMain).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), T)
    End Function

    Public Function CurrentPage() As Integer
        Return Field(Of Integer)("CurrentPage")
    End Function
End Class

''' <summary>
''' While it lives, answers every modal dialog that opens (message boxes included): Answer gets
''' the dialog and returns True when it dealt with it; otherwise the dialog is closed. Each
''' dialog's title and message are kept in Seen.
''' </summary>
Friend Class DialogWatcher
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly Answer As Func(Of Form, Boolean)
    Private WithEvents Tick As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New(Optional ByVal Answer As Func(Of Form, Boolean) = Nothing)
        Me.Answer = Answer
    End Sub

    Private Sub Tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tick.Tick
        ' The newest dialog first: one opened over another has to close before the one below
        ' takes clicks.
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
            If Dialog.Modal AndAlso Dialog.Visible AndAlso Not Dialog.Tag Is Me Then
                Dialog.Tag = Me
                Dim Message As FieldInfo = Dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Seen.Add(Dialog.Text & ": " & If(Message Is Nothing, "", CStr(Message.GetValue(Dialog))))
                ' Answered from the dialog's own message loop, not from this tick, so that a
                ' dialog the answer opens is answered in turn. An answer that fails closes it.
                Dialog.BeginInvoke(New MethodInvoker(Sub()
                                                         Try
                                                             If Answer Is Nothing OrElse Not Answer(Dialog) Then Dialog.Close()
                                                         Catch
                                                             Dialog.Close()
                                                         End Try
                                                     End Sub))
                Exit For
            End If
        Next
    End Sub

    Public Shared Function Click(ByVal Dialog As Form, ByVal ButtonText As String) As Boolean
        Dim Target As Button = Controls(Of Button)(Dialog).FirstOrDefault(Function(b) b.Text = ButtonText)
        If Target Is Nothing Then Return False
        Target.PerformClick()
        Return True
    End Function

    Public Shared Function Controls(Of T As Control)(ByVal Parent As Control) As IEnumerable(Of T)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(Of Control)(c))).OfType(Of T)()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class

Friend Module Helpers
    Private Counter As Integer

    Public Function NewFolder() As String
        Counter += 1
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "yBook2Tests", Process.GetCurrentProcess.Id & "_" & Counter)
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' The settings folder of the reader started last.
    ''' </summary>
    Public Function SettingsFolder() As String
        Return Path.Combine(Environment.GetEnvironmentVariable("XDG_CONFIG_HOME"), "yBook2")
    End Function

    ''' <summary>
    ''' Starts the reader in this process as the program starts it, with this command line and a
    ''' fresh settings folder that holds the given yBook2.ini lines.
    ''' </summary>
    Public Function StartReader(ByVal CommandLine() As String, ParamArray Settings() As String) As TestReader
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", NewFolder())
        Directory.CreateDirectory(SettingsFolder)
        File.WriteAllLines(Path.Combine(SettingsFolder, "yBook2.ini"), {"[Settings]", "InstantPageTurn=True"}.Concat(Settings))
        SetCommandLine(CommandLine)
        ' As in a new process, no book folder has been read yet.
        Global.yBook2.modGlobals.TextDir = Nothing
        Dim Reader As New TestReader
        Reader.Show()
        Application.DoEvents()
        Return Reader
    End Function

    Public Function StartReader(ByVal Book As String, ParamArray Settings() As String) As TestReader
        Return StartReader({Book}, Settings)
    End Function

    Public Sub SetCommandLine(ByVal CommandLine() As String)
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(Global.yBook2.My.MyProject.Application, New ReadOnlyCollection(Of String)(CommandLine))
    End Sub

    ''' <summary>
    ''' Writes a book file in a new folder and gives its path.
    ''' </summary>
    Public Function MakeBook(ByVal Name As String, ByVal Content As String) As String
        Dim Book As String = Path.Combine(NewFolder(), Name)
        File.WriteAllText(Book, Content)
        Return Book
    End Function

    ''' <summary>
    ''' Paragraphs of plain text, each starting "Paragraph n:" and long enough to fill lines.
    ''' </summary>
    Public Function Paragraphs(ByVal Count As Integer, Optional ByVal Extra As Func(Of Integer, String) = Nothing) As String
        Return String.Join(vbCrLf & vbCrLf, Enumerable.Range(1, Count).Select(Function(i) "Paragraph " & i & ": " & If(Extra Is Nothing, "", Extra(i)) &
            "The quick brown fox jumped over the lazy dog, and the dog did not mind at all. It was a bright cold day in April."))
    End Function

    ''' <summary>
    ''' The text of the laid-out pages from First to Last.
    ''' </summary>
    Public Function PagesText(Optional ByVal First As Integer = 1, Optional ByVal Last As Integer = Integer.MaxValue) As String
        Dim Lex As SJLex.clsLex = Global.yBook2.modGlobals.cLex
        Return String.Concat(Enumerable.Range(First, Math.Min(Last, Lex.PageCount) - First + 1).Select(Function(i) Lex.Page(i).Text()))
    End Function

    ''' <summary>
    ''' The laid-out lines, trimmed, each followed by "|" at a paragraph end and by a space elsewhere.
    ''' </summary>
    Public Function ParagraphText() As String
        Return String.Concat(Global.yBook2.modGlobals.cLex.Cast(Of SJLex.clsPage).SelectMany(Function(p) p.Cast(Of SJLex.clsSentence)).Select(Function(l) l.Sentence.Trim & If(l.EOP, "|", " ")))
    End Function

    Public Function Words() As IEnumerable(Of SJLex.clsWord)
        Return Global.yBook2.modGlobals.cLex.Cast(Of SJLex.clsPage).SelectMany(Function(p) p.Cast(Of SJLex.clsSentence)).SelectMany(Function(s) s.Cast(Of SJLex.clsWord))
    End Function

    ''' <summary>
    ''' Clicks the middle of the control with the real mouse (xdotool), as a user does, and says
    ''' whether the reader's page changed within five seconds.
    ''' </summary>
    Public Function ClickTurnsThePage(ByVal Reader As TestReader, ByVal Target As Control) As Boolean
        Dim Page As Integer = Reader.CurrentPage
        Dim Middle As Point = Target.PointToScreen(New Point(Target.Width \ 2, Target.Height \ 2))
        Process.Start("xdotool", "mousemove " & Middle.X & " " & Middle.Y & " click 1")
        Return WaitFor(Function() Reader.CurrentPage <> Page, 5)
    End Function

    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 20) As Boolean
        Dim Waited As Stopwatch = Stopwatch.StartNew
        Do Until Condition()
            If Waited.Elapsed.TotalSeconds > Seconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function
End Module
