' Loads and saves the reader's settings, lays out and draws the book pages, builds the page
' texture, loads the cover image and runs the update check. ReadSettings copies stored values into
' form state and menu check marks, and StoreSettings writes them back along with the bookmark and
' the window geometry. Reflow keeps the reading place, then passes the font, page size, borders
' and sentence spacing to cLex. cLex's events report progress and, when reflow finishes, restore
' the bookmarked page and call DrawPages. ShowSettings applies the page-setup dialog and then
' either reflows or only redraws.
Imports LibLorbeto
Imports LibLorbetoWin
Imports LibLorbetoControls
Imports System.IO
Imports System.Reflection
Imports LibLorbeto.cColours
Imports LibLorbetoWin.Globals

Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Passed to cWWW in CheckForUpdate to build the version and details links.
  ''' </summary>
  Private Const ProgName As String = "yBook2"

''' <summary>
''' Each sGet falls back to its second argument when the key is absent. Because the handler logs and
''' resumes at the next line, one unreadable value leaves that field as it was and the rest still
''' load.
''' </summary>
Private Sub ReadSettings()
  On Error GoTo eh
  Dim FaceName As String
  Dim iFontSize As Integer
  SinglePageMode = cSettings.sGet("SinglePageMode", False)
  FaceName = cSettings.sGet("FontName", "Times New Roman")
  ' The default is the string "10", which is converted to Integer on assignment.
  iFontSize = cSettings.sGet("FontSize", "10")
  SetFont(FaceName, iFontSize)
  If cSettings.sGet("Justify", True) Then
    SetJustify(True)
  Else
    SetJustify(False)
  End If
  If cSettings.sGet("Indented", True) Then
    SetIndent(True)
  Else
    SetIndent(False)
  End If
  BarHidden = cSettings.sGet("BarHidden", False)
  If cSettings.sGet("UnderScores", False) Then
    tsmUnderscoreToItal.Checked = True
    UnderScoresAsItalics = True
  Else
    tsmUnderscoreToItal.Checked = False
    UnderScoresAsItalics = False
  End If

  If cSettings.sGet("SmartQuotes", False) Then
    tsmUseSmartQuotes.Checked = True
    SmartQuotes = True
  Else
    tsmUseSmartQuotes.Checked = False
    SmartQuotes = False
  End If

  ' CurrentFilename is set from LastUsedFile only when auto-load is on; otherwise it keeps
  ' whatever value it already had.
  If cSettings.sGet("AutoLoadMostRecent", True) Then
    tsmAutoLoadMostRecent.Checked = True
    CurrentFilename = cSettings.sGet("LastUsedFile", "")
  Else
    tsmAutoLoadMostRecent.Checked = False
  End If

  If cSettings.sGet("ExtraParagraphLine", False) Then
    ExtraParagraphLine = True
    tsmDoubleSpace.Checked = True
  Else
    ExtraParagraphLine = False
    tsmDoubleSpace.Checked = False
  End If
  PaperColour = cSettings.sGet("YB2PaperColour", DefaultPaperColour)
  InkColour = cSettings.sGet("YB2InkColour", DefaultInkColour)
  HLColour = cSettings.sGet("YB2HLColour", DefaultHLColour)
  PageNumColour = cSettings.sGet("YB2PageNumColour", DefaultPageNumColour)
  PageTurnSetting = cSettings.sGet("YB2PageTurnWidth", 50)
  ' The stored width is scaled by 2.5, so the default of 50 gives a PageTurnW of 125.
  PageTurnW = PageTurnSetting * 2.5
  ' Window geometry is stored under a key chosen by page mode, so single-page and two-page layouts
  ' keep separate sizes.
  If SinglePageMode Then
    cSettingsW.ReadWindowSettings("MainSingle", Me, True)
  Else
    cSettingsW.ReadWindowSettings("Main", Me, True)
  End If
  If cSettings.sGet("InstantPageTurn", False) Then
    InstantPageTurn = True
  Else
    InstantPageTurn = False
  End If
  TextureNum = cSettings.sGet("TextureNum", 1)
  ' Borders default to 20 on the left, right and top, and to 55 at the bottom.
  cBorders.Left = cSettings.sGet("YB2LeftBorder", 20)
  cBorders.Right = cSettings.sGet("YB2RightBorder", 20)
  cBorders.Top = cSettings.sGet("YB2TopBorder", 20)
  cBorders.Bottom = cSettings.sGet("YB2BottomBorder", 55)
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub

''' <summary>
''' The bookmark is saved first so the current place is kept. Justify, Indented and the four toggle
''' options are taken from the menu check marks, not from variables. The settings file is written
''' only after every sSet call, and bookmarks are saved last. A failing step is logged and skipped.
''' </summary>
Private Sub StoreSettings()
  On Error GoTo eh
  SaveBookMark()

  cSettings.sSet("LastUsedFile", CurrentFilename)
  cSettings.sSet("SinglePageMode", SinglePageMode)
  cSettings.sSet("langID", cLang.CurrentLanguage)
  ' ReadSettings reads the size back as an Integer, so a fractional point size is rounded to a
  ' whole number on the next start.
  cSettings.sSet("FontSize", CurrentFont.SizeInPoints)
  cSettings.sSet("FontName", CurrentFont.Name)
  cSettings.sSet("BarHidden", BarHidden)
  cSettings.sSet("Justify", tsmJustify.Checked)
  cSettings.sSet("Indented", tsmIndentPara.Checked)
  cSettings.sSet("Path", TextDir)
  cSettings.sSet("YB2PaperColour", PaperColour)
  cSettings.sSet("YB2InkColour", InkColour)
  cSettings.sSet("YB2HLColour", HLColour)
  cSettings.sSet("YB2PageNumColour", PageNumColour)
  If SinglePageMode Then
    cSettingsW.StoreWindowSettings("MainSingle", Me)
  Else
    cSettingsW.StoreWindowSettings("Main", Me)
  End If
  cSettings.sSet("UnderScores", tsmUnderscoreToItal.Checked)
  cSettings.sSet("SmartQuotes", tsmUseSmartQuotes.Checked)
  cSettings.sSet("AutoLoadMostRecent", tsmAutoLoadMostRecent.Checked)
  cSettings.sSet("ExtraParagraphLine", tsmDoubleSpace.Checked)
  cSettings.SaveSettings(SETTINGS_FILE)
  cBm.SaveBookmarks()
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub

''' <summary>
''' Cancel or an empty reply leaves both the search term and the pages unchanged; any other reply
''' replaces the label text and redraws the pages.
''' </summary>
Private Sub GetSearchTerm()
  On Error GoTo eh
  Dim s As String
  s = InputBox("Enter the word or words you want to search for", "Search Terms", lblSearch.Text)
  If s <> "" Then
    lblSearch.Text = s
    DrawPages()
  End If
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub

''' <summary>
''' Clears the page caches and lets pending UI events run before the long layout pass. FirstTime
''' stops a freshly loaded book's stored bookmark from being overwritten.
''' </summary>
Private Sub Reflow(Optional FirstTime As Boolean = False)
  On Error GoTo eh
  ResetCache()
  RedShape()
  cDelay.DoEvents()
  ' The new layout opens at the bookmark, so an open book's place is kept first; a book just
  ' loaded opens at its stored one.
  If Not FirstTime And FileLoaded Then SaveBookMark()
  LastBookmark()
  ' The page number turns red while cLex lays out the book and goes back to the normal window text
  ' colour when Reflow returns.
  lblPageNum.ForeColor = RedInk
  Dim PSpacing As Single
  ' Sentence spacing is read from settings on every reflow and defaults to 10 percent.
  PSpacing = cSettings.sGet("SentenceSpacingPercent", 10)
  ' Page(0)'s client area sets the page size for the whole layout, so both visible pages are laid
  ' out at the left page's size.
  cLex.Reflow(CurrentFont, New SizeF(Page(0).ClientSize), cBorders, PSpacing, tsmJustify.Checked)
  lblPageNum.ForeColor = SystemColors.WindowText
  GreenShape()
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub

''' <summary>
''' Asks cBm for the stored bookmark of the current file. ReadBookmark treats a negative result as
''' meaning there is no bookmark.
''' </summary>
Private Function LastBookmark() As Integer
  LastBookmark = cBm.RetrieveBookMark(CurrentFilename)
End Function


''' <summary>
''' Shows the running page count, and RegularDoEvents keeps the window responsive during a long
''' reflow.
''' </summary>
Private Sub cLex_Progress(Count As Integer)
  lblPageNum.Text = "Pages: " & Count
  cDelay.RegularDoEvents()
End Sub

''' <summary>
''' The busy cursor is skipped while Resizing is set, as it is when UpdateBookMode switches to
''' single-page mode.
''' </summary>
Private Sub cLex_StartedReindex()
  Reindexing = True
  If Not Resizing Then
    BusyMouse()
  End If
End Sub

''' <summary>
''' Restores the place, then clamps it to the new page count. For example, with Count 7 and
''' CurrentPage 9 the page becomes 7, which is odd, so it drops to 6. Reindexing is cleared before
''' DrawPages runs.
''' </summary>
Private Sub cLex_FinishedReflow(Count As Integer)
  NormalMouse()
  lblPageNum.Text = Count & " pp"
  ReadBookmark()
  If CurrentPage >= Count Then
    CurrentPage = Count
    If (CurrentPage Mod 2) = 1 Then CurrentPage -= 1
  End If
  Reindexing = False
  DrawPages()

End Sub

''' <summary>
''' PlotOnPage draws into the bitmap taken from each PictureBox's Image, and that bitmap is then
''' assigned back to the box.
''' </summary>
Private Sub DrawPages()
  ' In single-page mode the one visible page is Page(0), drawn as the left page.
  If SinglePageMode Then
    With Page(0)
      Dim FBitmap As Bitmap
      FBitmap = .Image
      PlotOnPage(FBitmap, ePages.Left, CurrentPage)
      .Image = FBitmap
    End With
  Else
    With Page(0)
      Dim FBitmap As Bitmap
      FBitmap = .Image
      PlotOnPage(FBitmap, ePages.Left, CurrentPage)
      .Image = FBitmap
    End With
    ' When the left page is the last page, the right page is cleared; otherwise it shows
    ' CurrentPage + 1.
    If (CurrentPage = cLex.PageCount) Then
      ClearPage(ePages.Right)
    Else
      With Page(1)
        Dim FBitmap As Bitmap
        FBitmap = .Image
        PlotOnPage(FBitmap, ePages.Right, CurrentPage + 1)
        .Image = FBitmap
      End With
    End If
  End If

End Sub

''' <summary>
''' Converts the stored bookmark to a page with cLex.PageIndex and clamps it to the range 0 to
''' NumberPages. In two-page mode an odd page is rounded down so the pair starts on the left, for
''' example page 5 becomes 4. A negative bookmark opens at page 0.
''' </summary>
Sub ReadBookmark()
  Dim Lookup As Integer
  Lookup = LastBookmark()
  If Lookup >= 0 Then
    CurrentPage = cLex.PageIndex(Lookup)
    If CurrentPage > cLex.NumberPages Then
      CurrentPage = cLex.NumberPages
    ElseIf CurrentPage < 0 Then
      CurrentPage = 0
    End If
    If (Not SinglePageMode) Then
      If (CurrentPage Mod 2) = 1 Then
        CurrentPage -= 1
      End If
    End If
  Else
    CurrentPage = 0
  End If
End Sub

''' <summary>
''' Hides the window first, and DoEvents lets the hide take effect before the images are cleared and
''' ShutDownprog runs. Any error is skipped without logging.
''' </summary>
Private Sub ShutDown()
  On Error GoTo eh
  Me.Hide()
  cDelay.DoEvents()
  Images.ClearAll()

  cDelay.DoEvents()
  ShutDownprog()

  Exit Sub
eh:
  Resume Next

End Sub

''' <summary>
''' ChangeFontStyle runs only when the picked face name differs from the current one.
''' </summary>
Private Sub ChooseNewFont()
  Dim FaceName As String
  FaceName = FontForm.PickFont(CurrentFont)
  If FaceName <> CurrentFont.Name Then ChangeFontStyle(FaceName)
End Sub
''' <summary>
''' Tries the extensions jpg, png, jpeg, gif and bmp in that order, and the first file that exists
''' is used. The old background image is disposed only after the new one is assigned. Errors are
''' logged and then raised again to the caller.
''' </summary>
Private Sub LoadCover(ByVal BaseFileName As String)
  On Error GoTo eh
  Dim TestFilename As String
  TestFilename = BaseFileName & ".jpg"
  If Not cFile.FileExists(TestFilename) Then TestFilename = BaseFileName & ".png"
  If Not cFile.FileExists(TestFilename) Then TestFilename = BaseFileName & ".jpeg"
  If Not cFile.FileExists(TestFilename) Then TestFilename = BaseFileName & ".gif"
  If Not cFile.FileExists(TestFilename) Then TestFilename = BaseFileName & ".bmp"
  PicLoaded = False
  If cFile.FileExists(TestFilename) Then
    cLog.AddAction("Loading cover image")
    CoverPic.BackgroundImageLayout = ImageLayout.None
    Dim OldCover As Image = CoverPic.BackgroundImage
    CoverPic.BackgroundImage = Image.FromFile(TestFilename)
    If OldCover IsNot Nothing Then OldCover.Dispose()
    PicLoaded = True
  Else
    CoverPic.Image = Nothing
  End If
  Exit Sub
eh:
  cLog.AddAction(Err.Number & " - " & Err.Description & " in LoadCover")
  Err.Raise(Err.Number, , Err.Description)
End Sub
''' <summary>
''' B is passed ByRef: with no cover loaded, it is replaced by a new blank bitmap the size of the
''' page. With a cover, the texture is drawn first and the cover is centred on it. For example, a
''' 400-pixel-wide cover on a 600-pixel page is drawn at x = 100.
''' </summary>
Private Sub ShowCover(ByRef B As Bitmap)
  If PicLoaded Then
    CoverPic.Height = Page(0).ClientSize.Height
    CoverPic.Width = Page(0).ClientSize.Width

    Dim G As Graphics
    G = Graphics.FromImage(B)

    G.DrawImage(picTexture.BackgroundImage, 0, 0)
    G.DrawImage(CoverPic.BackgroundImage, (B.Width - CoverPic.BackgroundImage.Width) \ 2, (B.Height - CoverPic.BackgroundImage.Height) \ 2)
    G.Dispose()
  Else
    B = New Bitmap(Page(0).ClientSize.Width, Page(0).ClientSize.Height)
  End If
End Sub
''' <summary>
''' Proposes the book's own folder and name with a .ybtxt extension. Line breaks written as "&lt;br
''' /&gt;" become real newlines, and the whole text is wrapped in HTML tags.
''' </summary>
Private Sub SaveText()
  On Error GoTo eh
  If Not FileLoaded Then Exit Sub
  Dim S As String
  Dim FN As String

  S = FileString
  FN = cFileSel.GetOutputFilename("Enter a filename", cFile.PathOnly(CurrentFilename), cFile.FileOnly(cFile.FileWithoutExt(CurrentFilename)) & ".ybtxt", "*.txt;*.ybtxt")
  If FN <> "" Then

    S = cHtml.MyReplaceF(S, "<br />", vbNewLine, False)
    cFile.WriteTextFile(FN, "<HTML>" & S & "</HTML>", False)

  End If
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub

Public Sub mnuFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmFindNext.Click
  FindNext()
End Sub

Public Sub mnuFindPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmFindPrev.Click
  FindPrev()
End Sub

Private Sub ToggleBar()
  If BarHidden Then
    ShowMenuBar()
  Else
    HideMenuBar()
  End If
End Sub
''' <summary>
''' The toolbar's visibility changes the space the pages can use, so the text is reflowed.
''' </summary>
Private Sub HideMenuBar()
  Try
    ToolStrip1.Visible = False
    BarHidden = True
    Reflow()
  Catch ex As Exception
    cLog.AddAction(ex, MethodBase.GetCurrentMethod)
  End Try
End Sub
''' <summary>
''' The bar is docked at the bottom before the reflow, and BarHidden is cleared only after the
''' reflow.
''' </summary>
Private Sub ShowMenuBar()
  Try
    ToolStrip1.Visible = True
    ToolStrip1.Dock = DockStyle.Bottom
    Reflow()
    BarHidden = False
  Catch ex As Exception
    cLog.AddAction(ex, MethodBase.GetCurrentMethod)
  End Try
End Sub
Private Sub mnuSetFontSize_Click()
  GetNewFontSize()
End Sub


Public Sub mnuCheckUpdate_Click(eventSender As Object, eventArgs As EventArgs) Handles tsmCheckForUpdate.Click
  CheckForUpdate(False, False)
End Sub

''' <summary>
''' A TextureNum of -1 fills the page with PaperColour and removes the toolbar background. Any other
''' value tiles Tiles(TextureNum) across a page-sized bitmap and adds faded edge lines.
''' </summary>
Private Sub SetupTexture()
  Try
    cDelay.DoEventsForced()
    cLog.AddAction("Setting texture to " & TextureNum)
    If TextureNum = -1 Then
      'Just set it to plain colour
      picTexture.ClientSize = Page(0).ClientSize
      Dim NewImage As Bitmap
      NewImage = New Bitmap(Page(0).ClientSize.Width, Page(0).ClientSize.Height)
      Dim G As Graphics
      G = Graphics.FromImage(NewImage)

      G.FillRectangle(New SolidBrush(PaperColour), New Rectangle(0, 0, NewImage.Width, NewImage.Height))
      G.Dispose()
      picTexture.BackgroundImageLayout = ImageLayout.None
      picTexture.BackgroundImage = NewImage
      ToolStrip1.BackgroundImage = Nothing

    Else
      ToolStrip1.BackgroundImageLayout = ImageLayout.Tile
      ToolStrip1.BackgroundImage = Tiles(TextureNum).Image
      picTexture.Size = Page(0).Size
      Dim NewImage As Bitmap
      NewImage = New Bitmap(Page(0).Width, Page(0).Height)
      Dim G As Graphics
      G = Graphics.FromImage(NewImage)
      Dim ImageTile As Bitmap

      ImageTile = Tiles(TextureNum).Image
      Dim THeight As Single
      Dim TWidth As Single
      Dim tmpSz As Size

      tmpSz = ImageTile.Size
      ' The tile step is scaled by the ratio of the two resolutions; for example, a 100-pixel tile
      ' at 72 dpi on a 96 dpi bitmap steps about 133 pixels.
      THeight = tmpSz.Height / ImageTile.VerticalResolution * NewImage.VerticalResolution
      TWidth = tmpSz.Width / ImageTile.HorizontalResolution * NewImage.HorizontalResolution
      ' A bitmap that reports no resolution (0 dpi, as new bitmaps do under Mono) is drawn pixel
      ' for pixel, so the tile steps by its pixel size.
      If ImageTile.VerticalResolution = 0 Or NewImage.VerticalResolution = 0 Then THeight = tmpSz.Height
      If ImageTile.HorizontalResolution = 0 Or NewImage.HorizontalResolution = 0 Then TWidth = tmpSz.Width

      ' With a zero step, the tiling loops below would never move past the first tile, so textures
      ' are turned off instead.
      If (THeight = 0 Or TWidth = 0) Then
        cLog.AddAction("Texture scale is zero - textures disabled")
        picTexture.BackgroundImage = Nothing
        ToolStrip1.BackgroundImage = Nothing
        Exit Sub

      End If
      Dim TY As Integer
      Dim TX As Integer
      TY = 0
      ' Do...Loop Until always draws at least once and keeps going until the position passes the
      ' edge, so partial tiles cover the right and bottom. TX and TY are Integers, so each step is
      ' rounded.
      Do
        TX = 0
        Do
          G.DrawImage(ImageTile, TX, TY)
          TX += TWidth
        Loop Until TX > NewImage.Width
        TY += THeight
      Loop Until TY > NewImage.Height
      cLog.AddAction("Drawing page borders and shadows")
      Dim P As Pen
      P = New Pen(Color.FromArgb(50, Color.Wheat))

      ' Draws 11 lines in from each side edge. The alpha is updated after each draw, so it goes
      ' 50, 50, 45, 40 and so on down to 5, fading inward.
      For X As Integer = 0 To 10
        G.DrawLine(P, X, 0, X, NewImage.Height)
        G.DrawLine(P, NewImage.Width - X, 0, NewImage.Width - X, NewImage.Height)
        P.Color = Color.FromArgb(50 - X * 5, Color.Wheat)
      Next

      G.Dispose()
      picTexture.BackgroundImageLayout = ImageLayout.None
      picTexture.BackgroundImage = NewImage
    End If
  Catch ex As Exception
    cLog.AddAction(ex, MethodBase.GetCurrentMethod)
  End Try
End Sub

''' <summary>
''' Loads newtile1.jpg to newtile4.jpg from the application folder into Tiles(0) to Tiles(3). A
''' missing file leaves its slot as Nothing, and nothing is loaded at all when DisableTextures is
''' set.
''' </summary>
Private Sub LoadTextures()
  On Error GoTo eh
  If DisableTextures Then Exit Sub
  Dim I As Int16
  Dim FN As String

  For I = 0 To 3
    FN = IO.Path.Combine(App.App.Path, "newtile" & I + 1 & ".jpg")
    If cFile.FileExists(FN) Then
      Tiles(I) = New PictureBox
      Tiles(I).Image = Image.FromFile(FN)
    End If
  Next

  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next

End Sub

Private Sub ShowSettings()
  Dim frm As New frmPageSetup
  frm.cBorders = cBorders

  ' Sentence spacing is captured before the dialog opens, so a change the dialog writes to
  ' settings can be detected afterwards.
  Dim PSpacing As Single
  PSpacing = cSettings.sGet("SentenceSpacingPercent", 10)

  Dim I As Integer
  For I = 0 To 3
    ' No tile is loaded when its file is missing or textures are off.
    If Tiles(I) IsNot Nothing Then frm.SetTexture(I, Tiles(I).Image)
  Next

  If frm.ShowDialog() = DialogResult.OK Then
    PaperColour = frm.NewPaperColour
    PageNumColour = frm.NewPageNumColour
    HLColour = frm.NewHLColour
    InkColour = frm.NewInkColour
    TextureNum = frm.NewTextureNum
    SetupTexture()
    BlankDesktop = cSettings.sGet("BlankDesktop", False)
    DisableLocationIndicator = cSettings.sGet("DisableLocationIndicator", False)
    ' The page mode is read from settings after the dialog closes; UpdateBookMode runs only when
    ' the mode actually changed.
    If SinglePageMode <> cSettings.sGet("SinglePageMode", False) Then
      SinglePageMode = cSettings.sGet("SinglePageMode", False)
      UpdateBookMode()
    End If
    If BlankDesktop Then
      ShowBlankDesktop()
    Else
      HideBlankDesktop()
    End If
    SetupBook()
    ' A change in sentence spacing triggers a reflow. Otherwise, a border or spacing change copies
    ' the dialog's borders and reflows. Anything else needs only a redraw.
    If cSettings.sGet("SentenceSpacingPercent", 10) <> PSpacing Then
      Reflow()
    ElseIf frm.ChangedBorder Or frm.ChangedSpacing Then
      cBorders = frm.cBorders
      Reflow()
    Else
      DrawPages()
    End If
  End If
  frm = Nothing
  Me.BringToFront()
End Sub
Private Sub ShowAbout()
  Dim frm As New frmAbout
  frm.ShowDialog()
End Sub

Public Sub mnuEraseBookmarks_Click(eventSender As Object, eventArgs As EventArgs) Handles tsmEraseAllBookmarks.Click
  If MsgBox(cLang.GetTranslation("This will erase bookmarks for all files. Are you sure?"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then cBm.EraseAllBookmarks()
End Sub

Private Sub ResetCache()
  ResetLeftCache()
  ResetRightCache()
End Sub
Private Sub ResetLeftCache()
End Sub
Private Sub ResetRightCache()
End Sub
Private Sub DisplayCacheContents()
  On Error GoTo eh
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub

Private Sub RedShape()
End Sub
Private Sub GreenShape()
End Sub
Private Sub OrangeShape()
End Sub
Private Sub NoShape()
End Sub
''' <summary>
''' Waits until Working is false, then turns itself off so the check runs once. The update form is
''' suppressed, and the check honours the updater's NoAutoCheck and DoCheckNow rules.
''' </summary>
Private Sub TimerUpdate_Tick(eventSender As Object, eventArgs As EventArgs) Handles TimerUpdate.Tick
  If Not Working Then
    TimerUpdate.Enabled = False
    If Not Updater.NoAutoCheck() Then
      If Updater.DoCheckNow() Then CheckForUpdate(True, False)
    End If
  End If
End Sub


Private Sub CheckForUpdate(SuppressForm As Boolean, Beta As Boolean)
  ' Beta has to be true if the current version is beta and false otherwise
  Dim VersionLink As String
  Dim DLLink As String
  Dim InstFile As String

  ' Both links and the installer name depend on Beta; the running version and product name are
  ' passed on to the updater.
  VersionLink = cWWW.GenVersionLink(ProgName, Beta)
  DLLink = cWWW.GenDetailsLink(ProgName, Beta)
  If Beta Then
    InstFile = "yBook2BetaUpd.exe"
  Else
    InstFile = "yBook2Upd.exe"
  End If
  Updater.CheckForUpdate(SuppressForm, VersionLink, DLLink, InstFile, DATAPATH, My.Application.Info.Version.ToString, My.Application.Info.ProductName)

End Sub

Private Sub Updater_NewVersionAvailable(VersionString As String) Handles Updater.NewVersionAvailable

End Sub

Sub Updater_Finished() Handles Updater.Finished
  cLog.AddAction("Updater has finished.")
End Sub
Sub Updater_Status(Message As String) Handles Updater.Status
End Sub

''' <summary>
''' Stores the full path of the downloaded installer in RunOnExit.
''' </summary>
Sub Updater_InstallFile(SaveToFolder As String, UpdateFilename As String) Handles Updater.InstallFile
  RunOnExit = IO.Path.Combine(SaveToFolder, UpdateFilename)
End Sub

''' <summary>
''' Saves the place, stores the geometry of the mode being left and loads the geometry of the new
''' mode. A maximized or minimized window is not resized. SuppressRedraw is set while the window
''' settings are applied, and when switching to single-page mode Resizing is also set, which stops
''' the busy cursor. ResizeBook then lays out the pages for the new mode.
''' </summary>
Private Sub UpdateBookMode()
  On Error GoTo eh
  SaveBookMark()
  If SinglePageMode Then
    cLog.AddAction("Switching to single page")
    cSettingsW.StoreWindowSettings("MainDouble", Me)
    If (Not Me.WindowState = FormWindowState.Maximized) And (Not Me.WindowState = FormWindowState.Minimized) Then
      SuppressRedraw = True
      Resizing = True
      cSettingsW.ReadWindowSettings("MainSingle", Me, True)
      SuppressRedraw = False
      Resizing = False
    End If
  Else
    cLog.AddAction("Switching to double page")
    cSettingsW.StoreWindowSettings("MainSingle", Me)
    If (Not Me.WindowState = FormWindowState.Maximized) And (Not Me.WindowState = FormWindowState.Minimized) Then
      SuppressRedraw = True
      cSettingsW.ReadWindowSettings("MainDouble", Me, True)
      SuppressRedraw = False
    End If

  End If
  ResizeBook()
  Exit Sub
eh:
  cLog.AddAction(Err.Description, MethodBase.GetCurrentMethod)
  Resume Next
End Sub


End Class
