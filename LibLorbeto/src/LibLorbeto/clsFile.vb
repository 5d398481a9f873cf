Imports System.Diagnostics
Imports LibLorbeto.Globals

Namespace LibLorbeto.SJFile
    ''' <summary>
    ''' File and path helpers. Paths may use "\" or "/"; the path parts returned keep the separator
    ''' they had. Readers return False and leave an empty string when the file cannot be read.
    ''' </summary>
    Public Class clsFile
        Private Shared ReadOnly Separators() As Char = {"\"c, "/"c}

        Public Function FileExists(ByVal Filename As String) As Boolean
            Return Filename <> "" AndAlso File.Exists(Filename)
        End Function

        ''' <summary>
        ''' The folder part with its trailing separator, e.g. "C:\Books\a.txt" gives "C:\Books\".
        ''' </summary>
        Public Function PathOnly(ByVal Filename As String) As String
            Return Filename.Substring(0, Filename.LastIndexOfAny(Separators) + 1)
        End Function

        Public Function FileOnly(ByVal Filename As String) As String
            Return Filename.Substring(Filename.LastIndexOfAny(Separators) + 1)
        End Function

        ''' <summary>
        ''' The extension without its dot, or "" when the name has none.
        ''' </summary>
        Public Function ExtOnly(ByVal Filename As String) As String
            Dim Name As String = FileOnly(Filename)
            If Not Name.Contains(".") Then Return ""
            Return Name.Substring(Name.LastIndexOf("."c) + 1)
        End Function

        Public Function FileWithoutExt(ByVal Filename As String) As String
            Dim Ext As String = ExtOnly(Filename)
            If Ext = "" Then Return Filename
            Return Filename.Substring(0, Filename.Length - Ext.Length - 1)
        End Function

        Public Function AddSlashIfMissing(ByVal Folder As String) As String
            If Folder.EndsWith("\") Or Folder.EndsWith("/") Then Return Folder
            Return Folder & Path.DirectorySeparatorChar
        End Function

        ''' <summary>
        ''' Turns both kinds of slash into this system's path separator.
        ''' </summary>
        Public Function ConvertSlashes(ByVal Filename As String) As String
            Return Filename.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>
        ''' Drops the characters that a file name may not hold.
        ''' </summary>
        Public Sub CleanString(ByRef Text As String)
            For Each c As Char In Path.GetInvalidFileNameChars().Concat("\/:*?""<>|")
                Text = Text.Replace(c, "")
            Next
        End Sub

        Public Sub MkMissingDir(ByVal Folder As String)
            Directory.CreateDirectory(Folder)
        End Sub

        Public Sub EraseFile(ByVal Filename As String)
            If FileExists(Filename) Then File.Delete(Filename)
        End Sub

        ''' <summary>
        ''' True for a byte-order mark, or for text that holds non-ASCII bytes and is valid UTF-8.
        ''' </summary>
        Public Function IsUnicodeFile(ByVal Filename As String) As Boolean
            Dim Bytes() As Byte = File.ReadAllBytes(Filename)
            If Bytes.Length >= 2 AndAlso ((Bytes(0) = &HFF And Bytes(1) = &HFE) Or (Bytes(0) = &HFE And Bytes(1) = &HFF)) Then Return True
            If Bytes.Length >= 3 AndAlso (Bytes(0) = &HEF And Bytes(1) = &HBB And Bytes(2) = &HBF) Then Return True
            If Not Bytes.Any(Function(b) b >= &H80) Then Return False
            Try
                Call New UTF8Encoding(False, True).GetString(Bytes)
                Return True
            Catch ex As DecoderFallbackException
                Return False
            End Try
        End Function

        Public Function ReadTextFile(ByVal Filename As String, ByRef Text As String) As Boolean
            Return ReadWith(Filename, Text, Encoding.UTF8)
        End Function

        Public Function ReadUnicodeForced(ByVal Filename As String, ByRef Text As String) As Boolean
            Return ReadWith(Filename, Text, Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads each byte as one Windows-1252 character, whatever the file holds.
        ''' </summary>
        Public Function ReadAsciiForced(ByVal Filename As String, ByRef Text As String) As Boolean
            Return ReadWith(Filename, Text, Encoding.GetEncoding(1252))
        End Function

        ''' <summary>
        ''' Unless Unicode is set, each byte becomes the character of the same code (0 to 255), so
        ''' binary files such as PalmDOC books come through unchanged.
        ''' </summary>
        Public Function LoadTextFile(ByVal Filename As String, ByRef Text As String, Optional ByVal Unicode As Boolean = False) As Boolean
            Return ReadWith(Filename, Text, If(Unicode, Encoding.UTF8, Encoding.GetEncoding(28591)))
        End Function

        Private Function ReadWith(ByVal Filename As String, ByRef Text As String, ByVal Enc As Encoding) As Boolean
            Text = ""
            Try
                Text = File.ReadAllText(Filename, Enc)
                Return True
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes UTF-8, or UTF-16 when Unicode is set, replacing the file.
        ''' </summary>
        Public Sub WriteTextFile(ByVal Filename As String, ByVal Text As String, Optional ByVal Unicode As Boolean = False)
            File.WriteAllText(Filename, Text, If(Unicode, Encoding.Unicode, New UTF8Encoding(False)))
        End Sub

        ''' <summary>
        ''' Adds Text as one line ending in CR LF.
        ''' </summary>
        Public Sub AppendToTextFile(ByVal Filename As String, ByVal Text As String, Optional ByVal Unicode As Boolean = False)
            File.AppendAllText(Filename, Text & vbCrLf, If(Unicode, Encoding.Unicode, New UTF8Encoding(False)))
        End Sub

        ''' <summary>
        ''' Names of the files in Folder (not below it) that match one of the ";"-separated
        ''' patterns, ignoring case, in name order; none for a folder that does not exist.
        ''' </summary>
        Public Sub FillFiles(ByVal Folder As String, ByVal Patterns As String, ByRef Files As clsCollection(Of String))
            If Not Directory.Exists(Folder) Then Return
            Dim PatternList() As String = Patterns.ToLower.Split(";"c)
            For Each Name As String In Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f)
                If PatternList.Any(Function(p) Name.ToLower Like p) Then Files.Add(Name)
            Next
        End Sub

        ''' <summary>
        ''' Every folder below Root, relative to it, with "\" between and after the names: for
        ''' example "Austen\" and "Austen\Novels\".
        ''' </summary>
        Public Sub FillFoldersRecursed(ByVal Root As String, Optional ByVal Pattern As String = "*", Optional ByRef Folders As clsCollection(Of String) = Nothing)
            Dim RootFull As String = AddSlashIfMissing(Path.GetFullPath(Root))
            For Each Folder As String In Directory.GetDirectories(RootFull, Pattern, SearchOption.AllDirectories).OrderBy(Function(f) f)
                Folders.Add(Folder.Substring(RootFull.Length).Replace(Path.DirectorySeparatorChar, "\"c) & "\")
            Next
        End Sub

        ''' <summary>
        ''' Opens a file, folder or address with the desktop's own opener.
        ''' </summary>
        Public Sub RunFile(ByVal Target As String)
            cLog.AddAction("Opening " & Target)
            Try
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    Process.Start("xdg-open", """" & Target & """")
                Else
                    Process.Start(Target)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
    End Class
End Namespace
