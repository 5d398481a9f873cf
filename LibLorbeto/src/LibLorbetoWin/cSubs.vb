Namespace LibLorbetoWin
    Public Module cSubs
        ''' <summary>
        ''' Shows the wait cursor on every form until NormalMouse.
        ''' </summary>
        Public Sub BusyMouse()
            Application.UseWaitCursor = True
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Sub NormalMouse()
            Application.UseWaitCursor = False
            Cursor.Current = Cursors.Default
        End Sub

        ''' <summary>
        ''' True while a debugger runs the program.
        ''' </summary>
        Public Function InIDE() As Boolean
            Return Debugger.IsAttached
        End Function
    End Module
End Namespace
