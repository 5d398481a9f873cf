Imports System.Globalization

Namespace LibLorbeto
    ''' <summary>
    ''' Settings kept as "Key=Value" lines in an INI-style file. Keys ignore case. sGet gives the
    ''' stored value back in the type of its default; colours are stored as ARGB numbers.
    ''' </summary>
    Public Class clsSettings
        Private Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Function sGet(Of T)(ByVal Key As String, ByVal DefaultValue As T) As T
            Dim Stored As String = Nothing
            If Not Values.TryGetValue(Key, Stored) Then Return DefaultValue
            Try
                If TypeOf DefaultValue Is Color Then Return CType(CObj(Color.FromArgb(Integer.Parse(Stored, CultureInfo.InvariantCulture))), T)
                Return CType(Convert.ChangeType(Stored, GetType(T), CultureInfo.InvariantCulture), T)
            Catch ex As Exception
                ' A value that does not fit the default's type gives the default.
                Return DefaultValue
            End Try
        End Function

        Public Sub sSet(ByVal Key As String, ByVal NewValue As Object)
            If TypeOf NewValue Is Color Then NewValue = CType(NewValue, Color).ToArgb()
            Values(Key) = Convert.ToString(NewValue, CultureInfo.InvariantCulture)
        End Sub

        Public Sub DeleteAllSettings()
            Values.Clear()
        End Sub

        ''' <summary>
        ''' Replaces the settings held with those of the file. A missing file is made, empty, so
        ''' that it holds none. Lines without "=" (such as a [section] header) are skipped.
        ''' </summary>
        Public Sub LoadSettings(ByVal Filename As String)
            Values.Clear()
            If Not File.Exists(Filename) Then SaveSettings(Filename)
            For Each Line As String In File.ReadAllLines(Filename)
                Dim EqualsPos As Integer = Line.IndexOf("="c)
                If EqualsPos > 0 Then Values(Line.Substring(0, EqualsPos).Trim) = Line.Substring(EqualsPos + 1)
            Next
        End Sub

        Public Sub SaveSettings(ByVal Filename As String)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(Filename)))
            File.WriteAllLines(Filename, {"[Settings]"}.Concat(Values.Select(Function(kv) kv.Key & "=" & kv.Value)), New UTF8Encoding(False))
        End Sub
    End Class
End Namespace
