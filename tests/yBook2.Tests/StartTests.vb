''' <summary>
''' The program started as a user starts it, in its own process under the display of the test run.
''' </summary>
Public Class StartTests
    Private Shared Function Run(ByVal Command As String, ByVal Arguments As String, Optional ByVal Home As String = Nothing) As Process
        Dim Start As New ProcessStartInfo(Command, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        If Home IsNot Nothing Then
            Start.EnvironmentVariables("HOME") = Home
            Start.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        End If
        Return Process.Start(Start)
    End Function

    Private Shared Function WindowNamed(ByVal Title As String) As String
        Dim Search As Process = Run("xdotool", "search --onlyvisible --name """ & Title & """")
        Dim Found As String = Search.StandardOutput.ReadToEnd.Trim
        Search.WaitForExit()
        Return Found
    End Function

    <Fact>
    Public Sub ProgramStartsOnTheTitlePageAndQuitsOnQ()
        Dim Home As String = NewFolder()
        Dim Settings As String = Path.Combine(Home, ".config", "yBook2")
        Dim Reader As Process = Run("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yBook2.exe") & """", Home)
        Try
            Dim Window As String = ""
            Assert.True(WaitFor(Function()
                                    Window = WindowNamed("^yBook2 \(Unregistered Version\)$")
                                    Return Window <> ""
                                End Function, 60), "no window titled 'yBook2 (Unregistered Version)'")
            Assert.True(File.Exists(Path.Combine(Settings, "yBook2.ini")))
            Assert.True(File.Exists(Path.Combine(Settings, "log.txt")))

            Threading.Thread.Sleep(2000)
            Run("xdotool", "windowfocus " & Window.Split()(0) & " sleep 0.5 key q").WaitForExit()
            Assert.True(Reader.WaitForExit(30000), "Q did not end the program")
            Assert.Contains("FontName=", File.ReadAllText(Path.Combine(Settings, "yBook2.ini")))
            Assert.True(File.Exists(Path.Combine(Settings, "BookMarks.ini")))
        Finally
            If Not Reader.HasExited Then Reader.Kill()
        End Try
    End Sub
End Class
