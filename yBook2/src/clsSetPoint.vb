''' <summary>
''' Holds a position as page, line and character numbers.
''' </summary>
Class clsSetPoint
    Public PageNum As Integer
    Public CharNum As Integer
    Public LineNum As Integer
End Class
