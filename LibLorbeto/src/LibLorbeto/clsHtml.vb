Imports System.Net
Imports System.Text.RegularExpressions

Namespace LibLorbeto
    ''' <summary>
    ''' HTML helpers. Tag matching ignores case. Byte conversions map each byte to the character of
    ''' the same code (0 to 255) and back.
    ''' </summary>
    Public Class clsHtml
        Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

        Public Function ByteArrayToString(ByVal Bytes() As Byte) As String
            Return Latin1.GetString(Bytes)
        End Function

        Public Function StringToByteArray(ByVal Text As String) As Byte()
            Return Latin1.GetBytes(Text)
        End Function

        ''' <summary>
        ''' Cuts the string at its first null character.
        ''' </summary>
        Public Sub CutOffNull(ByRef Text As String)
            Dim NullPos As Integer = Text.IndexOf(Chr(0))
            If NullPos >= 0 Then Text = Text.Substring(0, NullPos)
        End Sub

        ''' <summary>
        ''' Decodes the characters HTML escapes for its own syntax: &amp;lt; &amp;gt; &amp;quot;
        ''' and &amp;amp;.
        ''' </summary>
        Public Function HTMLToCharF(ByVal Text As String) As String
            Return MyReplaceF(MyReplaceF(MyReplaceF(MyReplaceF(Text, "&lt;", "<", False), "&gt;", ">", False), "&quot;", """", False), "&amp;", "&", False)
        End Function

        ''' <summary>
        ''' Decodes named and numeric character references, e.g. &amp;eacute; and &amp;#233;.
        ''' </summary>
        Public Function HTMLConstToCharF(ByVal Text As String) As String
            Return WebUtility.HtmlDecode(Text)
        End Function

        ''' <summary>
        ''' Removes every tag and comment, leaving the text between them.
        ''' </summary>
        Public Function StripHTMLF(ByVal Text As String) As String
            Return Regex.Replace(Text, "<!--.*?-->|<[^>]*>", "", RegexOptions.Singleline)
        End Function

        ''' <summary>
        ''' Removes the head section, tags included.
        ''' </summary>
        Public Function TrimHeadTagsF(ByVal Text As String) As String
            Return Regex.Replace(Text, "<head[\s>].*?</head>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' Readable text of an HTML page: line and paragraph tags become line ends, the other tags
        ''' go and entities are decoded. Text without tags comes back unchanged.
        ''' </summary>
        Public Function HTMLToPlainTextF(ByVal Text As String) As String
            Text = Regex.Replace(TrimHeadTagsF(Text), "<(br|/p|/div|/h\d)[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
            Return HTMLConstToCharF(StripHTMLF(Text))
        End Function

        Public Function MyReplaceF(ByVal Text As String, ByVal LookFor As String, ByVal ReplaceWith As String, ByVal CaseSensitive As Boolean) As String
            Return Replace(Text, LookFor, ReplaceWith, Compare:=If(CaseSensitive, CompareMethod.Binary, CompareMethod.Text))
        End Function

        ''' <summary>
        ''' Replaces each stretch from StartTag to the next EndTag, both included, with ReplaceWith.
        ''' </summary>
        Public Function ReplaceBetweenTags(ByVal Text As String, ByVal StartTag As String, ByVal EndTag As String, ByVal ReplaceWith As String) As String
            Return Regex.Replace(Text, Regex.Escape(StartTag) & ".*?" & Regex.Escape(EndTag), ReplaceWith.Replace("$", "$$"), RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        End Function
    End Class
End Namespace
