''' <summary>
''' The program started as a user starts it, in its own process under the display of the test
''' run, and driven with key presses.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' The process starts without the shell so its standard output can be redirected. A given Home
    ''' sets HOME and drops the XDG_CONFIG_HOME left by StartReader, so settings land in
    ''' Home/.config/yBook2.
    ''' </summary>
    Private Shared Function Run(ByVal Command As String, ByVal Arguments As String, Optional ByVal Home As String = Nothing) As Process
        Dim Start As New ProcessStartInfo(Command, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        If Home IsNot Nothing Then
            Start.EnvironmentVariables("HOME") = Home
            Start.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        End If
        Return Process.Start(Start)
    End Function

    ''' <summary>
    ''' Starts yBook2.exe with HOME set, waits for its window with the title, gives it the keys
    ''' (xdotool key commands) and waits for the program to end.
    ''' </summary>
    Private Shared Sub RunReader(ByVal Home As String, ByVal Arguments As String, ByVal Title As String, ByVal Keys As String)
        Dim Reader As Process = Run("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yBook2.exe") & """ " & Arguments, Home)
        Try
            Dim Window As String = ""
            ' xdotool's --name takes a regular expression, hence the anchored titles. The search
            ' is repeated for up to 60 seconds, and the first window id listed gets the keys.
            Assert.True(WaitFor(Function()
                                    Dim Search As Process = Run("xdotool", "search --onlyvisible --name """ & Title & """")
                                    Window = Search.StandardOutput.ReadToEnd.Trim
                                    Search.WaitForExit()
                                    Return Window <> ""
                                End Function, 60), "no window titled " & Title)
            Threading.Thread.Sleep(2000)
            ' One xdotool call focuses the window, waits half a second, then runs the key
            ' commands.
            Run("xdotool", "windowfocus " & Window.Split()(0) & " sleep 0.5 " & Keys).WaitForExit()
            Assert.True(Reader.WaitForExit(30000), "the keys " & Keys & " did not end the program")
            Assert.Equal(0, Reader.ExitCode)
        Finally
            ' A program still running after a failure is killed.
            If Not Reader.HasExited Then Reader.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ProgramStartsOnTheTitlePageAndQuitsOnQ()
        Dim Home As String = NewFolder()
        Dim Settings As String = Path.Combine(Home, ".config", "yBook2")
        RunReader(Home, "", "^yBook2 \(Unregistered Version\)$", "key q")
        For Each Name As String In {"yBook2.ini", "log.txt", "BookMarks.ini"}
            Assert.True(File.Exists(Path.Combine(Settings, Name)), Name)
        Next
        Assert.Contains("Program startup", File.ReadAllText(Path.Combine(Settings, "log.txt")))
    End Sub

    <Fact>
    Public Sub TheBookItsPlaceAndTheSettingsComeBackAtTheNextStart()
        Dim Home As String = NewFolder()
        Dim Settings As String = Path.Combine(Home, ".config", "yBook2", "yBook2.ini")
        Dim Book As String = MakeBook("kept.txt", Paragraphs(30))
        ' The keys are Ctrl+L, a two-second pause, then Right, b and q half a second apart.
        ' Afterwards the bar is saved as hidden, and the book's bookmark entry starts with a
        ' nonzero digit.
        RunReader(Home, """" & Book & """", "^kept.txt \(", "keydown ctrl key l keyup ctrl sleep 2 key --delay 500 Right b q")
        Assert.Contains("BarHidden=True", File.ReadAllText(Settings))
        Assert.Matches("kept.txt=[1-9]", File.ReadAllText(Path.Combine(Home, ".config", "yBook2", "BookMarks.ini")))
        Assert.Contains(Book, File.ReadAllText(Path.Combine(Home, ".config", "yBook2", "recent.txt")))
        ' Started with no book, the program is still expected to open with a window titled with
        ' kept.txt.
        RunReader(Home, "", "^kept.txt \(", "key q")
        Assert.Contains("BarHidden=True", File.ReadAllText(Settings))
        Assert.Contains("MainWidth=", File.ReadAllText(Settings))
    End Sub
End Class
