' One word of source text with its measured width, font style, centring, and flags for a following
' line feed, a trailing space or a final dash.
Imports System.Drawing
Public Class clsWord
    Public Word As String = ""
    Public Width As Single = 0
    Public Style As FontStyle = FontStyle.Regular
    Public Centered As Boolean
    Public EOL As Boolean
    Public HasDash As Boolean
    Public HasSpace As Boolean
    Public Split As Boolean
    ''' <summary>
    ''' Empties text and width but keeps style and flags, so the word keeps its place in any list.
    ''' </summary>
    Public Sub SetToBlank()
        Word = ""
        Width = 0
    End Sub

    Sub New()

    End Sub
    Sub New(ByVal strWord As String)
        Word = strWord
    End Sub
    Sub New(ByVal strWord As String, ByVal Formatting As FontStyle)
        Word = strWord
        Style = Formatting
    End Sub
End Class
