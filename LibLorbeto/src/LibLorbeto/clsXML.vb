Namespace LibLorbeto
    ''' <summary>
    ''' Cuts pieces out of XML or HTML text by their tags, ignoring case. Each finds the first
    ''' StartTag and the first EndTag after it.
    ''' </summary>
    Public Class clsXML
        Public Function ExtractBetweenTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String) As String
            Dim StartPos As Integer = Text.IndexOf(StartTag, StringComparison.OrdinalIgnoreCase)
            If StartPos < 0 Then Return ""
            StartPos += StartTag.Length
            Dim EndPos As Integer = Text.IndexOf(EndTag, StartPos, StringComparison.OrdinalIgnoreCase)
            If EndPos < 0 Then Return ""
            Return Text.Substring(StartPos, EndPos - StartPos)
        End Function

        Public Function ExtractWithTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String) As String
            Dim StartPos As Integer = Text.IndexOf(StartTag, StringComparison.OrdinalIgnoreCase)
            If StartPos < 0 Then Return ""
            Dim EndPos As Integer = Text.IndexOf(EndTag, StartPos + StartTag.Length, StringComparison.OrdinalIgnoreCase)
            If EndPos < 0 Then Return ""
            Return Text.Substring(StartPos, EndPos + EndTag.Length - StartPos)
        End Function

        ''' <summary>
        ''' Splits what lies between the tags at each Separator; False when the tags are missing.
        ''' </summary>
        Public Function ExtractXMLArray(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String, ByVal Separator As String, ByRef Items() As String) As Boolean
            Dim Inner As String = ExtractBetweenTags(Text, StartTag, EndTag)
            If Inner = "" Then Return False
            Items = Split(Inner, Separator)
            Return True
        End Function
    End Class
End Namespace
