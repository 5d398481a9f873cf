Namespace LibLorbeto
    ''' <summary>
    ''' String helpers; comparisons here ignore case.
    ''' </summary>
    Public Class clsText
        Public Function StringsEqual(ByVal First As String, ByVal Second As String) As Boolean
            Return String.Equals(First, Second, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function StringContains(ByVal Text As String, ByVal LookFor As String) As Boolean
            Return Text.IndexOf(LookFor, StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        ''' <summary>
        ''' Trims spaces, tabs, line ends and null characters from both ends.
        ''' </summary>
        Public Function cTrim(ByVal Text As String) As String
            Return Text.Trim(" "c, vbTab(0), vbCr(0), vbLf(0), Chr(0))
        End Function

        ''' <summary>
        ''' Line ends become single spaces, so a selection copied over several lines reads as one.
        ''' </summary>
        Public Function CleanCRLFF(ByVal Text As String) As String
            Return Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        End Function

        Public Function RemoveDblSpaces(ByVal Text As String) As String
            Do While Text.Contains("  ")
                Text = Text.Replace("  ", " ")
            Loop
            Return Text
        End Function

        ''' <summary>
        ''' Replaces the 1st, 3rd, 5th ... Marker with OpenWith and the 2nd, 4th ... with
        ''' CloseWith; for example "_a_ _b_" with "&lt;I&gt;" and "&lt;/I&gt;" gives
        ''' "&lt;I&gt;a&lt;/I&gt; &lt;I&gt;b&lt;/I&gt;".
        ''' </summary>
        Public Function ReplaceAlternatingMarkers(ByVal Text As String, ByVal Marker As String, ByVal OpenWith As String, ByVal CloseWith As String) As String
            Dim Parts() As String = Split(Text, Marker)
            Dim sb As New StringBuilder(Parts(0))
            For i As Integer = 1 To Parts.Length - 1
                sb.Append(If(i Mod 2 = 1, OpenWith, CloseWith)).Append(Parts(i))
            Next
            Return sb.ToString
        End Function
    End Class
End Namespace
