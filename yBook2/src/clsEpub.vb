' Turns ebook files into one string the reader can display, and keeps their pictures in an image
' store. Extract reads content.opf from the epub and walks its manifest. It joins each chapter's
' body into one HTML document, unpacks each image to the temp folder and passes the bitmaps to
' Images. clsImages keeps PictureBox objects in a 1-based Collection behind a 0-based index, and
' LoadAllImages rewrites image tags into [IMG=n] markers. clsPageSettings only holds page display
' fields. clsPDB wraps clsPDBConv and relays its messages as translated Progress events.
Imports System.IO
Imports System.Drawing
Imports LibLorbeto
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals

''' <summary>
''' Class to handle opening an .epub ebook
''' </summary>
''' <remarks></remarks>
Public Class clsEpub
    Private Const ContentFile As String = "content.opf"  ' always in the epub zip
    Public Event Progress(ProgressString As String)


    ''' <summary>
    ''' Extract the epub file and convert it to a format usable for this program
    ''' </summary>
    ''' <param name="EpubFile">The epub file to unzip and convert</param>
    ''' <returns>Converted content string</returns>
    ''' <remarks></remarks>
    Public Function Extract(EpubFile As String) As String
        ' Stays empty when anything below throws, so callers get "" and the reason goes to
        ' cLog.ShowMinorError instead of an exception.
        Dim RetString As String = ""
        Try
            ' Two unzippers are used: cUnZip reads a named entry into a string for the text files,
            ' while cUnzipZip is opened on the epub to write image entries to disk.
            Dim cUnZip As New clsUnzipToString
            Dim cUnzipZip As New clsUnZip(EpubFile)
            Dim OpfText As String = ""
            OpfText = cUnZip.UnzipToString(EpubFile, ContentFile)
            ' An empty result is treated as a missing content.opf.
            If OpfText.Length = 0 Then Throw New Exception("Failed to locate content.opf in the epub file. Cannot read this book.")
            Dim ManifestItems(0) As String
            ' The text between the manifest tags is split on "/>", giving one entry per
            ' self-closing item element.
            If Not cXML.ExtractXMLArray(OpfText, "<manifest>", "</manifest>", "/>", ManifestItems) Then Throw New Exception("Unable to extract the manifest from content.opf. Cannot read this book.")
            Dim FileName As String = ""
            Dim ImageName As String = ""
            Dim ChapterHtml As String = ""
            Dim FullHTML As String = "<html><body>"
            Dim colImages As New Collection
            For Each Line As String In ManifestItems
                If Line.Length > 0 Then
                    ' The test looks anywhere in the item line, and ".htm" alone already covers
                    ' the other two extensions. Chapters are joined in manifest order.
                    If Line.Contains(".html") Or Line.Contains(".xhtml") Or Line.Contains(".htm") Then
                        ' get filename
                        FileName = cXML.ExtractBetweenTags(Line, "href=""", """")
                        ' trim from / if necessary
                        If FileName.Contains("/") Then FileName = Mid(FileName, InStr(FileName, "/") + 1)
                        ' Everything up to the first slash is dropped before the lookup, so
                        ' "OEBPS/ch1.xhtml" is read as "ch1.xhtml" and "a/b/c.html" as "b/c.html".
                        ChapterHtml = cUnZip.UnzipToString(EpubFile, FileName)
                        ' extract body
                        ChapterHtml = cXML.ExtractWithTags(ChapterHtml, "<body", "</body>")
                        ' remove heads, xml etc - <body ... > etc
                        ChapterHtml = cHtml.ReplaceBetweenTags(ChapterHtml, "<body", ">", "")
                        ' These strip any remaining plain body tags, so the joined chapters sit
                        ' inside the single body opened in FullHTML.
                        ChapterHtml = Replace(ChapterHtml, "<body>", "")
                        ChapterHtml = Replace(ChapterHtml, "</body>", "")
                        FullHTML &= ChapterHtml
                    ElseIf Line.Contains("image/") Then
                        ' try to extract the image
                        Try
                            ' Each image has its own Try, so an image that fails is skipped and
                            ' the chapters and other images still load.
                            ImageName = cXML.ExtractBetweenTags(Line, "href=""", """")
                            ' trim from / if necessary
                            If ImageName.Contains("/") Then ImageName = Mid(ImageName, InStr(ImageName, "/") + 1)
                            ' The unpack runs only when the name resolves inside the temp folder,
                            ' so a name such as ..\x.png is skipped without writing anything.
                            If IsInsideFolder(My.Computer.FileSystem.SpecialDirectories.Temp, ImageName) AndAlso cUnzipZip.UnPack(ImageName, My.Computer.FileSystem.SpecialDirectories.Temp) Then
                                ' Image.FromFile keeps the temp file locked until the bitmap is
                                ' disposed.
                                colImages.Add(Image.FromFile(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, ImageName)))
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next
            FullHTML &= "</body></html>"
            FullHTML = Replace(FullHTML, "???", "--")
            Images.LoadImagesFromCollection(colImages)

            RetString = FullHTML
        Catch ex As Exception
            cLog.ShowMinorError(ex.Message)
        End Try
        Return RetString
    End Function

    ''' <summary>
    ''' Both paths are made absolute and compared as text, ignoring case. The separator appended to
    ''' the base keeps "C:\Temp2\a" from passing for base "C:\Temp". With base "C:\Temp" and name
    ''' "..\x.png", the target is "C:\x.png", which fails the test.
    ''' </summary>
    Private Shared Function IsInsideFolder(BaseFolder As String, FileName As String) As Boolean
        Dim BaseFull As String = Path.GetFullPath(BaseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim TargetFull As String = Path.GetFullPath(Path.Combine(BaseFolder, FileName))
        Return TargetFull.StartsWith(BaseFull, StringComparison.OrdinalIgnoreCase)
    End Function
End Class

''' <summary>
''' Class to hold images for a page
''' </summary>
''' <remarks></remarks>
Friend Class clsImages
    ''' <summary>
    ''' A VB Collection is 1-based, so every accessor below adds 1 to the caller's 0-based index.
    ''' </summary>
    Private ImgStore As New Collection


    ''' <summary>
    ''' An index out of range yields a new, empty PictureBox that is not stored, rather than an
    ''' error.
    ''' </summary>
    Default Public ReadOnly Property Image(Index As Integer) As PictureBox
        Get
            If Index >= 0 And Index < ImgStore.Count Then
                Image = ImgStore.Item(Index + 1)
            Else : Image = New PictureBox
            End If
        End Get
    End Property
    Public ReadOnly Property ImageCount() As Short
        Get
            ImageCount = ImgStore.Count
        End Get
    End Property
    ''' <summary>
    ''' There is no range check here; a bad index makes the Collection throw.
    ''' </summary>
    Public Property ImageTop(Index As Short) As Integer
        Get
            ImageTop = ImgStore.Item(Index + 1).Top
        End Get
        Set(ByVal Value As Integer)
            ImgStore.Item(Index + 1).Top = Value
        End Set
    End Property
    Public Property ImageLeft(Index As Short) As Integer
        Get
            ImageLeft = ImgStore.Item(Index + 1).Left
        End Get
        Set(ByVal Value As Integer)
            ImgStore.Item(Index + 1).Left = Value
        End Set
    End Property


    ''' <summary>
    ''' Rewrites LoadedString in place. Each image tag whose file exists becomes [IMG=n], with n the
    ''' file's 0-based position in the list then loaded. Tags whose file is missing are removed.
    ''' Preconverted picks bracket tags over angle tags. For example, a&lt;img src="p.png"&gt;b
    ''' becomes a[IMG=0]b when SourcePath &amp; "P.PNG" exists. The filename comes from the
    ''' uppercased tag.
    ''' </summary>
    Public Sub LoadAllImages(SourcePath As String, ByRef LoadedString As String, Preconverted As Boolean)
        On Error GoTo HandleError
        Dim EndPos As Integer, StartPos As Integer
        Dim RestLength As Integer
        Dim Tag As String
        Dim Filename As String
        Dim ImageTag As String
        Dim ImageEndTag As String
        If Preconverted Then
            ImageTag = "[IMG"
            ImageEndTag = "]"
        Else
            ImageTag = "<IMG"
            ImageEndTag = ">"
        End If
        ClearAll()
        Dim colImages As New Collection
        StartPos = InStr(UCase(LoadedString), ImageTag)
        Do Until StartPos = 0
            ' The start search is case-insensitive through UCase, but the end marker is searched
            ' in the original text.
            EndPos = InStr(StartPos, LoadedString, ImageEndTag)
            Tag = UCase(Mid(LoadedString, StartPos, EndPos - StartPos + 1))
            Filename = ExtractFilename(Tag)
            ' The search goes on after the tag's replacement, where the text that followed it now
            ' starts.
            RestLength = Len(LoadedString) - EndPos
            ' try to load
            If cFile.FileExists(SourcePath & Filename) Then
                ' SourcePath is joined by plain concatenation, so it must end with a separator.
                ' The name as written is tried next.
                colImages.Add(SourcePath & Filename)
                LoadedString = Left$(LoadedString, StartPos - 1) & "[IMG=" & colImages.Count - 1 & "]" & Mid$(LoadedString, EndPos + 1)
            ElseIf cFile.FileExists(Filename) Then
                colImages.Add(Filename)
                LoadedString = Left$(LoadedString, StartPos - 1) & "[IMG=" & colImages.Count - 1 & "]" & Mid$(LoadedString, EndPos + 1)
            Else : LoadedString = Left$(LoadedString, StartPos - 1) & Mid$(LoadedString, EndPos + 1)
            End If

            ' For "ab<IMG x>cd", StartPos is 3, EndPos is 9 and RestLength is 2. After removal the
            ' text is "abcd" and the search resumes at 3. After replacement it is "ab[IMG=0]cd"
            ' and the search resumes at 10. Starting past the new marker keeps a preconverted
            ' "[IMG" search from matching its own output.
            StartPos = InStr(Len(LoadedString) - RestLength + 1, UCase(LoadedString), ImageTag)
        Loop
        cLog.AddAction("Loaded " & colImages.Count & " images")
        LoadImagesFromList(colImages)
        colImages.Clear()

        Exit Sub
' Logs the error, then Resume Next continues at the statement after the one that failed.
HandleError:
        cLog.AddAction(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' A name whose file no longer exists is skipped with no placeholder in the store.
    ''' </summary>
    Private Sub LoadImagesFromList(ImageFilenames As Collection)
        On Error GoTo HandleError
        ClearAll()
        If ImageFilenames.Count = 0 Then Exit Sub
        Dim LC As Integer
        Dim NewImg As PictureBox
        For LC = 1 To ImageFilenames.Count
            If cFile.FileExists(ImageFilenames(LC)) Then
                NewImg = New PictureBox
                NewImg.Image = System.Drawing.Image.FromFile(ImageFilenames(LC))
                ImgStore.Add(NewImg)
            End If

        Next LC
        Exit Sub
HandleError:
        cLog.AddAction(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Expects Image objects. The store then owns them, and ClearAll will dispose them.
    ''' </summary>
    Public Sub LoadImagesFromCollection(colImages As Collection)
        On Error GoTo HandleError
        ClearAll()
        If colImages.Count = 0 Then Exit Sub
        Dim LC As Integer
        Dim NewImg As PictureBox
        For LC = 1 To colImages.Count
            NewImg = New PictureBox
            NewImg.Image = colImages.Item(LC)
            ImgStore.Add(NewImg)
        Next LC
        Exit Sub
HandleError:
        cLog.AddAction(Err.Description)
        Resume Next
    End Sub


    ''' <summary>
    ''' Disposes both the bitmap and its box, which also releases files held open by Image.FromFile.
    ''' </summary>
    Public Sub ClearAll()
        For Each Img As PictureBox In ImgStore
            If Img.Image IsNot Nothing Then Img.Image.Dispose()
            Img.Dispose()
        Next
        ImgStore.Clear()
    End Sub

    ''' <summary>
    ''' Takes the text between the first quote after SRC and the next matching quote, using double
    ''' quotes or else single quotes. Slashes become backslashes, and %C to %20 are decoded. For
    ''' example, SRC="PICS/A%20B.JPG" gives PICS\A B.JPG. Hex adds no zero padding, so 12 is matched
    ''' as "%C", not "%0C".
    ''' </summary>
    Private Function ExtractFilename(Tag As String) As String
        On Error GoTo HandleError
        Dim StartPos As Integer
        Dim EndPos As Integer
        Dim Filename As String
        StartPos = InStr(Tag, "SRC")
        ' Without SRC, the search for quotes starts at the beginning of the tag.
        If StartPos = 0 Then StartPos = 1
        EndPos = InStr(StartPos, Tag, """")
        If EndPos = 0 Then EndPos = InStr(StartPos, Tag, "'")
        StartPos = InStr(EndPos + 1, Tag, """")
        If StartPos = 0 Then StartPos = InStr(EndPos + 1, Tag, "'")
        Filename = Mid$(Tag, EndPos + 1, StartPos - EndPos - 1)
        ' turn the / into \
        Filename = Replace(Filename, "/", "\")
        Dim loopchar As Short
        For loopchar = 12 To 32
            If InStr(Filename, "%" & Hex(loopchar)) > 0 Then
                Filename = Replace(Filename, "%" & Hex(loopchar), Chr(loopchar))
            End If
        Next loopchar
        Return Filename

HandleError:
        cLog.AddAction(Err.Description)
        Resume Next
        Return Filename
    End Function

End Class

''' <summary>
''' class to hold the text and other properties for a book page
''' </summary>
''' <remarks></remarks>
Public Class clsPageSettings
    Public Borders As SJLex.clsBorders
    Public SearchString As String
    ' for PDb files with multiple files - displays images from this file in the first possible page
    Public ImagesFor As Short
    ' the index of this page - starts at 0 - so that we're ready for when there's more than one file to display
    Public PageIndex As Short
    ' which page number is rendered here
    Public PageNumToShow As Integer
    Public LeftPage As Boolean
    Public BackColour As Color, ForeColour As Color, TextFont As Font
    Public Justified As Boolean, Indented As Boolean

End Class

''' <summary>
''' Runs one PDB or PRC conversion through clsPDBConv and forwards that converter's events as
''' translated Progress messages.
''' </summary>
Friend Class clsPDB
    ''' <summary>
    ''' WithEvents attaches the Handles methods below to each new converter assigned in
    ''' ConvertAndLoad.
    ''' </summary>
    Private WithEvents PDB As clsPDBConv
    Public Event Progress(ProgressString As String)


    ''' <summary>
    ''' Returns the converted text, or "" when ConvertFile reports failure. Errors are logged and
    ''' execution resumes at the next statement.
    ''' </summary>
    Public Function ConvertAndLoad(Filename As String) As String
        On Error GoTo ErrorHandler
        Dim PDBString As String = ""
        RaiseEvent Progress(cLang.GetTranslation("Reading PDB/PRC file"))
        PDB = New clsPDBConv
        If PDB.ConvertFile(Filename, False) Then
        ' PDB file
            PDBString = PDB.ConvertedString
        Else
        ' Unable to convert the file
            PDBString = ""
        End If
        ConvertAndLoad = PDBString

        Exit Function
ErrorHandler:
        cLog.AddAction(Err.Description)
        Resume Next
        Exit Function

    End Function

    ''' <summary>
    ''' The part suffix is added only when both counts are positive. For example, Count 5 and
    ''' Current 2 give the translated message followed by " part 2 of 5". The words "part" and "of"
    ''' are not translated.
    ''' </summary>
    Private Sub PDB_Progress(Message As String, Count As Short, Current As Short) Handles PDB.Progress
        If Count > 0 And Current > 0 Then
            RaiseEvent Progress(cLang.GetTranslation(Message) & " part " & Current & " of " & Count)
        Else
            RaiseEvent Progress(cLang.GetTranslation(Message))
        End If
    End Sub

    ''' <summary>
    ''' Calls cSubs.NormalMouse before forwarding the translated message through Progress.
    ''' </summary>
    Private Sub PDB_ConvertError(Message As String) Handles PDB.ConvertError
        cSubs.NormalMouse()
        RaiseEvent Progress(cLang.GetTranslation(Message))
    End Sub
End Class
