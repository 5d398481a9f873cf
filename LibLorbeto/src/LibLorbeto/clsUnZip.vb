Imports System.IO.Compression

Namespace LibLorbeto
    ''' <summary>
    ''' Reads a zip archive. An entry is found by its full name or by the end of it, so "ch1.html"
    ''' finds "OEBPS/text/ch1.html". Folder entries are not counted.
    ''' </summary>
    Public Class clsUnZip
        Private ZipFilename As String

        Public Sub New(ByVal ZipFile As String)
            ZipFilename = ZipFile
        End Sub

        Public ReadOnly Property FileNamesWithForwardSlashes() As clsCollection(Of String)
            Get
                Dim Names As New clsCollection(Of String)
                Using Archive As ZipArchive = ZipFile.OpenRead(ZipFilename)
                    For Each Entry As ZipArchiveEntry In Archive.Entries
                        If Entry.Name <> "" Then Names.Add(Entry.FullName.Replace("\"c, "/"c))
                    Next
                End Using
                Return Names
            End Get
        End Property

        Public ReadOnly Property ZipTotalFiles() As Integer
            Get
                Return FileNamesWithForwardSlashes.Count
            End Get
        End Property

        ''' <summary>
        ''' Writes the entry to OutputFolder under the name asked for, replacing a file of that
        ''' name. False when the archive holds no such entry.
        ''' </summary>
        Public Function UnPack(ByVal EntryName As String, ByVal OutputFolder As String) As Boolean
            Using Archive As ZipArchive = ZipFile.OpenRead(ZipFilename)
                Dim Entry As ZipArchiveEntry = FindEntry(Archive, EntryName)
                If Entry Is Nothing Then Return False
                Dim Target As String = Path.Combine(OutputFolder, EntryName)
                Directory.CreateDirectory(Path.GetDirectoryName(Target))
                Entry.ExtractToFile(Target, True)
                Return True
            End Using
        End Function

        Friend Shared Function FindEntry(ByVal Archive As ZipArchive, ByVal EntryName As String) As ZipArchiveEntry
            EntryName = EntryName.Replace("\"c, "/"c)
            Return Archive.Entries.FirstOrDefault(Function(e) e.Name <> "" AndAlso
                (e.FullName.Equals(EntryName, StringComparison.OrdinalIgnoreCase) Or e.FullName.EndsWith("/" & EntryName, StringComparison.OrdinalIgnoreCase)))
        End Function
    End Class

    Public Class clsUnzipToString
        ''' <summary>
        ''' The entry's text (UTF-8 unless it has another byte-order mark), or "" when it is not
        ''' there.
        ''' </summary>
        Public Function UnzipToString(ByVal ZipFilename As String, ByVal EntryName As String) As String
            Using Archive As ZipArchive = ZipFile.OpenRead(ZipFilename)
                Dim Entry As ZipArchiveEntry = clsUnZip.FindEntry(Archive, EntryName)
                If Entry Is Nothing Then Return ""
                Using Reader As New StreamReader(Entry.Open(), Encoding.UTF8)
                    Return Reader.ReadToEnd()
                End Using
            End Using
        End Function
    End Class
End Namespace
