Imports System.IO.Compression
Imports System.Reflection

''' <summary>
''' My Books, the exports and the file actions of the context menu.
''' </summary>
Public Class MyBooksTests
    ''' <summary>
    ''' Finds a root node of the folder tree by its text and raises NodeMouseClick as a single left
    ''' click, through TreeView's protected OnNodeMouseClick. It then waits up to five seconds for
    ''' TimerDisplayClicked to be disabled; a timeout is ignored, not failed.
    ''' </summary>
    Private Shared Sub ClickNode(ByVal Books As Global.yBook2.frmMyBooks, ByVal Name As String)
        ' Only root nodes are searched; First throws if none matches, which fails the test.
        Dim Node As TreeNode = Books.TreeFolders.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = Name)
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Books.TreeFolders, {New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0)})
        WaitFor(Function() Not Books.TimerDisplayClicked.Enabled, 5)
    End Sub

    ''' <summary>
    ''' Opened three times: first over a saved folder that no longer exists, which lists nothing;
    ''' a typed folder scanned, previews, the comma on a one-word author, rename
    ''' and Read; the kept folder shown, then Scan of a folder with no subfolders and Read at once,
    ''' which reads the first file listed; Read in an empty folder, which stays open, then closed
    ''' with no choice. The reader takes mouse clicks after each close.
    ''' </summary>
    <Fact>
    Public Sub MyBooksScansPreviewsRenamesAndReads()
        ' The tree is expected to list Austen, Novels and Unsorted Books as root nodes, with the
        ' zip at the root shown under Unsorted Books.
        Dim Root As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Root, "Austen", "Novels"))
        File.WriteAllText(Path.Combine(Root, "Austen", "emma.txt"), "Emma Woodhouse, handsome, clever, and rich." & vbCrLf & vbCrLf & Paragraphs(30))
        ' Paragraph breaks become \par inside one RTF group, and the preview of this file must
        ' show the words without the {\rtf header.
        File.WriteAllText(Path.Combine(Root, "Austen", "Novels", "persuasion.rtf"), "{\rtf1\ansi Anne Elliot of Kellynch Hall.\par " & Paragraphs(30).Replace(vbCrLf, "\par ") & "}")
        ' This file sits beside emma.txt, yet Austen's list is expected to hold emma.txt alone.
        File.WriteAllText(Path.Combine(Root, "Austen", "notes.doc"), "not a book")
        Using Archive As ZipArchive = ZipFile.Open(Path.Combine(Root, "stories.zip"), ZipArchiveMode.Create)
            Archive.CreateEntry("first.txt")
            Archive.CreateEntry("second.txt")
        End Using
        ' With one file and no subfolders, the second opening can scan and read at once and get
        ' flat.txt.
        Dim Flat As String = NewFolder()
        File.WriteAllText(Path.Combine(Flat, "flat.txt"), Paragraphs(30))
        ' Missing is never created, so the first opening starts on a folder that doesn't exist.
        ' Listed starts at -1 so the check for 0 fails if that branch never runs. The callback
        ' fills the other values before the menu click returns.
        Dim Missing As String = Path.Combine(NewFolder(), "gone"), Listed As Integer = -1, Nodes As String = "", Files As String = "", Entries As String = "", Preview As String = "", RtfPreview As String = "", Reopened As String = "", Toggled As String = "", Opened As Integer = 0, StayedOpen As Boolean = False
        ' The callback runs on the open form's message loop during its modal display. Returning
        ' True leaves the form to the button it clicked, and False has the watcher close it.
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is Global.yBook2.frmMyBooks Then Return False
                                               Dim Books As Global.yBook2.frmMyBooks = Dialog
                                               Opened += 1
                                               ' Reopened records the path box before it is
                                               ' overwritten, to show that the first folder was
                                               ' kept.
                                               If Opened = 2 Then
                                                   Reopened = Books.txtBookPath.Text
                                                   Books.txtBookPath.Text = Flat
                                                   Books.cmdScan.PerformClick()
                                                   Return DialogWatcher.Click(Dialog, "Read")
                                               End If
                                               ' Visible is read straight after Read, so the check
                                               ' shows the form stayed open; returning False then
                                               ' has the watcher close it.
                                               If Opened = 3 Then
                                                   Books.txtBookPath.Text = NewFolder()
                                                   Books.cmdScan.PerformClick()
                                                   Books.cmdRead.PerformClick()
                                                   StayedOpen = Books.Visible
                                                   Return False
                                               End If
                                               Listed = Books.ListFiles.Items.Count
                                               Books.txtBookPath.Text = Root
                                               Books.cmdScan.PerformClick()
                                               Nodes = String.Join(",", Books.TreeFolders.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                                               ' Novels holds only persuasion.rtf, so this preview
                                               ' is that file's, and it is read before later clicks
                                               ' replace it.
                                               ClickNode(Books, "Novels")
                                               RtfPreview = Books.txtPreview.Text
                                               ClickNode(Books, "Unsorted Books")
                                               Entries = String.Join(",", Books.ListZipContents.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                               ' Austen comes last, so the list, the preview and
                                               ' the rename below all work on emma.txt.
                                               ClickNode(Books, "Austen")
                                               Files = String.Join(",", Books.ListFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                               Preview = Books.txtPreview.Text
                                               ' A one-word author has no comma to swap and is
                                               ' expected to stay as typed.
                                               Books.txtAuthor.Text = "Austen"
                                               Books.cmdToggleComma.PerformClick()
                                               Toggled = Books.txtAuthor.Text
                                               Books.txtAuthor.Text = "Jane Austen"
                                               Books.txtTitle.Text = "Emma"
                                               Books.txtExt.Text = "txt"
                                               ' The file is expected to be renamed in place to
                                               ' "author - title.ext", taken from these three
                                               ' boxes.
                                               Books.cmdRename.PerformClick()
                                               Return DialogWatcher.Click(Dialog, "Read")
                                           End Function), Reader As TestReader = StartReader(New String() {}, "MyBookPath=" & Missing)
            Reader.tsmMyBooks.PerformClick()
            Assert.Equal(0, Listed)
            Assert.Equal("Austen,Novels,Unsorted Books", Nodes)
            Assert.Equal("first.txt,second.txt", Entries)
            Assert.Equal("emma.txt", Files)
            Assert.StartsWith("Emma Woodhouse, handsome, clever, and rich.", Preview)
            Assert.StartsWith("Anne Elliot of Kellynch Hall.", RtfPreview)
            Assert.DoesNotContain("{\rtf", RtfPreview)
            Assert.Equal("Austen", Toggled)
            Assert.True(File.Exists(Path.Combine(Root, "Austen", "Jane Austen - Emma.txt")))
            Assert.StartsWith("Jane Austen - Emma.txt (", Reader.Text)
            ' Page is a private field read by reflection; a real mouse click on Pages(1) checks
            ' that the reader still turns pages after the form has closed.
            Dim Pages() As PictureBox = Reader.Field(Of PictureBox())("Page")
            Assert.True(ClickTurnsThePage(Reader, Pages(1)))
            ' The watcher marks a dialog it answered; the same form shown again is a new dialog.
            Reader.Field(Of Form)("MyBooks").Tag = Nothing
            Reader.tsmMyBooks.PerformClick()
            Assert.Equal(Root, Reopened)
            ' No file was clicked; flat.txt is read because it is the first one listed after Scan.
            Assert.StartsWith("flat.txt (", Reader.Text)
            Reader.Field(Of Form)("MyBooks").Tag = Nothing
            Reader.tsmMyBooks.PerformClick()
            Assert.True(StayedOpen)
            ' The title still names flat.txt, so Read in the empty folder loaded nothing.
            Assert.StartsWith("flat.txt (", Reader.Text)
            Assert.True(ClickTurnsThePage(Reader, Pages(1)))
        End Using
    End Sub

    ''' <summary>
    ''' Export text writes beside the book with .ybtxt appended. The watcher clicks Export in the
    ''' image dialog and returns False so that dialog is then closed, and it answers Yes to every
    ''' other dialog, such as the delete confirmation.
    ''' </summary>
    <Fact>
    Public Sub ExportsWriteTheTextAndImagesAndDeleteErasesTheBook()
        Dim Book As String = MakeBook("pictured.html", "<p>A <b>pictured</b> book.</p><img src=""PIC.JPG""><img src=""PIC.JPG"">")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newtile1.jpg"), Path.Combine(Path.GetDirectoryName(Book), "PIC.JPG"))
        Dim Saved As String = NewFolder()
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If TypeOf Dialog Is Global.yBook2.frmExportImages Then
                                                   DialogWatcher.Click(Dialog, "Export")
                                                   Return False
                                               End If
                                               Return DialogWatcher.Click(Dialog, "Yes")
                                           End Function), Reader As TestReader = StartReader(Book, "Path=" & Saved)
            Reader.tsmExportText.PerformClick()
            Assert.Contains("<B>pictured</B> book.", File.ReadAllText(Book & ".ybtxt"))
            Reader.tsmExportImages.PerformClick()
            Assert.True(File.Exists(Path.Combine(Saved, "image2.png")))
            Reader.tsmDelete.PerformClick()
            ' After the delete, the window falls back to the title it shows with no book.
            Assert.False(File.Exists(Book))
            Assert.Equal("yBook2 (Unregistered Version)", Reader.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Each action writes an "Opening &lt;path&gt;" line to log.txt in the settings folder, and the
    ''' log is read once all four clicks are done.
    ''' </summary>
    <Fact>
    Public Sub FileActionsOpenWhatTheySayAndTheLogShowsIt()
        Dim Book As String = MakeBook("opened.txt", "One line. Two lines.")
        Using Reader As TestReader = StartReader(Book)
            Reader.tsmOpenFolder.PerformClick()
            Reader.ViewFileAsHTMLToolStripMenuItem.PerformClick()
            Reader.ViewLogFileToolStripMenuItem.PerformClick()
            Reader.ViewLogFileToolStripMenuItem.PerformClick()
            Dim Log As String = File.ReadAllText(Path.Combine(SettingsFolder, "log.txt"))
            Assert.Contains("Opening " & Path.GetDirectoryName(Book) & "/", Log)
            Assert.Contains("Opening " & Path.Combine(SettingsFolder, "log.txt"), Log)
            ' Match takes the first "Opening ... .txt" line that ends in a line feed. The folder
            ' line ends in a slash, and the HTML view was clicked before the log views, so its
            ' file comes first and must hold the book's text.
            Dim Html As String = Text.RegularExpressions.Regex.Match(Log, "Opening (\S+\.txt)" & vbLf).Groups(1).Value
            Assert.Contains("One line. Two lines.", File.ReadAllText(Html))
        End Using
    End Sub
End Class
