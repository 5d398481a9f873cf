Imports Lex = yBook2.modGlobals

''' <summary>
''' Reading an open book in frmMain: keys, toolbar and context menu as the window joins them.
''' </summary>
Public Class ReaderTests
    ''' <summary>
    ''' A book of 40 paragraphs; paragraphs 5, 20 and 35 hold the word "zebra".
    ''' </summary>
    Private Shared Function LongBook(Optional ByVal Name As String = "long.txt") As String
        ' Paragraph i gets the word when i Mod 15 = 5, which within 1 to 40 holds only for 5, 20
        ' and 35.
        Return MakeBook(Name, Paragraphs(40, Function(i) If(i Mod 15 = 5, "A zebra. ", "")))
    End Function

    ''' <summary>
    ''' Gives the page that holds Word for the Occurrence-th time, counting from zero over pages 1
    ''' to PageCount. A page holding the word twice counts once, and too few pages make ElementAt
    ''' throw.
    ''' </summary>
    Private Shared Function PageOf(ByVal Word As String, ByVal Occurrence As Integer) As Integer
        Return Enumerable.Range(1, Lex.cLex.PageCount).Where(Function(p) Lex.cLex.Page(p).Text.Contains(Word)).ElementAt(Occurrence)
    End Function

    <Fact>
    Public Sub TurningForwardAndBackKeepsTheLeftPageEven()
        Using Reader As TestReader = StartReader(LongBook())
            Dim Count As Integer = Lex.cLex.PageCount
            ' More than six pages keep the moves below inside the book.
            Assert.True(Count > 6)
            Reader.Press(Keys.Right)
            ' Right has turned to page 2 and M goes on to 4; Space then goes back to 2.
            Reader.Press(Keys.M)
            Assert.Equal(4, Reader.CurrentPage)
            Reader.Press(Keys.Space)
            Assert.Equal(2, Reader.CurrentPage)
            ' Count presses of PageDown are more than enough to reach the end, where the left page
            ' stays even: 13 pages end on 12, and 14 pages end on 14. Z then goes back one spread,
            ' for example from 12 to 10.
            For i As Integer = 1 To Count
                Reader.Press(Keys.PageDown)
            Next
            Assert.Equal(Count - Count Mod 2, Reader.CurrentPage)
            Reader.Press(Keys.Z)
            Assert.Equal(Count - Count Mod 2 - 2, Reader.CurrentPage)
        End Using
    End Sub

    <Fact>
    Public Sub AnimatedTurnAndSinglePageModeTurnOnePageOrTwo()
        ' InstantPageTurn=False makes the turn animated, yet Right still lands on page 2 by the
        ' time Press returns. Switching to single-page mode shows exactly one dialog, which is
        ' closed unanswered, and Right then turns a single page.
        Using Watcher As New DialogWatcher, Reader As TestReader = StartReader(LongBook(), "InstantPageTurn=False")
            Reader.Press(Keys.Right)
            Assert.Equal(2, Reader.CurrentPage)
            Reader.Press(Keys.D1)
            Assert.True(Lex.SinglePageMode)
            Assert.Single(Watcher.Seen)
            Dim Before As Integer = Reader.CurrentPage
            Reader.Press(Keys.Right)
            Assert.Equal(Before + 1, Reader.CurrentPage)
            Reader.Press(Keys.D2)
            Assert.False(Lex.SinglePageMode)
        End Using
    End Sub

    ''' <summary>
    ''' The picture on the one page of single-page mode, Page(0).
    ''' </summary>
    Private Shared Function SinglePagePicture(ByVal Reader As TestReader) As Byte()
        ' Gives the image as PNG bytes so two renderings compare byte for byte; an empty picture
        ' box would throw.
        Using Picture As New MemoryStream
            Reader.Field(Of PictureBox())("Page")(0).Image.Save(Picture, Imaging.ImageFormat.Png)
            Return Picture.ToArray
        End Using
    End Function

    <Fact>
    Public Sub GoToPageShowsThePickedPageOnAnEvenLeftPageOrAlone()
        ' Only the go-to-page dialog is answered, with 5 each time; any other dialog is closed.
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is Global.yBook2.frmPageNav Then Return False
                                               DirectCast(Dialog, Global.yBook2.frmPageNav).nudPage.Value = 5
                                               Return DialogWatcher.Click(Dialog, "OK")
                                           End Function), Reader As TestReader = StartReader(MakeBook("longer.txt", Paragraphs(80)))
            Reader.Press(Keys.G)
            ' Page 5 in two-page mode shows the spread whose left page is 4.
            Assert.Equal(4, Reader.CurrentPage)
            Reader.Press(Keys.D1)
            Reader.Press(Keys.G)
            Dim Shown() As Byte = SinglePagePicture(Reader)
            ' A turn away and back draws the page chosen on the one page shown.
            Reader.Press(Keys.Right)
            Reader.Press(Keys.Left)
            ' After the turn away and back, CurrentPage reads 4 and the picture must equal the one
            ' captured before.
            Assert.Equal(4, Reader.CurrentPage)
            Assert.Equal(Shown, SinglePagePicture(Reader))
        End Using
    End Sub

    <Fact>
    Public Sub SearchGoesToEachPageHoldingTheTermAndStopsAtTheEnds()
        Using Watcher As New DialogWatcher, Reader As TestReader = StartReader(LongBook())
            ' The term is upper case while the pages hold it in lower case, so N is expected to
            ' match regardless of case.
            Reader.lblSearch.Text = "ZEBRA"
            For i As Integer = 0 To 2
                Reader.Press(Keys.N)
                Assert.Equal(PageOf("zebra", i), Reader.CurrentPage)
            Next
            ' A fourth N stays on the last match and shows a dialog ending "No more matches"; P
            ' then goes back one match.
            Reader.Press(Keys.N)
            Assert.Equal(PageOf("zebra", 2), Reader.CurrentPage)
            Assert.Contains(Watcher.Seen, Function(s) s.EndsWith("No more matches"))
            Reader.Press(Keys.P)
            Assert.Equal(PageOf("zebra", 1), Reader.CurrentPage)
        End Using
    End Sub

    <Fact>
    Public Sub FontChangesReflowAndKeepTheReadingPlace()
        Using Watcher As New DialogWatcher(AddressOf PickFontOrSize), Reader As TestReader = StartReader(LongBook())
            Reader.Press(Keys.Right)
            Reader.Press(Keys.Right)
            ' Place is the last character on the current page. After the font gets bigger, the
            ' page holding it must be the current page or the next one.
            Dim Place As Integer = Lex.cLex.Page(Reader.CurrentPage).CharLast
            Dim FirstPageEnd As Integer = Lex.cLex.Page(1).CharLast
            Reader.cmdBiggerFont.PerformClick()
            ' Bigger type fits fewer characters, so page 1 ends earlier.
            Assert.True(Lex.cLex.Page(1).CharLast < FirstPageEnd)
            Assert.InRange(Lex.cLex.PageIndex(Place) - Reader.CurrentPage, 0, 1)
            Reader.lblFontsize.PerformClick()
            Assert.Equal(16, Lex.cLex.PageFont.SizeInPoints)
            Reader.tssFontName.PerformClick()
            Assert.Equal("DejaVu Sans", Lex.cLex.PageFont.Name)
            Assert.True(ClickTurnsThePage(Reader, Reader.Field(Of PictureBox())("Page")(1)))
        End Using
    End Sub

    ''' <summary>
    ''' Answers the font-size prompt with 16 and the font dialog with DejaVu Sans from all fonts.
    ''' </summary>
    Private Shared Function PickFontOrSize(ByVal Dialog As Form) As Boolean
        ' Show-all is checked before the pick so the wanted font is in the list. Any dialog that
        ' isn't the font selector is taken for the size prompt.
        If TypeOf Dialog Is Global.yBook2.frmFontSel Then
            Dim Fonts As Global.yBook2.frmFontSel = Dialog
            Fonts.optShowAll.Checked = True
            Fonts.lstFonts.SelectedItem = "DejaVu Sans"
            Return DialogWatcher.Click(Dialog, "OK")
        End If
        ' The first TextBox in depth-first order gets 16; with none, First throws and the
        ' watcher's Catch closes the dialog.
        DialogWatcher.Controls(Of TextBox)(Dialog).First.Text = "16"
        Return DialogWatcher.Click(Dialog, "OK")
    End Function

    <Fact>
    Public Sub FormattingSwitchesReloadTheBookWithTheirRule()
        ' The underscores, straight quotes and blank line give the underscore, smart-quote and
        ' double-space switches something to change.
        Dim Book As String = MakeBook("rules.txt", "An _odd_ ""quoted"" line." & vbCrLf & vbCrLf & "Second line.")
        Using Reader As TestReader = StartReader(Book)
            Dim Lines As Integer = Lex.cLex.Page(1).SentenceCount
            Reader.tsmUnderscoreToItal.PerformClick()
            Assert.Equal(FontStyle.Italic, Words().First(Function(w) w.Word.StartsWith("odd")).Style)
            Reader.tsmUseSmartQuotes.PerformClick()
            Assert.Contains(ChrW(&H201C) & "quoted" & ChrW(&H201D), PagesText())
            Reader.tsmDoubleSpace.PerformClick()
            ' Double spacing adds lines to page 1.
            Assert.True(Lex.cLex.Page(1).SentenceCount > Lines)
            Reader.tsmFormatPara.PerformClick()
            Assert.False(Lex.gReformat)
            Reader.tsmJustify.PerformClick()
            Reader.tsmIndentPara.PerformClick()
            ' Clicking Indent paragraphs after Justify is expected to leave Justify unchecked.
            Assert.False(Reader.tsmJustify.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarAndBlankDesktopToggle()
        Using Reader As TestReader = StartReader(LongBook())
            ' B toggles the toolbar and H toggles the blank form fBlank; pressing each twice
            ' returns to the start.
            Reader.Press(Keys.B)
            Assert.False(Reader.ToolStrip1.Visible)
            Reader.Press(Keys.B)
            Assert.True(Reader.ToolStrip1.Visible)
            Reader.Press(Keys.H)
            Assert.True(Reader.Field(Of Form)("fBlank").Visible)
            Reader.Press(Keys.H)
            Assert.False(Reader.Field(Of Form)("fBlank").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PageSetupStoresItsChoicesAndLaysTheBookOutAgain()
        ' The reader starts without the fourth texture's file.
        Dim Tile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "newtile4.jpg")
        ' The file is moved back once the reader has started, so only startup runs without it.
        File.Move(Tile, Tile & ".gone")
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               ' Every dialog is cast to the page-setup form; any
                                               ' other kind would throw in the cast and be closed
                                               ' by the watcher.
                                               Dim Setup As Global.yBook2.frmPageSetup = Dialog
                                               Setup.nudLeft.Value = 120
                                               Setup.optPlain.Checked = True
                                               Setup.chkNoLocation.Checked = True
                                               Return DialogWatcher.Click(Dialog, "OK")
                                           End Function), Reader As TestReader = StartReader(LongBook())
            File.Move(Tile & ".gone", Tile)
            Dim Width As Single = Lex.cLex.MaxSentenceLength
            Reader.tsmPageSetup.PerformClick()
            ' Setting the left border to 120 is expected to shrink the line width by 100. The
            ' plain option gives texture -1, and both values are written to the settings.
            Assert.Equal(Width - 100, Lex.cLex.MaxSentenceLength)
            Assert.Equal(-1, Lex.TextureNum)
            Assert.True(Lex.DisableLocationIndicator)
            Assert.Equal(120, LibLorbetoWin.Globals.cSettings.sGet("YB2LeftBorder", 0))
            Assert.Equal(-1, LibLorbetoWin.Globals.cSettings.sGet("TextureNum", 0))
        End Using
    End Sub

    <Fact>
    Public Sub BookmarksComeBackOnReopenAndEraseAllEmptiesThem()
        ' A comma in the file name checks that the bookmark is kept and found under that name.
        Dim Book As String = LongBook("long, with a comma.txt")
        ' Every dialog gets Yes, including the erase confirmation.
        Using Watcher As New DialogWatcher(Function(Dialog) DialogWatcher.Click(Dialog, "Yes")), Reader As TestReader = StartReader(Book)
            Reader.Press(Keys.Right)
            Reader.Press(Keys.Right)
            Reader.tsmSetBookmark.PerformClick()
            ' Loading another book and then this one again must come back to page 4, where the
            ' bookmark was set.
            Reader.LoadFile(MakeBook("other.txt", "Another book."))
            Reader.LoadFile(Book)
            Assert.Equal(4, Reader.CurrentPage)
            Reader.tsmEraseAllBookmarks.PerformClick()
            ' Erasing all bookmarks leaves the bookmarks file with only its section header.
            Assert.Equal("[Settings]", File.ReadAllText(Path.Combine(SettingsFolder, "BookMarks.ini")).Trim)
        End Using
    End Sub

    <Fact>
    Public Sub BooksOpenFromTheLoadDialogAReloadAndTheClipboard()
        Dim Book As String = MakeBook("picked.txt", "A picked book.")
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               ' Every dialog is taken for the file picker and
                                               ' given the book's path.
                                               DirectCast(Dialog, Global.yBook2.frmPickFile).Filename = Book
                                               Return DialogWatcher.Click(Dialog, "OK")
                                           End Function), Reader As TestReader = StartReader(New String() {})
            Reader.Press(Keys.L)
            Assert.StartsWith("picked.txt (", Reader.Text)
            File.WriteAllText(Book, "The same book, changed.")
            ' Ctrl+L reloads the file from disk, so the changed text shows.
            Reader.Press(Keys.L Or Keys.Control)
            Assert.Contains("changed", PagesText())
            Clipboard.SetText("Words <b>from</b> the clipboard." & vbCrLf & "A second paragraph.")
            Reader.tsmReadFromClipboard.PerformClick()
            ' The tags are stripped from the text, each clipboard line becomes a paragraph, and
            ' the word inside <b> is bold.
            Assert.Equal("Words from the clipboard.|A second paragraph.|", ParagraphText())
            Assert.Equal(FontStyle.Bold, Words().First(Function(w) w.Word.StartsWith("from")).Style)
            Clipboard.Clear()
            Reader.tsmReadFromClipboard.PerformClick()
            ' With the clipboard empty, the reader returns to its no-book title.
            Assert.Equal("yBook2 (Unregistered Version)", Reader.Text)
        End Using
    End Sub
End Class
