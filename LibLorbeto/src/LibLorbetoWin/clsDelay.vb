Namespace LibLorbetoWin
    ''' <summary>
    ''' Lets waiting window messages run, or waits, from code that keeps the window's thread busy.
    ''' </summary>
    Public Class clsDelay
        Private LastDoEvents As New Stopwatch

        Public Sub DoEvents()
            Application.DoEvents()
            LastDoEvents.Restart()
        End Sub

        ''' <summary>
        ''' Runs waiting messages whatever the pacing of RegularDoEvents.
        ''' </summary>
        Public Sub DoEventsForced()
            DoEvents()
        End Sub

        ''' <summary>
        ''' For tight loops: runs waiting messages at most every tenth of a second.
        ''' </summary>
        Public Sub RegularDoEvents()
            If Not LastDoEvents.IsRunning OrElse LastDoEvents.ElapsedMilliseconds >= 100 Then DoEvents()
        End Sub

        Public Sub Sleep(ByVal Milliseconds As Integer)
            Threading.Thread.Sleep(Milliseconds)
        End Sub

        ''' <summary>
        ''' Waits the given seconds while the window keeps answering.
        ''' </summary>
        Public Sub Delay(ByVal Seconds As Single)
            Dim Waited As Stopwatch = Stopwatch.StartNew
            Do While Waited.Elapsed.TotalSeconds < Seconds
                DoEvents()
                Sleep(20)
            Loop
        End Sub
    End Class
End Namespace
