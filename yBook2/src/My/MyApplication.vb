Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Sets frmMain as the form the application framework creates and shows at startup.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.yBook2.frmMain
        End Sub
    End Class
End Namespace
