''' <summary>
''' Holds the four page margins. Height and Width are the summed vertical and horizontal margins,
''' e.g. Top 10 and Bottom 15 give Height 25; the second constructor copies another instance's four
''' values.
''' </summary>
Public Class clsBorders
    Public Left As Integer
    Public Right As Integer
    Public Top As Integer
    Public Bottom As Integer
    Public ReadOnly Property Height() As Integer
        Get
            Return Me.Bottom + Me.Top
        End Get
    End Property
    Public ReadOnly Property Width() As Integer
        Get
            Return Me.Right + Me.Left
        End Get
    End Property
    Public Sub New()

    End Sub
    Public Sub New(ByVal Borders As clsBorders)
        Me.Left = Borders.Left
        Me.Right = Borders.Right
        Me.Top = Borders.Top
        Me.Bottom = Borders.Bottom
    End Sub
End Class
