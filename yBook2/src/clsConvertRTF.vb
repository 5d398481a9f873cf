' Reads an RTF file and returns it converted to HTML, raising Progress before each stage.
Imports LibLorbeto
Imports LibLorbetoWin.Globals

Class clsConvertRTF
    Public Event Progress(ProgressString As String)

    Public Function ConvertAndLoad(Filename As String) As String
        Dim TxtString As String = ""
        Try
            Dim cRTF As New LibLorbetoWin.clsRTF
            RaiseEvent Progress("Reading RTF file")
            cFile.ReadTextFile(Filename, TxtString)

            RaiseEvent Progress("Converting RTF to HTML")
            TxtString = cRTF.RtfToHTMLExport(TxtString, True)

        Catch ex As Exception
            ' On failure the caller gets whatever TxtString held at that point, such as
            ' unconverted RTF if only the conversion failed.
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            RaiseEvent Progress(ex.Message)
        End Try

        Return TxtString
    End Function

End Class
