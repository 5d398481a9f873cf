Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
    ''' <summary>
    ''' Keeps a window's place, size and state in the settings under keys that start with Name.
    ''' </summary>
    Public Class clsSettingsW
        Public Sub StoreWindowSettings(ByVal Name As String, ByVal Window As Form)
            Dim Place As Rectangle = If(Window.WindowState = FormWindowState.Normal, Window.Bounds, Window.RestoreBounds)
            cSettings.sSet(Name & "Left", Place.Left)
            cSettings.sSet(Name & "Top", Place.Top)
            cSettings.sSet(Name & "Width", Place.Width)
            cSettings.sSet(Name & "Height", Place.Height)
            cSettings.sSet(Name & "Maximized", Window.WindowState = FormWindowState.Maximized)
        End Sub

        ''' <summary>
        ''' Puts the window back where it was stored; without SizeToo only its place. Nothing stored,
        ''' or a place on no screen, leaves the window as it is.
        ''' </summary>
        Public Sub ReadWindowSettings(ByVal Name As String, ByVal Window As Form, Optional ByVal SizeToo As Boolean = True)
            Dim Place As New Rectangle(cSettings.sGet(Name & "Left", 0), cSettings.sGet(Name & "Top", 0), cSettings.sGet(Name & "Width", 0), cSettings.sGet(Name & "Height", 0))
            If Place.Width <= 0 Or Place.Height <= 0 Then Exit Sub
            If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(Place)) Then Exit Sub
            Window.StartPosition = FormStartPosition.Manual
            If SizeToo Then Window.Bounds = Place Else Window.Location = Place.Location
            If cSettings.sGet(Name & "Maximized", False) Then Window.WindowState = FormWindowState.Maximized
        End Sub
    End Class
End Namespace
