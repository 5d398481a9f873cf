''' <summary>
''' The picture shown while the program starts, with a line telling what it is doing.
''' </summary>
Friend Class frmSplash
    Public Sub New(ByVal Picture As Image)
        InitializeComponent()
        Me.BackgroundImage = Picture
    End Sub
End Class
