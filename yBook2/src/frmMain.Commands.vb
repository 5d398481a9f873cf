' Handles the reader window's commands: page-turn animations and paging, font and formatting
' toggles, loading a book from a dialog, the clipboard or a drag-and-drop, deleting the open file,
' and text search. All page drawing goes through PlotOnPage, which renders one page of cLex into a
' bitmap through a new clsPrintPage held in PagePrinter; that object's AddImage event places
' pictures on the page. Several commands check and set the shared Working flag so that a second
' command cannot start while one is running. Changes that alter the layout save the bookmark
' first, then reload the file or reflow it before the pages are redrawn.
Option Explicit On
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports SJLex
Imports LibLorbeto
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Animates turning the left page back one spread: the page on display is squeezed toward its
    ''' right edge and shaded while page CurrentPage - 2 is uncovered beneath it. CurrentPage itself
    ''' is not changed here. With InstantPageTurn set, the new page is drawn straight into the
    ''' current image with no animation.
    ''' </summary>
    Private Sub TurnLeftPageToPrev()
        Dim PageCopy As Bitmap
        Dim OldPage As Bitmap
        Dim Frame As Bitmap
        Dim PageW As Integer
        Dim PageH As Integer
        Dim G As Graphics
        Dim w As Integer, sleeptime As Integer
        Dim WhichPage As Integer

        ' On page 0 there is no earlier spread to show.
        If CurrentPage <= 0 Then Return

        WhichPage = ePages.Left
        If InstantPageTurn Then
            With Page(WhichPage)
                ' The displayed bitmap is passed ByRef, so PlotOnPage draws into it in place, or
                ' swaps in a new bitmap when it is Nothing or of another size, and the result is
                ' put back on the control.
                PageCopy = CType(Page(WhichPage).Image, Bitmap)
                PlotOnPage(PageCopy, ePages.Left, CurrentPage - 2)
                .Image = PageCopy
            End With
            Return
        End If
        PageW = Page(WhichPage).Width
        PageH = Page(WhichPage).Height

        TransparentPageTurnColours()
        ' The target page is rendered in full before the animation, so each frame only copies
        ' bitmaps.
        PageCopy = New Bitmap(PageW, PageH)
        PlotOnPage(PageCopy, ePages.Left, CurrentPage - 2)

        sleeptime = PageSweepDelay
        ' capture an image of the left page with the text
        OldPage = New Bitmap(PageW, PageH)
        ' The shown image is copied into OldPage because the control's image is replaced by Frame
        ' during the loop; the original is disposed once the turn ends.
        Dim Shown As Image = Page(WhichPage).Image
        G = Graphics.FromImage(OldPage)
        G.DrawImage(Shown, 0, 0)
        G.Dispose()


        Frame = New Bitmap(PageW, PageH)
        ' With PageW 400 and PageTurnW 40, w takes 0, 40, ..., 400, giving eleven frames, and the
        ' last leaves the old page zero wide. The delay starts at PageSweepDelay and drops by one
        ' per frame down to 1, so the sweep speeds up: a delay of 10 gives 10, 9, ..., 1, 1.
        For w = 0 To PageW Step PageTurnW
            ' Each frame repaints all of Frame, so nothing from the previous frame remains.
            G = Graphics.FromImage(Frame)
            G.DrawImage(picTexture.BackgroundImage, 0, 0) ' Draw background texture using standard paper colour
            G.DrawImage(PageCopy, 0, 0) ' draw newly opened page seamlessly on top
            ' The old page is scaled into the strip from w to the right edge rather than clipped,
            ' so it appears to fold toward the spine.
            G.DrawImage(picTexture.BackgroundImage, w, 0, PageW - w, PageH) ' draw background texture on the uncovered part
            G.DrawImage(OldPage, w, 0, PageW - w, PageH) ' draw the old page on the uncovered part
            G.FillRectangle(PageTurnBrush, New Rectangle(w, 0, PageW - w, PageH)) ' a darker shade
            ' No edge line is drawn at w = 0, where the fold has not started.
            If w > 0 Then
                G.DrawLine(PageTurnPen, w, 0, w, PageH)
            End If
            G.Dispose()
            ' The same Frame bitmap is handed to the control on every pass, so no bitmap is
            ' created per frame.
            Page(WhichPage).Image = Frame
            MakeShadeDarker()
            cDelay.DoEvents()
            cDelay.Sleep(sleeptime)
            If sleeptime > 1 Then sleeptime -= 1
        Next

        ' now put the new page in place
        Page(WhichPage).Image = PageCopy
        Frame.Dispose()
        OldPage.Dispose()
        Shown.Dispose()
    End Sub

    ''' <summary>
    ''' Mirror of TurnLeftPageToPrev for the right page: page CurrentPage - 1 is drawn squeezed into
    ''' the strip from the left edge to w, growing over the old page until it fills the page, and
    ''' the edge line is drawn on every frame. It needs CurrentPage of at least 2 and also leaves
    ''' CurrentPage unchanged.
    ''' </summary>
    Private Sub TurnRightPageToPrev()
        Dim PageCopy As Bitmap
        Dim OldPage As Bitmap
        Dim Frame As Bitmap
        Dim PageW As Integer
        Dim PageH As Integer
        Dim G As Graphics
        Dim w As Integer, sleeptime As Integer
        Dim WhichPage As Integer

        If CurrentPage <= 1 Then Return

        WhichPage = ePages.Right
        If InstantPageTurn Then
            With Page(WhichPage)
                PageCopy = CType(Page(WhichPage).Image, Bitmap)
                PlotOnPage(PageCopy, ePages.Right, CurrentPage - 1)
                .Image = PageCopy
            End With
            Return
        End If
        PageW = Page(WhichPage).Width
        PageH = Page(WhichPage).Height

        SolidPageTurnColours()


        PageCopy = New Bitmap(PageW, PageH)
        PlotOnPage(PageCopy, ePages.Right, CurrentPage - 1)

        sleeptime = PageSweepDelay
        ' capture an image of the right page with the text
        OldPage = New Bitmap(PageW, PageH)
        Dim Shown As Image = Page(WhichPage).Image
        G = Graphics.FromImage(OldPage)
        G.DrawImage(Shown, 0, 0)
        G.Dispose()


        Frame = New Bitmap(PageW, PageH)
        For w = 0 To PageW Step PageTurnW
            G = Graphics.FromImage(Frame)

            G.DrawImage(picTexture.BackgroundImage, 0, 0) ' Draw background texture using standard paper colour
            G.DrawImage(OldPage, 0, 0) ' draw the old page on the top of it
            ' At w = 0 this strip is empty, so the first frame shows only the old page.
            G.DrawImage(picTexture.BackgroundImage, 0, 0, w, PageH) ' draw background texture on top of it using standard paper colour
            G.DrawImage(PageCopy, 0, 0, w, PageH) ' draw newly opened page seamlessly on top
            G.FillRectangle(PageTurnBrush, New Rectangle(0, 0, w, PageH)) ' a darker shade
            G.DrawLine(PageTurnPen, w, 0, w, PageH)
            G.Dispose()
            Page(WhichPage).Image = Frame
            cDelay.DoEvents()
            ' Here the shade is made lighter each frame, where the left-page turn makes it darker.
            MakeShadeLighter()
            cDelay.Sleep(sleeptime)
            If sleeptime > 1 Then sleeptime -= 1
        Next

        ' now put the new page in place
        Page(WhichPage).Image = PageCopy
        Frame.Dispose()
        OldPage.Dispose()
        Shown.Dispose()
    End Sub

    ''' <summary>
    ''' Single-page mode moves forward by one page rather than by a spread and redraws it on the
    ''' left page control, stopping at NumberPages.
    ''' </summary>
    Private Sub SinglePageNext()
        Dim PageCopy As Bitmap
        If CurrentPage >= cLex.NumberPages Then Return

        CurrentPage += 1
        With Page(0)
            PageCopy = CType(Page(0).Image, Bitmap)
            PlotOnPage(PageCopy, ePages.Left, CurrentPage)
            .Image = PageCopy
        End With
    End Sub

    ''' <summary>
    ''' Backward counterpart that stops at page 0, which PlotOnPage shows as the cover or the title
    ''' page.
    ''' </summary>
    Private Sub SinglePagePrev()
        Dim PageCopy As Bitmap
        If CurrentPage <= 0 Then Return

        CurrentPage -= 1
        With Page(0)
            PageCopy = CType(Page(0).Image, Bitmap)
            PlotOnPage(PageCopy, ePages.Left, CurrentPage)
            .Image = PageCopy
        End With
    End Sub

    ''' <summary>
    ''' Raised by PagePrinter while DisplayPage lays out a page; LineNumber is the text line the
    ''' picture starts on. Errors are logged, and execution resumes at the next statement.
    ''' </summary>
    Private Sub PagePrinter_AddImage(ByVal PageIndex As Integer, ByVal ImageIndex As Integer, ByVal LeftBorder As Single, ByVal LineNumber As Integer) Handles PagePrinter.AddImage
        On Error GoTo ErrHandler
        Dim ImageLeft As Single
        Dim ImageTop As Single


        ' Centre the image: a page 400 wide and an image 300 wide give ImageLeft 50. The top is the
        ' border plus whole lines: Top 20, LineNumber 3 and LineHeight 18 give 74.
        ImageLeft = CSng((Page(PageIndex).Width - Images(ImageIndex).Width) / 2)
        ImageTop = cBorders.Top + LineNumber * cLex.LineHeight
        PagePrinter.PaintPictureBox(Page(PageIndex), Images(ImageIndex), ImageLeft, ImageTop)
        Return

ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Renders page PageToShow of cLex into B for page control WhichPage and returns True, or logs
    ''' and returns False if anything throws. B is ByRef: a Nothing bitmap, or one whose size
    ''' differs from the control's client area, is replaced, so callers must use the bitmap they get
    ''' back.
    ''' </summary>
    Private Function PlotOnPage(ByRef B As Bitmap, ByVal WhichPage As ePages, ByVal PageToShow As Integer) As Boolean
        Dim clr As Color, PageW As Integer, PageH As Integer
        Dim PageSettings As clsPageSettings
        Try
            Page(WhichPage).BackgroundImage = picTexture.BackgroundImage
            ' With a texture in use, the back colour is fully transparent so the texture set on
            ' the control shows through; with TextureNum below zero the plain PaperColour is used.
            If TextureNum < 0 Then
                clr = PaperColour
            Else
                clr = Color.FromArgb(0, 255, 255, 255)
            End If
            ' Draws page number PageToShow on the page WhichPage (0=left, 1=right)
            If PageToShow <= 0 Or PageToShow > cLex.NumberPages Then
                If WhichPage = ePages.Left Then
                    If Not FileLoaded Then
                        DrawTitlePage()
                    Else
                        ShowCover(B)
                    End If
                End If
                Return True
            End If

            PageW = Page(WhichPage).ClientSize.Width
            PageH = Page(WhichPage).ClientSize.Height

            PageSettings = New clsPageSettings
            If B Is Nothing Then
                B = New Bitmap(PageW, PageH)
            Else
                If B.Width <> PageW Or B.Height <> PageH Then
                    B = New Bitmap(PageW, PageH)
                End If

            End If
            ' A new printer is made per page and stored in the PagePrinter field, whose AddImage
            ' event is handled by PagePrinter_AddImage, so pictures are placed through that
            ' handler during DisplayPage.
            PagePrinter = New clsPrintPage
            PageSettings.PageIndex = CShort(WhichPage)
            PageSettings.PageNumToShow = PageToShow
            ' Justify, indent and the search text are read from the menus and label at draw time,
            ' so a change to them shows on the next redraw.
            PageSettings.Justified = tsmJustify.Checked
            PageSettings.Indented = tsmIndentPara.Checked
            PageSettings.SearchString = lblSearch.Text
            PageSettings.BackColour = clr
            PageSettings.ForeColour = InkColour
            PageSettings.Borders = cBorders
            PageSettings.TextFont = CurrentFont
            PagePrinter.DisplayPage(PageSettings, B, cLex)
            DisplayPageLocation()
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo ErrHandler

        ' Only a close started by the user runs Quit, and only when no command is Working; other
        ' close reasons skip it.
        If Not Working Then
            If eventArgs.CloseReason = CloseReason.UserClosing Then

                Quit()
            End If
        End If
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The Working guard stops a font change from starting while another command runs.
        If Working Then Return
        Working = True
        ChooseNewFont()
        Working = False
    End Sub

    Private Sub GetNewFontSize()
        Dim N As Integer
        On Error GoTo ErrHandler
        If Working Then Return
        Working = True
        ' Val reads the leading number of the reply, and Cancel or non-numeric text gives 0. Only
        ' sizes 7 to 48 are applied: "12.6" becomes 13, while "6" or an empty reply is ignored.
        N = CInt(Val(InputBox("Enter the font size", , CStr(CurrentFont.SizeInPoints))))
        If N > 6 And N <= 48 Then
            ChangeFontSize(N, False)
        End If
        Working = False
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmAbout.Click
        ShowAbout()
    End Sub
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmExit.Click
        Quit()
    End Sub

    Public Sub mnuColours_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ShowSettings()
    End Sub

    Public Sub tsmFormatPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmFormatPara.Click
        On Error GoTo ErrHandler
        ' The flag is set from the menu's state before it flips, so LoadFile already sees the new
        ' value; the check mark is toggled afterwards. The position is bookmarked before the
        ' reload. This is the one toggle here that writes its setting to cSettings.
        If Not tsmFormatPara.Checked Then
            gReformat = True
        Else
            gReformat = False
        End If
        If Not CurrentFilename = "" Then
            SaveBookMark()
            LoadFile(CurrentFilename)
        End If
        tsmFormatPara.Checked = Not (tsmFormatPara.Checked)
        cSettings.sSet("Reformat", gReformat)
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub tsmUseSmartQuotes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmUseSmartQuotes.Click
        On Error GoTo ErrHandler
        ' Same pattern as tsmFormatPara_Click, but SmartQuotes is not stored in cSettings.
        If Not tsmUseSmartQuotes.Checked Then
            SmartQuotes = True
        Else
            SmartQuotes = False
        End If
        If Not CurrentFilename = "" Then
            SaveBookMark()
            LoadFile(CurrentFilename)
        End If
        tsmUseSmartQuotes.Checked = Not (tsmUseSmartQuotes.Checked)
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub tsmAutoLoadMostRecent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmAutoLoadMostRecent.Click
        ' Only the check mark changes here.
        tsmAutoLoadMostRecent.Checked = Not (tsmAutoLoadMostRecent.Checked)
    End Sub

    Public Sub tsmUnderscoreToItal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmUnderscoreToItal.Click
        On Error GoTo ErrHandler

        ' Same set, reload, then toggle pattern for UnderScoresAsItalics.
        If Not tsmUnderscoreToItal.Checked Then
            UnderScoresAsItalics = True
        Else
            UnderScoresAsItalics = False
        End If
        If Not CurrentFilename = "" Then
            SaveBookMark()
            LoadFile(CurrentFilename)
        End If
        tsmUnderscoreToItal.Checked = Not (tsmUnderscoreToItal.Checked)
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub tsmDoubleSpace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmDoubleSpace.Click
        On Error GoTo ErrHandler

        ' Same set, reload, then toggle pattern for ExtraParagraphLine.
        If Not tsmDoubleSpace.Checked Then
            ExtraParagraphLine = True
        Else
            ExtraParagraphLine = False
        End If
        If Not CurrentFilename = "" Then
            SaveBookMark()
            LoadFile(CurrentFilename)
        End If
        tsmDoubleSpace.Checked = Not (tsmDoubleSpace.Checked)
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub mnuGoto_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmGotoPage.Click
        GotoPage()
    End Sub

    Public Sub mnuHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmHelp.Click
        Help()
    End Sub

    Public Sub mnuJustified_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmJustify.Click
        ' Justification changes the line layout, so the text is reflowed before the redraw; the
        ' indent handler below only redraws.
        SetJustify(Not (tsmJustify.Checked))
        SaveBookMark()
        Reflow(False)
        DrawPages()
    End Sub

    Public Sub mnuIndentParagraphs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmIndentPara.Click
        SetIndent(Not (tsmIndentPara.Checked))
        SaveBookMark()
        DrawPages()
    End Sub

    ''' <summary>
    ''' Loads the clipboard text as a book by writing it to a temporary .html file under DATAPATH,
    ''' loading that file and then erasing it.
    ''' </summary>
    Public Sub mnuReadFromClipboard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmReadFromClipboard.Click
        Dim sFile As String
        Dim r As Random
        On Error GoTo ErrHandler
        If Working Then Return
        Working = True
        RedShape()
        ' Masking with Integer.MaxValue keeps the low 31 bits of the tick count, so CInt cannot
        ' overflow.
        r = New Random(CInt(Now.Ticks And Integer.MaxValue))
        SaveBookMark()
        ' Names temp_0.html to temp_99999.html are tried at random until one does not exist, so no
        ' existing file is overwritten.
        Do
            sFile = Path.Combine(DATAPATH, "temp_" & CStr(r.Next(0, 100000)) & ".html")
        Loop Until Not cFile.FileExists(sFile)
        cFile.WriteTextFile(sFile, My.Computer.Clipboard.GetText(), False)
        LoadFile(sFile)
        cFile.EraseFile(sFile)
        Working = False
        Return
ErrHandler:
        ' Working is cleared before resuming so that a failure does not block later commands.
        Working = False
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub mnuLoad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        LoadClick()
    End Sub

    Public Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SaveText()
    End Sub

    Public Sub mnuSelectFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmChangeFont.Click
        ChooseNewFont()
    End Sub

    Public Sub mnuEraseFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmDelete.Click
        Dim r As Integer
        On Error GoTo ErrHandler
        If Working Then Return
        Working = True
        ' After a Yes answer the open file is deleted from disk, the file name and loaded flag are
        ' cleared, and the title page is shown.
        If Not CurrentFilename = "" Then
            r = MsgBox(cLang.GetTranslation("Do you really want to erase") & " " & CurrentFilename & " " & cLang.GetTranslation("from your hard disk?"), MsgBoxStyle.YesNo)
            If r = MsgBoxResult.Yes Then
                Kill(CurrentFilename)
                CurrentFilename = ""
                FileLoaded = False
                DrawTitlePage()
                lblPageNum.Text = ""
            End If
        End If
        Working = False
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub Page_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        ' The page control's Tag holds its index, with 0 for the left page. Only the left mouse
        ' button turns pages.
        Dim PageIndex As Short = CShort(eventSender.tag)
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Left Then
            ' In single-page mode a click goes forward and Ctrl+click goes back; with two pages,
            ' the side clicked sets the direction.
            If SinglePageMode Then
                If My.Computer.Keyboard.CtrlKeyDown Then
                    ShowPrevPage()
                Else
                    ShowNextPage()
                End If
            Else
                If PageIndex = ePages.Left Then
                    ShowPrevPage()
                Else
                    ShowNextPage()
                End If
            End If
        End If

    End Sub

    Private Sub Page_DragEnter(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file drops are accepted, and only as copies.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Page_DragDrop(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim filename As String
        Dim files() As String

        e.Effect = DragDropEffects.None
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            ' Get the file names.
            files = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            ' Only the first dropped file is loaded, because Exit Sub leaves the loop after it.
            For Each filename In files
                LoadFile(filename)
                Exit Sub
            Next
        End If
    End Sub

    ''' <summary>
    ''' A size of zero is ignored, and so is an unchanged size unless ForceIt is set. SetFont may
    ''' refuse the size, so the result is checked before reflowing: with a 12-point font and a
    ''' request for 60, SetFont keeps 12 and nothing more happens. With pages loaded, the bookmark
    ''' is saved and the text reflowed; otherwise the title page is redrawn.
    ''' </summary>
    Private Sub ChangeFontSize(ByVal NewFontSize As Integer, ByVal ForceIt As Boolean)
        On Error GoTo ErrHandler
        If NewFontSize = 0 Then Return
        If Not ForceIt And NewFontSize = CurrentFont.SizeInPoints Then Return
        SetFont(CurrentFont.Name, NewFontSize)
        If CurrentFont.SizeInPoints = NewFontSize Then
            If cLex.NumberPages > 0 Then
                SaveBookMark()
                Reflow(False)
            Else
                DrawTitlePage()
            End If
        End If

        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Switches the typeface at the current size, then reflows or redraws the title page the same
    ''' way ChangeFontSize does.
    ''' </summary>
    Private Sub ChangeFontStyle(ByVal Fontname As String)
        On Error GoTo ErrHandler

        SetFont(Fontname, CurrentFont.SizeInPoints)
        If cLex.NumberPages > 0 Then
            SaveBookMark()
            Reflow(False)
        Else
            DrawTitlePage()
        End If

        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Looks through the laid-out text of cLex page by page, starting at the page after CurrentPage
    ''' when going forwards or at the page before it when going backwards, and moves CurrentPage to
    ''' the first page with a match other than the current one. Returns True on a match; otherwise
    ''' it shows "No more matches" and leaves CurrentPage as it was. MatchPos and MatchPage keep the
    ''' last position and page found.
    ''' </summary>
    Private Function Search(ByVal SearchTerm As String, ByVal Forwards As Boolean) As Boolean
        On Error GoTo ErrHandler
        Dim LexText As New System.Text.StringBuilder
        cSubs.BusyMouse()
        RedShape()
        ' All pages are joined into one string so that a character position from InStr can be
        ' mapped back to a page by PageIndex.
        For Each p As SJLex.clsPage In cLex
            LexText.Append(p.Text())
        Next
        If Forwards Then
            Search = True
            MatchPage = CurrentPage + 1
            Do
                If MatchPage > cLex.NumberPages Then
                    Search = False
                    Exit Do
                End If
                ' Both strings are upper-cased so matching ignores case. The search starts at the
                ' first character of page MatchPage in the laid-out text, whose character
                ' positions are the ones PageIndex knows; InStr gives 0 when nothing is found.
                MatchPos = InStr(cLex.Page(MatchPage - 1).CharLast + 1, UCase(LexText.ToString), UCase(SearchTerm))
                If MatchPos = 0 Then
                    Search = False
                    Exit Do
                End If
                MatchPage = cLex.PageIndex(MatchPos)
                ' A hit on the current page is skipped by moving on one page. Example: with
                ' CurrentPage 4 the search starts on page 5, and a hit mapped to page 5 ends the
                ' loop so page 5 is shown.
                If MatchPage <> CurrentPage Then Exit Do
                MatchPage += 1
            Loop
            If Search Then CurrentPage = MatchPage
        Else
            Search = True
            MatchPage = CurrentPage - 1
            Do
                If MatchPage <= 0 Then
                    Search = False
                    Exit Do
                End If
                ' Searching backwards from the last character of page MatchPage.
                MatchPos = InStrRev(UCase(LexText.ToString), UCase(SearchTerm), cLex.Page(MatchPage).CharLast)
                If MatchPos = 0 Then
                    Search = False
                    Exit Do
                End If
                MatchPage = cLex.PageIndex(MatchPos)
                ' A hit mapped to the current page moves the backward search one page earlier.
                If MatchPage <> CurrentPage Then Exit Do
                MatchPage -= 1
            Loop
            If Search Then CurrentPage = MatchPage
        End If
        NoShape()
        cSubs.NormalMouse()
        If Not Search Then MsgBox(cLang.GetTranslation("No more matches"))
        Exit Function
ErrHandler:
        ' Only error 9 is handled here: MatchPage is set to -1 and the search goes on at the next line.
        If Err.Number = 9 Then
            MatchPage = -1
            Resume Next
        End If

    End Function

    ''' <summary>
    ''' Replaces CurrentFont only when there is no font yet, the name differs, or the size differs
    ''' and lies between 6 and 48; a new name is applied at whatever size is given. When the font
    ''' changes, the status labels are updated and the text is reflowed.
    ''' </summary>
    Private Sub SetFont(ByVal NewFontName As String, ByVal NewFontSize As Double)
        Dim Different As Boolean
        On Error GoTo ErrHandler
        If CurrentFont Is Nothing Then
            Different = True
        End If
        If Not Different Then
            If Not CurrentFont.Name = NewFontName Then
                Different = True
            End If
        End If
        If Not Different Then
            If Not CurrentFont.SizeInPoints = NewFontSize Then
                If NewFontSize >= 6 And NewFontSize <= 48 Then
                    Different = True
                End If
            End If
        End If
        If Different Then
            CurrentFont = New Font(NewFontName, CSng(NewFontSize))
            lblFontsize.Text = CStr(CurrentFont.SizeInPoints)
            tssFontName.Text = CurrentFont.Name
            Reflow(False)
        End If
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Public Sub Quit()
        ' Settings are stored even while a command is Working, but shutdown happens only when none
        ' is.
        StoreSettings()
        If Working Then Return
        ShutDown()
    End Sub

    ''' <summary>
    ''' Asks frmPageNav for a page and shows the spread that starts there; with no pages, the title
    ''' page is drawn instead.
    ''' </summary>
    Private Sub GotoPage()
        Dim i As Integer
        Dim PageNavForm As frmPageNav
        On Error GoTo ErrHandler

        If Working Then Return
        If cLex.NumberPages = 0 Then
            DrawTitlePage()
            Exit Sub
        End If
        Working = True
        PageNavForm = New frmPageNav()
        PageNavForm.ChoosePage(CShort(CurrentPage), CShort(cLex.NumberPages))
        Me.BringToFront()
        If PageNavForm.Cancelled Then
            Working = False
            Exit Sub
        End If
        i = PageNavForm.SelectedPage

        ' The choice is clamped and made even so that it starts a spread: with 9 pages, 12 becomes
        ' 9 and then 8, and 5 becomes 4.
        If i > cLex.NumberPages Then i = cLex.NumberPages
        If i Mod 2 = 1 Then i -= 1 ' page numbers must be even on left
        If i < 0 Then i = 0
        CurrentPage = i
        DrawPages()
        Working = False
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub FindNext()
        On Error GoTo ErrHandler
        ' A blank search term does nothing, and the pages are redrawn only when a match has moved
        ' CurrentPage.
        If Trim(lblSearch.Text) = "" Then Exit Sub
        If Search(lblSearch.Text, True) Then DrawPages()
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub FindPrev()
        On Error GoTo ErrHandler
        If Trim(lblSearch.Text) = "" Then Exit Sub
        cSubs.BusyMouse()
        If Search(lblSearch.Text, False) Then DrawPages()
        cSubs.NormalMouse()

        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub Help()
        On Error GoTo ErrHandler
        ' The form's window handle is passed to cHelp as a 32-bit value.
        cHelp.ShowHelp(Me.Handle.ToInt32)
        Return
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    ''' <summary>
    ''' Opens frmPickFile with the current file name filled in. On Cancel, or when the chosen file
    ''' does not exist, only NoShape runs. Otherwise the bookmark is saved while CurrentFilename
    ''' still names the old file, and then the new file is loaded.
    ''' </summary>
    Private Sub LoadClick()
        Dim filename As String
        Dim PickFileForm As frmPickFile

        On Error GoTo ErrHandler
        If Working Then Return
        Working = True
        RedShape()
        PickFileForm = New frmPickFile()
        PickFileForm.Text = "Choose a file to read"
        PickFileForm.Filename = CurrentFilename

        If PickFileForm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            NoShape()
        Else
            filename = PickFileForm.Filename
            If cFile.FileExists(filename) Then
                SaveBookMark()
                CurrentFilename = filename

                LoadFile(filename)
            Else
                NoShape()
            End If
        End If
        Working = False
        Return
' This handler does not resume; it logs the error, calls NoShape, clears Working and leaves.
ErrHandler:
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        NoShape()
        Working = False
    End Sub

    ''' <summary>
    ''' Updates the window title and blanks both pages; errors are ignored, so each remaining step
    ''' still runs.
    ''' </summary>
    Private Sub DrawTitlePage()
        On Error GoTo ErrHandler
        UpdateWindowTitle()

        ClearPage(ePages.Left)
        ClearPage(ePages.Right)
        Return
ErrHandler:
        Resume Next
    End Sub

End Class
