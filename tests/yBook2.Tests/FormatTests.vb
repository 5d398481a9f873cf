Imports System.IO.Compression

''' <summary>
''' Each book format, opened through frmMain.LoadFile as the command line, the Load dialog and
''' drag and drop open it.
''' </summary>
Public Class FormatTests
    ''' <summary>
    ''' The laid-out text with each run of spaces and line ends as one space.
    ''' </summary>
    Private Shared Function Flat() As String
        ' Collapsing every whitespace run lets content checks ignore where lines broke, how
        ' paragraphs were indented and any trailing space.
        Return Text.RegularExpressions.Regex.Replace(PagesText(), "\s+", " ").Trim
    End Function

    Private Shared Function Styles() As String
        ' Only words that are not regular or are centred are listed, each trimmed and written as
        ' word/Style with /C added when centred, so a bold centred "Hi " gives "Hi/Bold/C". Plain
        ' words drop out, so a book with no styling gives "".
        Return String.Join(" ", Words().Where(Function(w) w.Style <> FontStyle.Regular Or w.Centered).Select(Function(w) w.Word.Trim & "/" & w.Style.ToString & If(w.Centered, "/C", "")))
    End Function

    ''' <summary>
    ''' Entries alternate entry name and entry text, and a trailing name with no text is skipped by
    ''' the loop bound. With no entries at all the result is an empty archive, which the empty-zip
    ''' test relies on.
    ''' </summary>
    Private Shared Function Zip(ByVal Name As String, ParamArray Entries() As String) As String
        Dim ZipPath As String = Path.Combine(NewFolder(), Name)
        Using Archive As ZipArchive = ZipFile.Open(ZipPath, ZipArchiveMode.Create)
            For i As Integer = 0 To Entries.Length - 2 Step 2
                Using Writer As New StreamWriter(Archive.CreateEntry(Entries(i)).Open())
                    Writer.Write(Entries(i + 1))
                End Using
            Next
        End Using
        Return ZipPath
    End Function

    ''' <summary>
    ''' A PalmDOC book: the 78-byte database header with type TEXtREAd, the record list, two pad
    ''' bytes, record 0 (compression 1 or 2, text length, record count) and one record per text.
    ''' Compression writes " x" as the single byte x + 128.
    ''' </summary>
    Private Shared Function PalmDoc(ByVal Records() As String, ByVal Compressed As Boolean, Optional ByVal Type As String = "TEXtREAd", Optional ByVal Name As String = "palm.pdb") As String
        ' Code page 28591 maps each character 0–255 to the one byte of the same value, so the
        ' values 128 and above made below reach the file as exactly those bytes.
        Dim Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        ' The pattern takes a space followed by a character from @ to ~ and replaces both with
        ' that character's code plus 128. For example " the" becomes the byte 116 + 128 = 244
        ' followed by "he". The uncompressed length is still what goes into record 0.
        Dim Bodies As List(Of Byte()) = Records.Select(Function(r) Latin1.GetBytes(If(Compressed, Text.RegularExpressions.Regex.Replace(r, " ([@-~])", Function(m) ChrW(AscW(m.Groups(1).Value) + 128)), r))).ToList
        ' Record 0 as four big-endian integers: compression in the high half of the first, total
        ' text length, then record count in the high half and 4096 (the PalmDOC record size) in
        ' the low half, then 0. Three texts give (3 << 16) Or 4096, written as 00 03 10 00.
        Bodies.Insert(0, Numbers({If(Compressed, 2, 1) << 16, Records.Sum(Function(r) r.Length), (Records.Length << 16) Or 4096, 0}))
        ' A 32-byte name, 28 zero bytes, the 8 characters of Type and 8 more zeros make 76 bytes.
        ' Type must be exactly 8 characters or every record offset below is wrong.
        Dim Book As New List(Of Byte)(Latin1.GetBytes("Palm test".PadRight(32, Chr(0)) & StrDup(28, Chr(0)) & Type & StrDup(8, Chr(0))))
        ' The record count is written as a 2-byte big-endian value whose high byte is 0, so it is
        ' right only for fewer than 256 records.
        Book.AddRange({CByte(0), CByte(Bodies.Count)})
        ' Records start after the 78-byte header, 8 bytes per record-list entry and the 2 pad
        ' bytes. Three texts make 4 records, so the first starts at 78 + 32 + 2 = 112.
        Dim Offset As Integer = 78 + 8 * Bodies.Count + 2
        For i As Integer = 0 To Bodies.Count - 1
            ' Each list entry is the record's 4-byte offset followed by i as 4 bytes, which puts
            ' attribute 0 and record number i in the entry's second half.
            Book.AddRange(Numbers({Offset, i}))
            Offset += Bodies(i).Length
        Next
        Book.AddRange({CByte(0), CByte(0)})
        ' Bodies are appended in the same order their offsets were summed, so each offset points
        ' at its own record.
        Bodies.ForEach(Sub(b) Book.AddRange(b))
        Dim BookPath As String = Path.Combine(NewFolder(), Name)
        File.WriteAllBytes(BookPath, Book.ToArray)
        Return BookPath
    End Function

    ''' <summary>
    ''' The numbers as 4-byte big-endian values, one after the other.
    ''' </summary>
    Private Shared Function Numbers(ByVal Values() As Integer) As Byte()
        ' BitConverter gives the machine's byte order, little-endian on the usual platforms, and
        ' reversing each value's 4 bytes makes it big-endian. For example, 4096 becomes 00 00 10
        ' 00.
        Return Values.SelectMany(Function(v) BitConverter.GetBytes(v).Reverse).ToArray
    End Function

    <Fact>
    Public Sub TextBookRebuildsParagraphsAndTitleCountsWords()
        Dim Book As String = MakeBook("story.txt", "The first line of a paragraph" & vbCrLf & "wraps onto this one." & vbCrLf & vbCrLf & "Chapter Two" & vbCrLf & vbCrLf & "The end.")
        Using Reader As TestReader = StartReader(Book)
            ' A single line end joins two lines into one paragraph, and a blank line starts a new
            ' one, so the heading becomes a paragraph of its own.
            Assert.Equal("The first line of a paragraph wraps onto this one.||Chapter Two||The end.|", ParagraphText())
            ' The title's word count is read back from the shared cLex, so the check follows the
            ' lay-out's own count instead of a fixed number.
            Assert.Equal("story.txt (" & Global.yBook2.modGlobals.cLex.WordCount & " words) (Unregistered Version)", Reader.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TextWithHtmlMarkersIsReadAsHtml()
        ' The file is a .txt, but because it holds a tag the numeric entities must turn into é and
        ' the <b> text must come out bold.
        Using Reader As TestReader = StartReader(MakeBook("marked.txt", "Plain words and <b>strong</b> ones &#233;t&#233;."))
            Assert.Contains("strong", Flat())
            Assert.Contains("été", Flat())
            Assert.Equal("strong/Bold", Styles())
        End Using
    End Sub

    <Fact>
    Public Sub HtmlKeepsBoldItalicUnderlineAndCentreAndDropsHeadTagsAndEntities()
        Dim Book As String = MakeBook("book.html", "<html><head><title>Hidden title</title></head><body><center>The Tale</center>" & vbLf &
            "<p>Some <b>bold</b>, <i>italic</i> and <u>underlined</u> words &amp; an &eacute;.</p><p>Next<br/>line</p><center>***</center><p>End.</p></body></html>")
        Using Reader As TestReader = StartReader(Book)
            Dim Text As String = Flat()
            Assert.DoesNotContain("Hidden", Text)
            Assert.DoesNotContain("<", Text)
            Assert.Contains("words & an é.", Text)
            ' The centred "***" is expected as three separate centred "*" words, and the head's
            ' title text must not reach the page.
            Assert.Equal("The/Regular/C Tale/Regular/C bold,/Bold italic/Italic underlined/Underline */Regular/C */Regular/C */Regular/C", Styles())
        End Using
    End Sub

    <Fact>
    Public Sub RtfKeepsBoldAndItalic()
        Using Reader As TestReader = StartReader(MakeBook("book.rtf", "{\rtf1\ansi{\fonttbl{\f0 Times;}}\pard An {\b RTF} book in {\i italics}.\par}"))
            Assert.Contains("An RTF book in italics.", Flat())
            ' "italics." counts as one italic word even though its full stop lies outside the \i
            ' group.
            Assert.Equal("RTF/Bold italics./Italic", Styles())
        End Using
    End Sub

    <Fact>
    Public Sub PalmDocBooksKeepEveryRecordCompressedOrNot()
        Dim Records() As String = {"First record of the book. ", "Second record goes on. ", "Third record ends it."}
        ' The same texts are read once stored plainly and once compressed, and both must give the
        ' same text. The trailing spaces make the joined records read as one run of words.
        For Each Compressed As Boolean In {False, True}
            Using Reader As TestReader = StartReader(PalmDoc(Records, Compressed))
                Assert.Equal(String.Concat(Records).Trim, Flat())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub PalmDocKeepsItsParagraphsAndABackReferenceThatEndsTheBook()
        ' The book ends with "end" copied from 9 bytes back: &H80 Or (9 >> 5), then (9 << 3) Or (3 - 3).
        Dim Records() As String = {"The first paragraph." & vbCrLf, "The second one: the end, the " & ChrW(&H80) & ChrW(9 << 3)}
        ' The .prc name checks that this extension is opened like .pdb. The CR LF inside the first
        ' record must end the first paragraph.
        Using Reader As TestReader = StartReader(PalmDoc(Records, True, Name:="plain.prc"))
            Assert.Equal("The first paragraph.|The second one: the end, the end|", ParagraphText())
        End Using
    End Sub

    <Fact>
    Public Sub PalmDocThatFailsLeavesTheTitlePage()
        ' The record ends with &H90, the first byte of a two-byte PalmDOC back-reference whose
        ' second byte never comes.
        Dim Broken As String = PalmDoc({"Cut short " & ChrW(&H90)}, True)
        ' A book type other than TEXtREAd must bring up the "don't recognise PDB format" dialog
        ' and leave the start title as it was.
        Using Watcher As New DialogWatcher, Reader As TestReader = StartReader(PalmDoc({"Some text"}, False, "XXXXXXXX"))
            Assert.Contains(Watcher.Seen, Function(s) s.Contains("don't recognise PDB format"))
            Assert.Equal("yBook2 (Unregistered Version)", Reader.Text)
            ' LoadFile returns False for the cut-short book, and the title page from before stays
            ' in place.
            Assert.False(Reader.LoadFile(Broken))
            Assert.Equal("yBook2 (Unregistered Version)", Reader.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EpubReadsItsChaptersAndImages()
        ' The manifest lists two chapters and a JPEG. The chapters must be read in manifest order,
        ' and the first chapter's head title "x" must not appear.
        Dim Book As String = Zip("book.epub", "OEBPS/content.opf", "<package><manifest><item href=""text/ch1.xhtml"" media-type=""application/xhtml+xml""/>" &
            "<item href=""text/ch2.xhtml"" media-type=""application/xhtml+xml""/><item href=""images/cover.jpg"" media-type=""image/jpeg""/></manifest></package>",
            "OEBPS/text/ch1.xhtml", "<html><head><title>x</title></head><body class=""a""><p>One <b>bold</b> word.</p></body></html>",
            "OEBPS/text/ch2.xhtml", "<html><body><p>Two <i>italic</i> words.</p></body></html>")
        Using Archive As ZipArchive = ZipFile.Open(Book, ZipArchiveMode.Update)
            ' The manifest names images/cover.jpg, so a real picture copied from the test output
            ' folder is put at that place.
            Archive.CreateEntryFromFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newtile1.jpg"), "OEBPS/images/cover.jpg")
        End Using
        Using Reader As TestReader = StartReader(Book)
            Assert.Equal("One bold word. Two italic words.", Flat())
            Assert.Equal("bold/Bold italic/Italic", Styles())
            Assert.Equal(1, Global.yBook2.modGlobals.Images.ImageCount)
        End Using
    End Sub

    <Fact>
    Public Sub ZipReadsItsOneEntryOrTheEntryPickedAndRefusesAnEmptyArchive()
        Using Reader As TestReader = StartReader(Zip("one.zip", "inside/story.txt", "A story in a zip."))
            Assert.Contains("A story in a zip.", Flat())
        End Using
        ' The handler acts only on the zip contents dialog: it picks b.txt and presses Read, so
        ' the second entry, not the first, must be what is shown.
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is Global.yBook2.frmShowZipContents Then Return False
                                               Dim Picked As Global.yBook2.frmShowZipContents = Dialog
                                               Picked.lstFiles.SelectedItem = "b.txt"
                                               Return DialogWatcher.Click(Dialog, "Read")
                                           End Function), Reader As TestReader = StartReader(Zip("two.zip", "a.txt", "First file.", "b.txt", "Second file."))
            Assert.Contains("Second file.", Flat())
        End Using
        ' Zip with no entries makes a valid archive that holds nothing.
        Using Watcher As New DialogWatcher, Reader As TestReader = StartReader(Zip("empty.zip"))
            Assert.Contains("yBook2: Selected archive is empty", Watcher.Seen)
            Assert.Equal("yBook2 (Unregistered Version)", Reader.Text)
        End Using
    End Sub
End Class
