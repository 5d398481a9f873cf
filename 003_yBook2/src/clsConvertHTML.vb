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

    Private Sub ParseImages(Filepath As String, FileText As String)
        Dim cEx As Exception = Nothing

        Try
            RaiseEvent Progress("Converting Images")

            Images.ClearAll()
            Images.LoadAllImages(Filepath, FileText, False)

        Catch cEx
            cLog.AddAction(cEx, System.Reflection.MethodBase.GetCurrentMethod())
            RaiseEvent Progress(cEx.Message)
        End Try
    End Sub
End Class
