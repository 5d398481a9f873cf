Imports SJLex

''' <summary>
''' SJLex lays text out as the reader uses it: New, TextToLex, then Reflow.
''' </summary>
Public Class LayoutTests
    ''' <summary>
    ''' Top and bottom borders are fixed at 20 and the page is 500 high, so 460 is left for lines,
    ''' as the spacing test below uses. Side sets both the left and the right border.
    ''' </summary>
    Private Shared Function Lay(ByVal Text As String, Optional ByVal Size As Single = 10, Optional ByVal Width As Single = 400,
                                Optional ByVal Side As Integer = 20, Optional ByVal Spacing As Single = 0) As clsLex
        Dim PageFont As New Font("DejaVu Sans", Size)
        Dim Borders As New clsBorders With {.Left = Side, .Right = Side, .Top = 20, .Bottom = 20}
        Dim Lex As New clsLex(PageFont, New SizeF(Width, 500), Borders)
        Lex.TextToLex(Text)
        ' Reflow is given the same font, size and borders that were passed to New, in the order
        ' New, TextToLex, Reflow.
        Lex.Reflow(PageFont, New SizeF(Width, 500), Borders, Spacing, True)
        Return Lex
    End Function

    Private Shared Function Lines(ByVal Lex As clsLex) As List(Of clsSentence)
        ' All pages' lines are flattened into one list in page order, so consecutive lines can be
        ' compared across page breaks.
        Return Lex.Cast(Of clsPage).SelectMany(Function(p) p.Cast(Of clsSentence)).ToList
    End Function

    Private Shared Function Book(Optional ByVal Extra As Func(Of Integer, String) = Nothing) As String
        ' Carriage returns are removed so that line ends reach TextToLex as LF only, as the
        ' example program also does.
        Return Paragraphs(30, Extra).Replace(vbCr, "")
    End Function

    <Fact>
    Public Sub ReaderShowsTheBookInPagesOfFullLines()
        Dim LongWord As New String("w"c, 150)
        Using New DialogWatcher
            ' Paragraph 2 is one 150-character word wider than any line. Each other paragraph i
            ' repeats "i" i times, giving words of many widths.
            Dim Reader As TestReader = StartReader(MakeBook("book.txt", Paragraphs(12, Function(i) If(i = 2, LongWord, New String("i"c, i)) & " ")))
            Try
                Dim Lex As clsLex = Global.yBook2.modGlobals.cLex
                ' Lay-out runs while the reader shows, so the test waits until there is more than
                ' one page and the label reads "N pp".
                Assert.True(WaitFor(Function() Lex.PageCount > 1 AndAlso Reader.lblPageNum.Text = Lex.PageCount & " pp"))
                ' The usable line width is the page picture's client width minus the border width.
                Assert.Equal(Reader.Field(Of PictureBox())("Page")(0).ClientSize.Width - Reader.Field(Of clsBorders)("cBorders").Width, Lex.MaxSentenceLength)
                Dim Space As Integer = TextRenderer.MeasureText(" ", Lex.PageFont).Width
                Dim All As List(Of clsSentence) = Lines(Lex)
                For i As Integer = 0 To All.Count - 2
                    ' colWords counts from 1, so this is the first word of the next line.
                    Dim NextWord As clsWord = All(i + 1).colWords(1)
                    ' Only lines of more than one word must fit, because a word wider than the
                    ' page sits alone on a line that overflows.
                    If All(i).colWords.Count > 1 Then Assert.True(All(i).Width <= Lex.MaxSentenceLength, All(i).Sentence)
                    ' A line ends early only at a paragraph end or when the next word, after the space its last
                    ' word lost, would not fit.
                    If Not All(i).EOP Then Assert.True(All(i).Width + Space + NextWord.Width - If(NextWord.Word.EndsWith(" "), Space, 0) > Lex.MaxSentenceLength, All(i).Sentence)
                Next
                Assert.Contains(All, Function(l) l.Sentence = LongWord)
            Finally
                Reader.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LineFeedEndsTheParagraphAndTheNextLineIsIndented()
        ' At width 200 the first paragraph wraps onto several lines, so the last three lines are
        ' "three", the blank line and "four five".
        Dim All As List(Of clsSentence) = Lines(Lay("alpha beta gamma delta epsilon zeta" & vbLf & "three" & vbLf & vbLf & "four five", Width:=200))
        Dim N As Integer = All.Count
        Assert.True(N > 4)
        Assert.Equal("  alpha beta gamma delta epsilon zeta", String.Join(" ", All.Take(N - 3).Select(Function(l) l.Sentence)))
        Assert.Equal({"  three", "", "  four five"}, All.Skip(N - 3).Select(Function(l) l.Sentence))
        ' The last four lines end paragraphs: the end of the first paragraph, "three", the blank
        ' line and "four five".
        Assert.Equal(Enumerable.Range(0, N).Select(Function(i) i >= N - 4), All.Select(Function(l) l.EOP))
        ' Only the first line of each paragraph is indented; the blank line at N - 2 is not.
        Assert.Equal(Enumerable.Range(0, N).Select(Function(i) i = 0 Or i = N - 3 Or i = N - 1), All.Select(Function(l) l.Indented))
    End Sub

    <Fact>
    Public Sub PagesFollowFontBordersAndSizeAndNoWordsGiveNoPage()
        Dim Pages As Integer = Lay(Book).PageCount
        Assert.True(Pages > 1)
        ' A bigger font or wider side borders fit fewer words per page, so the same book needs
        ' more pages.
        Assert.True(Lay(Book, Size:=14).PageCount > Pages)
        Assert.True(Lay(Book, Side:=80).PageCount > Pages)

        ' Laid out again at another size, or measured again, the same page gives the same lines.
        Dim Lex As clsLex = Lay(Book, Width:=300)
        Dim First As String = String.Concat(Lex.Cast(Of clsPage).Select(Function(p) p.Text))
        ' Reflowing at 500 wide and then back at 300 must give the same lines as the first lay-out
        ' at 300.
        Lex.Reflow(New SizeF(500, 500), True)
        Lex.Reflow(New SizeF(300, 500), True)
        Assert.Equal(First, String.Concat(Lex.Cast(Of clsPage).Select(Function(p) p.Text)))
        Lex.Reflow(Lex.PageFont, True)
        Assert.Equal(First, String.Concat(Lex.Cast(Of clsPage).Select(Function(p) p.Text)))

        Lex.Clear()
        ' After Clear there are no words, and reflowing then makes no page at all.
        Lex.Reflow(New SizeF(300, 500), True)
        Assert.Equal(0, Lex.PageCount)
    End Sub

    <Fact>
    Public Sub PageIndexFindsThePageThatHoldsTheCharacter()
        ' Each paragraph gets one word, such as "mark7x", that is unique in the book, so it can be
        ' found on exactly one page.
        Dim Lex As clsLex = Lay(Book(Function(i) "mark" & i & "x "))
        Dim Text As String = String.Concat(Lex.Cast(Of clsPage).Select(Function(p) p.Text))
        Assert.True(Lex.PageCount > 2)
        For i As Integer = 1 To 30
            ' InStr gives a position counted from 1, and PageIndex turns it into the page number
            ' that Page expects.
            Assert.Contains("mark" & i & "x", Lex.Page(Lex.PageIndex(InStr(Text, "mark" & i & "x"))).Text)
        Next
        ' A position past the end of the text gives the last page.
        Assert.Equal(Lex.PageCount, Lex.PageIndex(Text.Length + 100))
    End Sub

    <Fact>
    Public Sub BoldAndCentreMarkersCarryToTheirWords()
        Dim All As List(Of clsSentence) = Lines(Lay("plain <B>bold words</B> after" & vbLf & "<center>The Title</center>" & vbLf & "the end"))
        ' The <B> and <center> markers leave no text of their own on the lines.
        Assert.Equal({"  plain bold words after", "  The Title", "  the end"}, All.Select(Function(l) l.Sentence))
        Assert.Equal({False, True, False}, All.Select(Function(l) l.Centered))
        Assert.Equal("Regular Bold Bold Regular", String.Join(" ", All(0).Cast(Of clsWord).Select(Function(w) w.Style.ToString)))
    End Sub

    <Fact>
    Public Sub SentenceSpacingIsClampedAndSetsTheLinesPerPage()
        ' Each pair is the spacing asked for and the percent that should result. For example, 300
        ' is held at 250, -80 at -50, and 0 gives 10.
        For Each Pair As Integer() In {({0, 10}), ({30, 30}), ({300, 250}), ({-80, -50})}
            Dim Lex As clsLex = Lay(Book, Spacing:=Pair(0))
            ' The line height is the font height times (100 + percent) / 100, so a 30 percent
            ' spacing gives 1.3 font heights.
            Assert.True(Math.Abs(Lex.PageFont.Height * (100 + Pair(1)) / 100 - Lex.LineHeight) < 0.01, "spacing " & Pair(0))
            ' The lines on a page are the 460 units between the borders divided by the line
            ' height, rounded down.
            Assert.Equal(CInt(Math.Floor(460 / Lex.LineHeight)), Lex.Page(1).SentenceCount)
        Next
    End Sub
End Class
