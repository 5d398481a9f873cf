' Wires the main form's toolbar, menus, navigation bar and resize events to the reader's
' operations, and draws the page-edge strips and reading-progress bar. Resizing rebuilds the
' layout in a fixed order: set up the book, size the edge strips, reflow the text, then draw the
' pages. The Resizing and Working flags stop handlers from starting that work again while it is
' already in progress. The file also handles bookmarks, export, copying a page to the clipboard,
' registration checks that set the window title, and shutdown.
#Region " Imports "
Imports LibLorbeto
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports LibLorbetoControls
Imports System.ComponentModel
Imports System.Text

#End Region

Partial Friend Class frmMain
    Inherits Form

#Region " Enums "

    ''' <summary>
    ''' Identifies which of the two facing pages a click landed on; Left is 0 and Right is 1.
    ''' </summary>
    Private Enum ePages
        Left
        Right
    End Enum

#End Region

#Region " Declarations "

#End Region

#Region " General Functions "

    Private Sub UnzipFile(
                     ByVal Zipfile As String,
                     ByVal OutputFolder As String,
                     ByVal FilenameToExtract As String)
        Dim r As Integer
        Try
            ' Any exception from opening or unpacking is logged rather than shown; a False result
            ' from UnPack gets a message box instead.
            Dim z As New clsUnZip(Zipfile)
            If Not z.UnPack(FilenameToExtract,
                            OutputFolder) Then
                MsgBox("Error " & r & " while unzipping " & FilenameToExtract)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub UnrarFile(
                 ByVal Zipfile As String,
                 ByVal OutputFolder As String,
                 ByVal FilenameToExtract As String)
    End Sub

#End Region

#Region " Menu Bar "

    Public Sub mnuSetBookmark_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmSetBookmark.Click
        SaveBookMark()
    End Sub

    Public Sub mnuGetBookmark_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmJumpToBookmark.Click
        ReadBookmark()
        DrawPages()
    End Sub

    Public Sub mnuOpenFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmOpenFolder.Click
        ' Opens the folder that holds the current book, not the book itself.
        cFile.RunFile(cFile.PathOnly(CurrentFilename))
    End Sub

    Private Sub ShowBlankDesktop()
        fBlank.Show()
        fBlank.WindowState = FormWindowState.Maximized
        fBlank.BringToFront()
        ' The blank form is maximized and brought forward first, so this call is needed to put the
        ' main form back on top of it.
        Me.BringToFront()
    End Sub

    Private Sub HideBlankDesktop()
        If fBlank.Visible Then fBlank.Hide()
    End Sub

    ''' <summary>
    ''' Translates the message before showing it, and does nothing while the status bar is hidden.
    ''' </summary>
    Private Sub Progress(ByVal strProgress As String)
        ' Shows the current progress on the status bar
        ' i.e. "Saving program settings"
        If cStatus.Hidden Then Exit Sub

        cStatus.ShowOnStatus(cLang.GetTranslation(strProgress))
    End Sub

    Private Sub tsmPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPageSetup.Click, cmdPageSetup.Click
        ShowSettings()
    End Sub

#End Region

#Region " Navigation Bar "

    Private Sub cmdFindPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindPrev.Click
        FindPrev()
    End Sub


    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Quit()
    End Sub

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        LoadClick()
    End Sub

    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        ShowAbout()
    End Sub

    Private Sub cmdAmazon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAmazon.Click
        Dim sTitle As String
        ' Strips the folder and then the extension, so a path ending in "Moby.txt" gives "Moby";
        ' with no file loaded the result is empty and no lookup is made.
        sTitle = cFile.FileWithoutExt(cFile.FileOnly(CurrentFilename))
        If sTitle <> "" Then
            Dim cAmz As New clsAmazon
            cAmz.SeekOnAmazon(sTitle, True, "YOUR-ASSOCIATE-TAG")
        End If

    End Sub

    Private Sub cmdBiggerFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBiggerFont.Click
        Try
            ' A click while Working is set is dropped instead of queued.
            If Working Then Exit Sub
            ChangeFontSize(CurrentFont.SizeInPoints + 1, False)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub cmdSmallerFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmallerFont.Click
        Try
            If Working Then Exit Sub
            ' Working is cleared on both the normal and the error path, so a failed resize can't
            ' leave the font buttons locked.
            Working = True
            ChangeFontSize(CurrentFont.SizeInPoints - 1, False)
            Working = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Working = False
        End Try
    End Sub

    Private Sub lblFontSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFontsize.Click
        GetNewFontSize()
    End Sub

    Private Sub lblSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSearch.Click
        GetSearchTerm()
    End Sub

    Private Sub cmdFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindNext.Click
        FindNext()
    End Sub

    Private Sub lblPageNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPageNum.Click
        GotoPage()
    End Sub

#End Region

#Region " Form Properties "

    Private Sub frmMain_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeBegin
        ' Suppresses the rebuild in SplitContainer1_ClientSizeChanged during a drag, so the book
        ' is rebuilt once in ResizeEnd rather than on every size change.
        Resizing = True
    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        Resizing = False
        ResizeBook()
    End Sub

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    ''' <summary>
    ''' Rebuilds the display after a size change; errors at any step are logged and the remaining
    ''' steps are skipped.
    ''' </summary>
    Private Sub ResizeBook()

        Try
            cLog.AddAction("Setting up book display")
            SetupBook()
            ' The page-edge strips take the widths they are drawn with before the page is measured.
            DisplayPageLocation()
            cLog.AddAction("Reflowing text")
            ' Reflow must follow SetupBook and DisplayPageLocation, because it measures text
            ' against the page sizes they set; DrawPages then paints the result.
            Reflow(False)
            Me.BringToFront()
            DrawPages()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

    Private Sub SolidPageTurnColours()
        Try
            ' Sets the alpha step so the shade can change over the page's width in PageTurnW-sized
            ' moves; a 500-pixel page with PageTurnW 50 gives 100 / 10 = 10. The solid version
            ' starts at alpha 100.
            ShadeStep = 100 / (Page(0).ClientSize.Width / PageTurnW)
            PageTurnShade = Color.FromArgb(100, Color.LightGray)
            PageTurnBrush = New SolidBrush(PageTurnShade)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TransparentPageTurnColours()
        Try
            ShadeStep = 100 / (Page(0).ClientSize.Width / PageTurnW)
            ' Same as SolidPageTurnColours but starts fully transparent at alpha 0; any exception
            ' leaves the earlier brush and step in place.
            PageTurnShade = Color.FromArgb(0, Color.LightGray)
            PageTurnBrush = New SolidBrush(PageTurnShade)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub MakeShadeLighter()
        Try
            ' Lowers alpha by one step only when a full step remains, so alpha never goes below 0;
            ' with step 10, alpha 5 stays at 5.
            If PageTurnBrush.Color.A >= ShadeStep Then
                PageTurnBrush.Color = Color.FromArgb(PageTurnBrush.Color.A - ShadeStep, PageTurnBrush.Color)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MakeShadeDarker()
        Try
            ' Raises alpha by one step only when it stays within 255; with step 10, alpha 250
            ' stays at 250.
            If PageTurnBrush.Color.A <= 255 - ShadeStep Then
                PageTurnBrush.Color = Color.FromArgb(PageTurnBrush.Color.A + ShadeStep, PageTurnBrush.Color)
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region " Mouse Click "

    Private Sub ctxRightClick_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxRightClick.Opening

    End Sub

    Private Sub tsmLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmLoad.Click
        LoadClick()
    End Sub

    Private Sub tsmCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopyToClipboard.Click
        On Error GoTo ErrHandler
        Dim sText As String = ""
        Dim bOK As Boolean = True
        ' ClickedPage ePages.Right copies CurrentPage, any other value CurrentPage - 1. If that
        ' page doesn't exist, the clipboard is left untouched.
        If ClickedPage = ePages.Right Then
            If CurrentPage <= cLex.NumberPages Then
                sText = cLex.Page(CurrentPage).Text()
            Else
                bOK = False
            End If
        ElseIf CurrentPage - 1 > 0 Then
            sText = cLex.Page(CurrentPage - 1).Text()
        Else
            bOK = False
        End If
        If bOK Then
            ' The clipboard is cleared and set only after a valid page was found.
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(sText)
        End If
        Exit Sub
ErrHandler:
        ' Logs the error and resumes at the statement after the one that failed, so a failed Clear
        ' still tries SetText.
        cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

    Private Sub ViewFileAsHTMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewFileAsHTMLToolStripMenuItem.Click
        Dim sb As New StringBuilder
        Dim sHtml As String
        Dim sTempFile As String
        ' Joins the text of every page and puts a BR tag before each line break, then writes the
        ' result to a new temporary file with ".txt" added to its name and opens it with
        ' cFile.RunFile.
        For Each p As SJLex.clsPage In cLex
            sb.AppendLine(p.Text())
        Next
        sHtml = sb.ToString()
        sHtml = Replace(sHtml, vbCrLf, "<BR>" & vbCrLf)
        sTempFile = My.Computer.FileSystem.GetTempFileName() & ".txt"
        cFile.WriteTextFile(sTempFile, sHtml, False)
        cFile.RunFile(sTempFile)
    End Sub

#End Region

#Region " Misc Drawing "

    ''' <summary>
    ''' Draws the reading-progress line and divides the 20 pixels of page-edge width between the
    ''' left and right strips in proportion to the current page.
    ''' </summary>
    Private Sub DisplayPageLocation()
        Dim iLoc As Integer
        Dim iX1 As Integer
        Dim iY1 As Integer
        Dim iX2 As Integer
        Dim iY2 As Integer

        Dim bNewImage As Boolean
        ' The progress bitmap is only 2 pixels high and is recreated only when missing or when the
        ' control's width has changed.
        If picPageLoc.BackgroundImage Is Nothing Then
            bNewImage = True
        ElseIf picPageLoc.BackgroundImage.Width <> picPageLoc.ClientSize.Width Then
            bNewImage = True
        End If
        If bNewImage Then
            picPageLoc.BackgroundImage = New Bitmap(picPageLoc.ClientSize.Width, 2)
        End If

        Dim g As Graphics
        g = Graphics.FromImage(picPageLoc.BackgroundImage)
        g.Clear(SystemColors.ButtonFace)

        If Not DisableLocationIndicator And cLex.PageCount > 0 Then
            ' Converts the position to a whole percentage, for example page 50 of 200 gives 25 and
            ' page 1 of 3 gives 33.
            iLoc = 100 * (CurrentPage / cLex.PageCount)

            iX1 = 0
            iY1 = 0
            ' The line's length is that percentage of the control width; at 25 percent of 400
            ' pixels it is 100 pixels.
            iX2 = picPageLoc.ClientSize.Width / 100 * iLoc
            iY2 = 0
            g.DrawLine(New Pen(SystemColors.ButtonShadow, 3), iX1, iY1, iX2, iY2)
            ' At 25 percent the left strip is 5 pixels and the right strip 15, so the pair always
            ' adds up to the 20-pixel width of their bitmaps.
            picLeftThickness.Width = 0.2R * iLoc
            picRightThickness.Width = 20 - 0.2R * iLoc
        Else
            ' With the indicator disabled or no pages, a fixed 1/19 split is used.
            picLeftThickness.Width = 1
            picRightThickness.Width = 19

        End If
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Builds two 20-pixel-wide strips as tall as the primary screen's working area, so they cover
    ''' any window height without being redrawn.
    ''' </summary>
    Private Sub CreateLeftRightThicknessPanels()
        Dim r As Rectangle
        r = Screen.PrimaryScreen.WorkingArea
        Dim ScreenHeight As Integer
        ScreenHeight = r.Height
        Dim bmpLeft As New Bitmap(20, ScreenHeight)
        Dim gLeft As Graphics
        gLeft = Graphics.FromImage(bmpLeft)
        Dim bmpRight As New Bitmap(20, ScreenHeight)
        Dim gRight As Graphics
        gRight = Graphics.FromImage(bmpRight)
        gLeft.FillRectangle(Brushes.White, 0, 0, 20, ScreenHeight)
        gRight.FillRectangle(Brushes.Gray, 0, 0, 20, ScreenHeight)
        Dim p1 As New Pen(Color.WhiteSmoke, 2)
        Dim p2 As New Pen(Color.BlanchedAlmond, 2)
        ' Draws stripes at i = 0, 4, 8, 12 and 16. On the right strip they run left to right in
        ' alternating colours 2 pixels apart; the left strip mirrors this from x = 20 and 22
        ' downward.
        For i As Integer = 0 To 19 Step 4
            gRight.DrawLine(p1, i, 0, i, ScreenHeight)
            gRight.DrawLine(p2, i + 2, 0, i + 2, ScreenHeight)
            gLeft.DrawLine(p1, 20 - i, 0, 20 - i, ScreenHeight)
            gLeft.DrawLine(p2, 22 - i, 0, 22 - i, ScreenHeight)
        Next
        gLeft.Dispose()
        gRight.Dispose()
        picLeftThickness.BackgroundImage = bmpLeft
        picRightThickness.BackgroundImage = bmpRight
    End Sub

#End Region

    Private Sub frmMain_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel


    End Sub

    Private Sub tssFontName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tssFontName.Click
        ChooseNewFont()
    End Sub

    Private Sub tsmToggleMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmToggleMenu.Click
        ToggleBar()
    End Sub


    Private Sub CheckForBetaUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForBetaUpdateToolStripMenuItem.Click
        CheckForUpdate(False, True)
    End Sub

    ''' <summary>
    ''' Writes the log and then launches RunOnExit if it is set, with a delay of 2 before End stops
    ''' the process at once, skipping any further form events.
    ''' </summary>
    Private Sub ShutDownprog()
        cLog.WriteActionsToLog()
        cLog.AddAction("Shutdown complete")
        If RunOnExit <> "" Then
            cFile.RunFile(RunOnExit)
            cDelay.Delay(2)
        End If
        End
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogFileToolStripMenuItem.Click
        ' Writes pending actions first, so the opened log includes them.
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub SaveBookMark()
        If CurrentFilename <> "" Then
            ' Stores the last character offset of the current page rather than its page number.
            cBm.StoreBookMark(CurrentFilename,
                              cLex.Page(CurrentPage).CharLast)
        End If
    End Sub

    Private Sub tsmExportText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExportText.Click
        ' Appends ".ybtxt" to the full name, so a file ending in "book.epub" is exported as
        ' "book.epub.ybtxt" beside it; the folder is then opened.
        cFile.WriteTextFile(CurrentFilename & ".ybtxt", FileString, False)
        cFile.RunFile(cFile.PathOnly(CurrentFilename))
    End Sub

    Private Sub tsmExportImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExportImages.Click
        Dim x As New frmExportImages
        x.ShowDialog()
    End Sub

    Private Sub fraLeft_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fraLeft.ClientSizeChanged

    End Sub

    Private Sub fraLeft_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraLeft.Paint

    End Sub

    Private Sub SplitContainer1_ClientSizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitContainer1.ClientSizeChanged
        ' Maximize and restore don't raise ResizeBegin or ResizeEnd, so a maximized window is
        ' rebuilt from here instead, unless a drag is in progress.
        If Me.WindowState = FormWindowState.Maximized Then

            If Not Resizing Then
                ResizeBook()
            End If
        End If


    End Sub

    Private Sub fraRight_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraRight.Paint

    End Sub


    Private Sub UpdateWindowTitle()
        If Not FileLoaded Then
            Me.Text = ProgName
        Else
            ' Produces titles such as "book.txt (52000 words) (Registered Version)".
            Me.Text = cFile.FileOnly(CurrentFilename) & " (" & WordCount & " words)"
        End If
        If Registered Then
            Me.Text &= " (Registered Version)"
        Else
            Me.Text &= " (Unregistered Version)"
        End If
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        Dim f As New frmReg("YB2", ProgName)
        f.ShowDialog()
        ' Re-reads the stored registration after the dialog closes, so the title and logging
        ' reflect whatever it saved.
        CheckReg()
        If Registered Then
            cLog.LogEvent("Registered to " & RegName)
        End If
    End Sub
    Private Sub CheckReg()
        ' The values are reset first, so a failed decrypt or check leaves the program
        ' unregistered.
        RegName = ""
        RegSerial = ""
        Registered = False
        Try
            RegName = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
            RegSerial = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        ' Runs even if decryption failed, in which case it checks the empty values; the title is
        ' updated whatever the result.
        Try
            If cReg.PassedReg("YB2", RegName, RegSerial) Then
                Registered = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        UpdateWindowTitle()
    End Sub


End Class
