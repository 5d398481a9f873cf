Imports System.IO.Compression
Imports System.Reflection

''' <summary>
''' My Books, the exports and the file actions of the context menu.
''' </summary>
Public Class MyBooksTests
    Private Shared Sub ClickNode(ByVal Books As Global.yBook2.frmMyBooks, ByVal Name As String)
        Dim Node As TreeNode = Books.TreeView1.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = Name)
        Books.TreeView1.SelectedNode = Node
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Books.TreeView1, {New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    Private Shared Sub ClickFile(ByVal Books As Global.yBook2.frmMyBooks, ByVal Name As String)
        Dim Item As ListViewItem = Books.ListFiles.Items.Cast(Of ListViewItem).First(Function(i) i.Text = Name)
        Item.Focused = True
        Item.Selected = True
        WaitFor(Function() Not Books.TimerDisplayClicked.Enabled, 5)
    End Sub

    <Fact>
    Public Sub MyBooksScansPreviewsRenamesAndReads()
        Dim Root As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Root, "Austen", "Novels"))
        File.WriteAllText(Path.Combine(Root, "Austen", "emma.txt"), "Emma Woodhouse, handsome, clever, and rich.")
        File.WriteAllText(Path.Combine(Root, "Austen", "notes.doc"), "not a book")
        Using Archive As ZipArchive = ZipFile.Open(Path.Combine(Root, "stories.zip"), ZipArchiveMode.Create)
            Archive.CreateEntry("first.txt")
            Archive.CreateEntry("second.txt")
        End Using
        Dim Nodes As String = "", Files As String = "", Entries As String = "", Preview As String = ""
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is Global.yBook2.frmMyBooks Then Return False
                                               Dim Books As Global.yBook2.frmMyBooks = Dialog
                                               Nodes = String.Join(",", Books.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                                               ClickNode(Books, "Unsorted Books")
                                               ClickFile(Books, "stories.zip")
                                               Entries = String.Join(",", Books.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                               ClickNode(Books, "Austen")
                                               Files = String.Join(",", Books.ListFiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                               ClickFile(Books, "emma.txt")
                                               Preview = Books.txtPreview.Text
                                               Books.txtAuthor.Text = "Jane Austen"
                                               Books.txtTitle.Text = "Emma"
                                               Books.txtExt.Text = "txt"
                                               Books.cmdRename.PerformClick()
                                               Return DialogWatcher.Click(Dialog, "Read")
                                           End Function), Reader As TestReader = StartReader(New String() {}, "MyBookPath=" & Root)
            Reader.ToolStripMenuItem33.PerformClick()
            Assert.Equal("Austen,Novels,Unsorted Books", Nodes)
            Assert.Equal("first.txt,second.txt", Entries)
            Assert.Equal("emma.txt", Files)
            Assert.Equal("Emma Woodhouse, handsome, clever, and rich.", Preview.Trim)
            Assert.True(File.Exists(Path.Combine(Root, "Austen", "Jane Austen - Emma.txt")))
            Assert.StartsWith("Jane Austen - Emma.txt (", Reader.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExportsWriteTheTextAndImagesAndDeleteErasesTheBook()
        Dim Book As String = MakeBook("pictured.html", "<p>A <b>pictured</b> book.</p><img src=""PIC.JPG"">")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newtile1.jpg"), Path.Combine(Path.GetDirectoryName(Book), "PIC.JPG"))
        Dim Saved As String = NewFolder()
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If TypeOf Dialog Is Global.yBook2.frmExportImages Then
                                                   DirectCast(Dialog, Global.yBook2.frmExportImages).txtFolder.Text = Saved
                                                   DialogWatcher.Click(Dialog, "Export")
                                                   Return False
                                               End If
                                               Return DialogWatcher.Click(Dialog, "Yes")
                                           End Function), Reader As TestReader = StartReader(Book)
            Reader.tsmExportText.PerformClick()
            Assert.Contains("<B>pictured</B> book.", File.ReadAllText(Book & ".ybtxt"))
            Reader.tsmExportImages.PerformClick()
            Assert.True(File.Exists(Path.Combine(Saved, "image1.png")))
            Reader.tsmDelete.PerformClick()
            Assert.False(File.Exists(Book))
            Assert.Equal("yBook2 (Unregistered Version)", Reader.Text)
        End Using
    End Sub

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
            Dim Html As String = Text.RegularExpressions.Regex.Match(Log, "Opening (\S+\.txt)" & vbLf).Groups(1).Value
            Assert.Contains("One line. Two lines.", File.ReadAllText(Html))
        End Using
    End Sub
End Class
