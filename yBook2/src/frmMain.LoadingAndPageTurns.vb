' Starts the reader window, loads a book from a path into the page layout engine, and animates
' two-page turns. The Load handler builds the two page picture boxes and creates the lexer at the
' left page's size. It then reads settings and language and validates any command-line file by its
' extension, and finally either draws the title page or passes the path to LoadFile. LoadFile
' unpacks a chosen archive entry and picks a conversion route by extension or by sniffing the
' text. It reduces RTF, PDB/PRC, EPUB and HTML to plain text, reformats paragraphs, hands the text
' to the lexer and starts a reflow. ShowNextPage and ShowPrevPage either step one page or run
' sweep animations that draw frames into a reused bitmap and then move CurrentPage by two.
Option Strict Off
Option Explicit On

Imports LibLorbeto
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports System.Runtime.InteropServices
Imports SJLex
Imports LibLorbetoWin.App

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Integer
		Dim cSplash As frmSplash

		SplitContainer1.Dock = DockStyle.Fill

		cLog.AddAction("Startup", True)

		TempFolder = My.Computer.FileSystem.SpecialDirectories.Temp
		cLog.AddAction("Setting temp folder to " & TempFolder)
		cFile.MkMissingDir(TempFolder)

		' The settings folder is located first because the bookmarks, the log file and the
		' settings file are all placed under DATAPATH.
		DATAPATH = (New clsFindSettingsFolder).FindSettingsFolder("yBook2.ini", False)

		cBm = New clsBookmarks(DATAPATH)

		cLog.OverrideLogFilename(IO.Path.Combine(DATAPATH, "log.txt"))
		cLog.LogEvent("Program startup", True)
		SETTINGS_FILE = IO.Path.Combine(DATAPATH, "yBook2.ini")

		NoShape()


		For i = 0 To 1
			' Page(0) is the left page and Page(1) the right; the turn routines below rely on this
			' pairing with ePages.Left and ePages.Right.
			Page(i) = New System.Windows.Forms.PictureBox()
			Page(i).BorderStyle = BorderStyle.FixedSingle
		Next i

		SplitContainer1.Dock = DockStyle.Fill

		Page(0).Parent = fraLeft
		Page(1).Parent = fraRight


		Page(0).Dock = DockStyle.Fill
		Page(1).Dock = DockStyle.Fill


		' The lexer takes the left page's client size as it stands here, after the page has been
		' parented and docked above.
		cLex = New clsLex(Me.Font, Page(0).ClientSize, cBorders)
		AddHandler cLex.StartedReindex, AddressOf cLex_StartedReindex
		AddHandler cLex.FinishedReindex, AddressOf cLex_FinishedReflow
		AddHandler cLex.Progress, AddressOf cLex_Progress
		AddHandler cLex.ProgressString, AddressOf Progress

		For i = 0 To 1 'add extra options to default menu
			' The index stored in Tag lets the shared mouse and drag handlers tell which page
			' raised the event.
			Page(i).Tag = i
			Page(i).ContextMenuStrip = ctxRightClick
			Page(i).AllowDrop = True
			AddHandler Page(i).MouseUp, AddressOf Page_MouseUp
			AddHandler Page(i).DragEnter, AddressOf Page_DragEnter
			AddHandler Page(i).DragDrop, AddressOf Page_DragDrop
		Next i


		ResetCache()

		' Redraws stay suppressed through setup and are re-enabled on both branches below, before
		' the title page is drawn or a file is loaded.
		SuppressRedraw = True

		cSplash = New frmSplash(My.Resources.yBook2Splash)

		cLog.AddAction("Showing splash")

		cSplash.lblStatus.Text = cLang.GetTranslation("Setting up")
		cSplash.Show()

		' Lets the splash paint before the slower settings and catalogue loading.
		Application.DoEvents()

		cSettings.LoadSettings(SETTINGS_FILE)

		cLang.SetLanguage(cSettings.sGet("langID", "English"))
		cLang.FillLanguageList(lstLanguages)
		cLang.SetListToSelected(cLang.CurrentLanguage, lstLanguages)

		Gut = New frmGutenbergCatalog(DATAPATH, "affiliate-tag-placeholder")
		Gut.LoadCat()

		BlankDesktop = cSettings.sGet("BlankDesktop", False)
		DisableLocationIndicator = cSettings.sGet("DisableLocationIndicator", False)

		cLog.AddAction("Loading Textures")

		LoadTextures()

		CreateLeftRightThicknessPanels()


		cLog.AddAction(cLang.GetTranslation("Checking Commandline"))
		CommandString = ""
		' Arguments are joined with spaces, so an unquoted path that the shell split into several
		' arguments is rebuilt; quotes are stripped later when the path is used.
		For Each cmd As String In My.Application.CommandLineArgs
			CommandString = CommandString & cmd & " "
		Next
		CommandString = CommandString.Trim

		If My.Application.CommandLineArgs.Count > 0 Then
			' A zero from InStr means "*." plus the extension does not occur in the list; for
			' example "Book.epub" gives "*.epub", which is found case-insensitively.
			If InStr("*.TXT;*.HTM;*.HTML;*.XHTML;*.RTF;*.TEXT;*.YBTXT;*.YBHTM;*.YBRTF;*.PDB;*.PRC;*.OEB;*.ZIP;*.YBZIP;*.EPUB", "*." & cFile.ExtOnly(CommandString).Trim, CompareMethod.Text) = 0 Then
				cLog.AddAction(cLang.GetTranslation("Invalid filename supplied as parameter"))
				cSplash.lblStatus.Text = "Invalid Filename..."

				MsgBox(cLang.GetTranslation("You can only read files with the following extensions:") & vbNewLine & "*.TXT;*.HTM;*.HTML;*.XHTML;*.RTF;*.TEXT;*.YBTXT;*.YBHTM;*.YBRTF;*.PDB;*.PRC;*.OEB;*.ZIP;*.YBZIP;*.EPUB" & vbNewLine & CommandString & " " & cLang.GetTranslation("doesn't apply"))
				' After the splash closes, the following End statement terminates the program
				' immediately, and no further startup runs.
				cSplash.Close()

				End
			Else
				cLog.AddAction("Contents of Command$: '" & CommandString & "'")
			End If
		End If

		cRecent = New clsRecentFiles()
		cRecent.LoadRecentFilelist()

		CheckReg()

		UpdateWindowTitle()

		cSplash.lblStatus.Text = cLang.GetTranslation("Reading settings")
		cDelay.DoEvents()

		cLog.AddAction("Reading settings")
		ReadSettings()

		gReformat = cSettings.sGet("Reformat", True)
		If gReformat = True Then
			tsmFormatPara.Checked = True
		Else
			tsmFormatPara.Checked = False
		End If

		cLog.AddAction("Drawing blank book")

		ResizeBook()
		cLog.AddAction("Checking commandstring")
		' A file is loaded if the command line or CurrentFilename, which may already be set at
		' this point, names one; otherwise the title page is shown.
		If Trim(CommandString) = "" And CurrentFilename = "" Then
			DrawTitlePage()
			ReadDefaultPath()

			SuppressRedraw = False
		Else
			cSplash.lblStatus.Text = cLang.GetTranslation("Loading book")
			cDelay.DoEvents()

			' A command-line path takes precedence over CurrentFilename, and its quote characters
			' are removed.
			If CommandString <> "" Then CurrentFilename = Replace(CommandString, Chr(34), "").Trim()

			cLog.AddAction("Attempting to load " & CurrentFilename)

			SuppressRedraw = False
			LoadFile(CurrentFilename)

		End If

		tsmExit.Text = cLang.GetTranslation("Exit yBook") & " " & App.App.Version

		cLog.AddAction("Startup complete")
		cSplash.lblStatus.Text = "Startup Complete"

		cDelay.DoEvents()

		Updater = New frmUpdater(False)


		TimerUpdate.Enabled = True

		cSplash.Hide()
		cDelay.DoEvents()
	End Sub

	Public Function LoadFile(ByVal Filename As String) As Boolean
		Dim Loaded As Boolean
		Dim FileSelected As Boolean
		Dim ZipFile As String
		Dim FileList As New clsCollection(Of String)
		Dim NeedsHTMLConversion As Boolean
		Dim NeedsRTFConversion As Boolean
		Dim NeedsPDBConversion As Boolean
		Dim NeedsEpubExtraction As Boolean
		Dim cPrc As clsPDB
		' This local shadows the module-level TempFolder and is filled from it below.
		Dim TempFolder As String
		Dim WrongFiletype As Boolean

		' Loaded only becomes False when conversion gives an empty string, a load fails or an
		' exception is caught. The early GoTo exits return it unchanged.
		Loaded = True
		WordCount = 0

		Try

			TempFolder = modConstYBK.TempFolder

			lstLanguages.Visible = False
			lblLanguages.Visible = False
			cLog.AddAction("LoadFile started")
			Images.ClearAll()

			RedShape()

			ResetCache()


			Dim Zip As Boolean
			Dim rar As Boolean
			Dim ShowZip As frmShowZipContents

			Zip = False
			rar = False
			' The extension test is on the lowercased name, so ".ZIP" and ".YbZip" are also
			' treated as archives.
			If Filename.ToLower.EndsWith(".zip") Or Filename.ToLower.EndsWith(".ybzip") Then Zip = True
			If Filename.ToLower.EndsWith(".rar") Or Filename.ToLower.EndsWith(".ybrar") Then rar = True

			If rar = True Then
				MsgBox("Rar files not yet supported in yBook2")
				GoTo LoadEnd
			End If

			If Zip = True Then
				ZipFile = Filename
				FileList = New clsUnZip(ZipFile).FileNamesWithForwardSlashes
				' FileList is indexed from 1. With a single entry it is opened directly if its
				' extension is listed; otherwise the contents dialog is shown for information only
				' and Filename is cleared, so no entry is opened.
				If FileList.Count = 0 Then
					Filename = ""
					cLog.AddAction("Selected archive is empty - no files in " & ZipFile)
					MsgBox("Selected archive is empty")
					GoTo LoadEnd
				ElseIf FileList.Count = 1 Then
					Filename = FileList.Item(1)
					If "*.TXT;*.HTM;*.HTML;*.XHTML;*.RTF;*.TEXT;*.YBTXT;*.YBHTM;*.YBRTF;*.PDB;*.PRC;*.OEB;*.ZIP;*.YBZIP;*.EPUB".ToLower.Contains(cFile.ExtOnly(Filename).ToLower) Then
						FileSelected = True
					Else
						ShowZip = New frmShowZipContents
						ShowZip.FillList(TempFolder, FileList)
						ShowZip.ShowDialog()
						Filename = ""
					End If
					FileList.Clear()
				Else
					ShowZip = New frmShowZipContents
					ShowZip.FillList(TempFolder, FileList)
					' The dialog repeats until the user cancels, which clears Filename, or picks
					' an entry whose extension is in the list.
					Do
						FileSelected = False
						If ShowZip.ShowDialog = System.Windows.Forms.DialogResult.OK Then
							Filename = ShowZip.SelectedFile
							If "*.TXT;*.HTM;*.HTML;*.XHTML;*.RTF;*.TEXT;*.YBTXT;*.YBHTM;*.YBRTF;*.PDB;*.PRC;*.OEB;*.ZIP;*.YBZIP;*.EPUB".ToLower.Contains(cFile.ExtOnly(Filename).ToLower) Then
								FileSelected = True
							Else
								MsgBox("You can only view files with the following extensions:" & vbNewLine & "*.TXT;*.HTM;*.HTML;*.XHTML;*.RTF;*.TEXT;*.YBTXT;*.YBHTM;*.YBRTF;*.PDB;*.PRC;*.OEB;*.ZIP;*.YBZIP;*.EPUB")
							End If
						Else
							Filename = ""
						End If
					Loop Until Filename = "" Or FileSelected = True
				End If
				' Only the archive path is recorded here. The chosen entry is extracted into the
				' temp folder under its bare file name, and Filename is repointed at that copy.
				If FileSelected = True Then
					cRecent.AddToRecentFileList(ZipFile)

					If Zip = True Then
						UnzipFile(ZipFile, TempFolder, cFile.FileOnly(Filename))
						Filename = IO.Path.Combine(TempFolder, cFile.FileOnly(Filename))
					Else
						UnrarFile(ZipFile, TempFolder, cFile.FileOnly(Filename))
					End If
				End If
			End If


			cStatus.Reset()

			cLex.Clear()

			cStatus.DisplayStatus("yBook2 - The paperback emulator")
			cLog.AddAction("Testing for " & Filename)


			Dim cRtf2Html As New clsConvertRTF
			Dim cHtmlConvert As New clsConvertHTML
			Dim cPara As New clsConvertPara
			Dim Ext As String
			cPrc = New clsPDB
			Dim cEpub As New clsEpub

			' Each converter reports through the same Progress handler that the lexer's
			' ProgressString event uses.
			AddHandler cPara.Progress, AddressOf Progress
			AddHandler cRtf2Html.Progress, AddressOf Progress
			AddHandler cHtmlConvert.Progress, AddressOf Progress
			AddHandler cEpub.Progress, AddressOf Progress
			AddHandler cPrc.Progress, AddressOf Progress

			If cFile.FileExists(Filename) = True Then
				cLog.AddAction(Filename & " present")
				Ext = UCase(cFile.ExtOnly(Filename))
				' TXT, TEXT and YBTXT have no case of their own and land in Case Else. For
				' example, "notes.txt" sets WrongFiletype and is read as text, then switched to
				' HTML handling if a marker such as "<b>" is found.
				Select Case Ext
					Case "HTM", "HTML", "YBHTM", "YBHTML", "XHTML"
						NeedsHTMLConversion = True
					Case "RTF", "YBRTF"
						NeedsRTFConversion = True
					Case "PDB", "PRC", "MOBI"
						NeedsPDBConversion = True
					Case "EPUB"
						NeedsEpubExtraction = True
					Case Else
						WrongFiletype = True
				End Select

				cLog.AddAction("Looking for cover image")
				' The cover is looked up by the book's path with the extension removed.
				LoadCover(cFile.FileWithoutExt(Filename))
				' Removing before adding keeps the path from appearing twice in the recent list.
				cRecent.RemoveFromRecentFileList(Filename)
				cRecent.AddToRecentFileList(Filename)
				cRecent.LoadRecentFilelist()

				cLog.AddAction("Loading file")
				' Every extension sets one of these flags through the Select Case, so this branch
				' runs for every file that exists.
				If NeedsHTMLConversion = True Or WrongFiletype = True Or NeedsRTFConversion = True Or NeedsPDBConversion Or NeedsEpubExtraction Then
					If NeedsHTMLConversion = True Or WrongFiletype = True Then
						' A file not detected as Unicode is read as ASCII first, then re-read as
						' Unicode if its text declares encoding="UTF-8".
						If cFile.IsUnicodeFile(Filename) = True Then
							cFile.ReadUnicodeForced(Filename, FileString)
						Else
							cFile.ReadAsciiForced(Filename, FileString)
							If InStr(1, FileString, "encoding=""UTF-8""", CompareMethod.Text) > 0 Then
								cFile.ReadUnicodeForced(Filename, FileString)
							End If
						End If
					End If
					If WrongFiletype = True Then
						' Any one of these markers reclassifies unrecognised text as HTML.
						If InStr(1, FileString, "<htm", CompareMethod.Text) > 0 Then
							WrongFiletype = False
							NeedsHTMLConversion = True
						ElseIf InStr(1, FileString, "<b>", CompareMethod.Text) > 0 Then
							WrongFiletype = False
							NeedsHTMLConversion = True
						ElseIf InStr(1, FileString, "<a href", CompareMethod.Text) > 0 Then
							WrongFiletype = False
							NeedsHTMLConversion = True
						ElseIf InStr(1, FileString, "&#", CompareMethod.Binary) > 0 Then
							WrongFiletype = False
							NeedsHTMLConversion = True
						End If
					End If

					' RTF, PDB/PRC and EPUB are each turned into HTML, so they all set
					' NeedsHTMLConversion and share the HTML path below.
					If NeedsRTFConversion = True Then
						FileString = cRtf2Html.ConvertAndLoad(Filename)
						NeedsHTMLConversion = True
					End If
					If NeedsPDBConversion = True Then
						FileString = cPrc.ConvertAndLoad(Filename)
						NeedsHTMLConversion = True
					End If

					If NeedsEpubExtraction = True Then
						FileString = cEpub.Extract(Filename)
						NeedsHTMLConversion = True
					End If

					' An empty result from any route fails the load. State is reset here, and the
					' Loaded = False branch further down draws the title page again.
					If FileString = "" Then
						Loaded = False
						FileLoaded = False
						CurrentFilename = ""
						DrawTitlePage()
					Else

						If NeedsHTMLConversion = True Then
							If cXML.ExtractBetweenTags(FileString, "<TITLE>", "</TITLE>") = "" Then
								cFile.FileOnly(cFile.FileWithoutExt(Filename))
							End If
							' EPUB content is converted with an empty first argument, while other
							' HTML gets the folder of the source file.
							If NeedsEpubExtraction Then
								FileString = cHtmlConvert.Convert("", FileString)
							Else
								FileString = cHtmlConvert.Convert(cFile.PathOnly(Filename), FileString)
							End If

							cStatus.ShowOnStatus(cLang.GetTranslation("Converting HTML tags"))
							cDelay.DoEvents()
							FileString = cHtml.HTMLToCharF(FileString)

							cStatus.ShowOnStatus(cLang.GetTranslation("Converting HTML constants"))
							cDelay.DoEvents()
							FileString = cHtml.HTMLConstToCharF(FileString)
						End If
						' Every text that reaches this point is either HTML or still unrecognised,
						' so all loaded text is paragraph-reformatted.
						If WrongFiletype = True Or NeedsHTMLConversion = True Then
							FileString = cPara.Reformat(FileString)
						End If
					End If
				End If

				' The lexer is cleared again just before the new text is lexed.
				cLex.Clear()

				If Loaded = True Then

					cLex.TextToLex(FileString)

					' WordCount is taken from the lexer after lexing; it was zeroed at the start
					' so that a failed load reports none.
					WordCount = cLex.WordCount

					FileLoaded = True
					CurrentFilename = Filename
					UpdateWindowTitle()

					' When launched from the command line, the status display stays up with a
					' reindexing message instead of being unloaded.
					If CommandString = "" Then
						cStatus.UnloadStatus()
					Else
						cStatus.ShowOnStatus(cLang.GetTranslation("Reindexing file..."))
					End If

					cLog.AddAction("Reindexing file")
					' The reflow runs through the lexer, whose StartedReindex and FinishedReindex
					' events were wired in the Load handler.
					Me.Reflow(True) 'now start it reformatting

				Else
					cLog.AddAction("Error loading " & Filename)
					Loaded = False
					FileString = ""
					DrawTitlePage()

				End If


			Else

				DrawTitlePage()

			End If

			NoShape()

		Catch ex As Exception
			' The exception is logged with the current method, and the status display is still
			' unloaded below.
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
			Loaded = False
		End Try

		cStatus.UnloadStatus()
' The jumps here from the RAR and empty-archive cases bypass the status unload above.
LoadEnd:
		Return Loaded

	End Function

	Private Sub ShowPrevPage()
		' The turn animations call DoEvents, so input can arrive mid-turn; the Turning flag makes
		' such a nested call do nothing.
		If Not Turning Then
			Turning = True
			If SinglePageMode Then SinglePagePrev() Else WipeLeftToRight()
			Turning = False
		End If
	End Sub

	''' <summary>
	''' The right page turns first, then the left, and only then does CurrentPage advance. For
	''' example, CurrentPage 4 with 5 pages becomes 6, is clamped to 5, and is then made even as 4.
	''' </summary>
	Private Sub WipeRightToLeft()
		TurnRightPageToNext()
		TurnLeftPageToNext()
		CurrentPage += 2
		If CurrentPage > cLex.NumberPages() Then
			CurrentPage = cLex.NumberPages()
			If CurrentPage Mod 2 = 1 Then CurrentPage -= 1

		End If
	End Sub

	''' <summary>
	''' For example, CurrentPage 6 becomes 4, and CurrentPage 0 becomes -2 and is floored back to 0.
	''' </summary>
	Private Sub WipeLeftToRight()
		TurnLeftPageToPrev()
		TurnRightPageToPrev()
		CurrentPage -= 2
		If CurrentPage < 0 Then CurrentPage = 0
		If CurrentPage Mod 2 = 1 Then CurrentPage += 1

	End Sub

	''' <summary>
	''' A spread shows CurrentPage on the left and CurrentPage + 1 on the right, so the next right
	''' page is CurrentPage + 3.
	''' </summary>
	Private Sub TurnRightPageToNext()
		If CurrentPage + 1 < cLex.NumberPages() Then
			Dim i As Integer

			Dim PageW As Integer
			Dim pgBmp As Bitmap

			If InstantPageTurn = True Then
				With Page(1)
					' In instant mode the next page is drawn straight into the bitmap already
					' shown, and no animation runs.
					pgBmp = .Image
					PlotOnPage(pgBmp, ePages.Right, CurrentPage + 3)
					.Image = pgBmp
				End With
				Exit Sub
			End If

			PageW = Page(1).Width
			Dim PageH As Integer = Page(1).Height

			' The right-page sweep uses the transparent colour set and the left-page sweep the
			' solid one; both fill the moving strip with PageTurnBrush and edge it with
			' PageTurnPen.
			TransparentPageTurnColours()

			Dim PageCopy As New Bitmap(PageW, PageH)
			Dim g As Graphics
			PlotOnPage(PageCopy, ePages.Right, CurrentPage + 3)


			' The delay drops by 1 per frame down to a floor of 1, so the sweep speeds up. For
			' example, a start of 5 gives 5, 4, 3, 2, 1, 1 and so on.
			Dim FrameDelay As Integer = PageSweepDelay

			' The displayed image is copied before Frame replaces it, because that image is
			' disposed once the sweep ends.
			Dim OldPage As New Bitmap(PageW, PageH)
			Dim Shown As Image = Page(1).Image
			g = Graphics.FromImage(OldPage)
			g.DrawImage(Shown, 0, 0)
			g.Dispose()

			Dim Frame As New Bitmap(PageW, PageH)
			' Each frame squeezes the old page into width PageW - i from the left, uncovering the new
			' page on the right.
			For i = 0 To PageW Step PageTurnW

				g = Graphics.FromImage(Frame)
				' Each layer is laid over the texture so that non-opaque parts of the page bitmaps
				' show texture rather than the previous frame left in the reused bitmap.
				g.DrawImage(Me.picTexture.BackgroundImage, 0, 0)
				g.DrawImage(PageCopy, 0, 0)
				g.DrawImage(Me.picTexture.BackgroundImage, 0, 0, PageW - i, PageH)
				g.DrawImage(OldPage, 0, 0, PageW - i, PageH)
				g.FillRectangle(PageTurnBrush, New Rectangle(0, 0, PageW - i, PageH))
				' The fold line is skipped on the first frame, where it would fall at x = PageW, just
				' past the edge.
				If i > 0 Then g.DrawLine(PageTurnPen, PageW - i, 0, PageW - i, PageH)
				g.Dispose()

				Page(1).SuspendLayout()
				' The same bitmap Frame is redrawn and reassigned every frame.
				Page(1).Image = Frame
				Page(1).ResumeLayout()

				cDelay.DoEvents()
				MakeShadeDarker()

				cDelay.Sleep(FrameDelay)
				If FrameDelay > 1 Then FrameDelay -= 1

			Next

			' The loop can stop short of PageW, so the finished page is set explicitly. For example,
			' PageW 305 with step 10 stops at i = 300.
			Page(1).Image = PageCopy
			' The frame, the snapshot and the page that was shown are no longer on screen.
			Frame.Dispose()
			OldPage.Dispose()
			Shown.Dispose()

		End If
	End Sub

	Private Sub TurnLeftPageToNext()
		' The guard is the same condition as in TurnRightPageToNext, so both halves of a spread
		' turn or neither does.
		If CurrentPage < cLex.NumberPages() - 1 Then
			Dim i As Integer

			Dim PageW As Integer
			Dim pgBmp As Bitmap


			If InstantPageTurn = True Then
				With Page(0)
					pgBmp = .Image
					PlotOnPage(pgBmp, ePages.Left, CurrentPage + 2)
					.Image = pgBmp
				End With
				Exit Sub
			End If

			PageW = Page(0).Width
			Dim PageH As Integer = Page(0).Height

			Dim FrameDelay As Integer = PageSweepDelay

			SolidPageTurnColours()

			Dim PageCopy As New Bitmap(PageW, PageH)
			Dim g As Graphics
			' The left page of the next spread is CurrentPage + 2.
			PlotOnPage(PageCopy, ePages.Left, CurrentPage + 2)


			Dim OldPage As New Bitmap(PageW, PageH)
			Dim Shown As Image = Page(0).Image
			g = Graphics.FromImage(OldPage)
			g.DrawImage(Shown, 0, 0)
			g.Dispose()

			Dim Frame As New Bitmap(PageW, PageH)
			For i = 0 To PageW Step PageTurnW

				g = Graphics.FromImage(Frame)
				g.DrawImage(Me.picTexture.BackgroundImage, 0, 0)
				g.DrawImage(OldPage, 0, 0)

				' The new page grows from the right edge while the old page stays at full size
				' beneath it. For example, with PageW 300 and i = 100, the strip covers x 200 to
				' 300.
				g.DrawImage(Me.picTexture.BackgroundImage, PageW - i, 0, i, PageH)
				g.DrawImage(PageCopy, PageW - i, 0, i, PageH)
				g.FillRectangle(PageTurnBrush, New Rectangle(PageW - i, 0, i, PageH))
				' Unlike the right-page sweep, the fold line is also drawn on the first frame, at
				' x = PageW.
				g.DrawLine(PageTurnPen, PageW - i, 0, PageW - i, PageH)
				g.Dispose()

				Page(0).Image = Frame

				MakeShadeLighter()

				cDelay.DoEvents()

				cDelay.Sleep(FrameDelay)
				If FrameDelay > 1 Then FrameDelay -= 1

			Next

			' The finished page is set explicitly, because the loop's last step can fall short of
			' the full width.
			Page(0).Image = PageCopy
			Frame.Dispose()
			OldPage.Dispose()
			Shown.Dispose()

		End If
	End Sub

	Private Sub ShowNextPage()
		' The Turning flag blocks nested turns triggered by DoEvents during the animation, as in
		' ShowPrevPage.
		If Not Turning Then
			Turning = True
			If SinglePageMode Then SinglePageNext() Else WipeRightToLeft()
			Turning = False
		End If
	End Sub

End Class
