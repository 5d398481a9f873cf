Imports LibLorbetoWin.Globals.modGlobals

Class clsConvertHTML
    Event Progress(ProgressString As String)

    Public Function Convert(FilepathOrBlank As String, StringToConvert As String) As String
        ' Blank or whitespace-only input is returned unchanged, with no progress events.
        If Trim$(StringToConvert) <> vbNullString Then
            ' Text containing an escaped head tag is HTML that was itself entity-encoded, so it is
            ' decoded first to let the tag steps see real tags.
            If StringToConvert.ToLower.Contains("&lt;head&gt;") = True Then
                StringToConvert = cHtml.HTMLToCharF(StringToConvert)
            End If

            RaiseEvent Progress("Converting formatting tags")

            StringToConvert = cHtml.TrimHeadTagsF(StringToConvert)
            ConvertToyBook2Formatting(StringToConvert)

            ' Images are only extracted when a source path is given.
            If FilepathOrBlank <> vbNullString Then
                ParseImages(FilepathOrBlank, StringToConvert)
            End If

            RaiseEvent Progress("Stripping HTML tags")
            ' Tags are stripped before entities are decoded, so decoded angle brackets survive as
            ' text.
            StringToConvert = cHtml.StripHTMLF(StringToConvert)
            StringToConvert = cHtml.HTMLToCharF(StringToConvert)
        End If

        Return StringToConvert
    End Function

    ''' <summary>
    ''' HTML bold (b, strong), italic (i, em), underline (u) and centre tags and their closers
    ''' become the reader's markers, written escaped (&amp;lt;B&amp;gt;) so that StripHTMLF
    ''' leaves them and HTMLToCharF brings them back. Where the text has paragraph markup, line
    ''' ends in the source are spaces, as in HTML, and centre, paragraph, heading, list, row and
    ''' line-break ends become a blank line, which clsConvertPara.Reformat turns into a paragraph
    ''' end; text without it (PalmDOC, the clipboard) keeps its line ends as paragraph ends.
    ''' </summary>
    Private Sub ConvertToyBook2Formatting(ByRef Html As String)
        Dim Markers(,) As String = {{"b|strong", "B"}, {"i|em", "I"}, {"u", "U"}, {"center", "center"}}

        If Text.RegularExpressions.Regex.IsMatch(Html, "<(/?p|br|/?div|/?h[1-6]|/?li|/?tr|/?center)[\s/>]", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Html = Text.RegularExpressions.Regex.Replace(Html, "\s*[\r\n]+\s*", " ")
        End If
        Html = Text.RegularExpressions.Regex.Replace(Html, "</center>", "$0" & vbCrLf & vbCrLf, Text.RegularExpressions.RegexOptions.IgnoreCase)

        For i As Integer = 0 To Markers.GetUpperBound(0)
            Html = Text.RegularExpressions.Regex.Replace(Html, "<(/?)(?:" & Markers(i, 0) & ")(\s[^>]*)?>", "&lt;$1" & Markers(i, 1) & "&gt;", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Next

        Html = Text.RegularExpressions.Regex.Replace(Html, "<(br|/p|/div|/h[1-6]|/li|/tr)(\s[^>]*)?/?>", vbCrLf & vbCrLf, Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Sub

    Private Sub ParseImages(Filepath As String, FileText As String)
        Try
            RaiseEvent Progress("Converting Images")

            Images.ClearAll()
            Images.LoadAllImages(Filepath, FileText, False)

        Catch cEx As Exception
            cLog.AddAction(cEx, System.Reflection.MethodBase.GetCurrentMethod())
            RaiseEvent Progress(cEx.Message)
        End Try
    End Sub
End Class
