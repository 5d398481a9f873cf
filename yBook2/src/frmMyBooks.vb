' Lets the user browse a book folder tree, preview each book file, fix its author and title, and
' rename files on disk to the 'author - title.ext' pattern before choosing one to read. ScanFiles
' fills TreeFolders from the folders under txtBookPath, and a folder click calls
' DisplayClickedFolder, which lists matching files in ListFiles with each item's Tag holding its
' full path. Selecting a file arms TimerDisplayClicked, whose tick calls DisplayClicked to show
' either a zip's entry list and first image or the book's text. The author, title and extension
' boxes feed BuildRenamedFile, whose result is previewed in lblNewFilename and used by the rename
' buttons. SelectedFile carries the chosen path back to the caller, and the book folder is saved
' to settings whenever the dialog ends.
Option Strict Off
Option Explicit On

Imports LibLorbeto.SJFile
Imports LibLorbeto
Imports LibLorbetoWin.Globals.modGlobals
Imports LibLorbetoWin

Friend Class frmMyBooks

	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Full path of the book picked with Read, or empty when the dialog ends without a choice; the
	''' caller reads it after the form is hidden.
	''' </summary>
	Public SelectedFile As String
	
	Private Sub cmdAmazon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAmazon.Click
		
		Dim mSearchString As String
		
		' Author and title joined by a space form the search text, e.g. 'Twain' and 'Tom Sawyer'
		' give 'Twain Tom Sawyer'.
		mSearchString = (Me.txtAuthor.Text & " ") & Me.txtTitle.Text
		
		If mSearchString <> "" Then
			Dim cAmazon As New clsAmazon
			cAmazon.SeekOnAmazon(mSearchString, True, "YOUR-ASSOCIATE-TAG")
		End If
		
	End Sub
	
	Private Sub cmdDelUpToDash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelUpToDash.Click
		
		' Drops everything up to and including the first dash, then trims, so 'Series 3 - The
		' Title' becomes 'The Title'; a title with no dash stays as it is.
		If InStr(txtTitle.Text, "-") > 0 Then
			txtTitle.Text = Trim(Mid(txtTitle.Text, InStr(txtTitle.Text, "-") + 1))
		End If
		
	End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' An empty SelectedFile tells the caller that no book was chosen. Closed after ShowDialog,
        ' the form is only hidden, so it can be shown again.
        SelectedFile = ""
        SaveLocalSettings()
		Me.Close()
		cDelay.DoEvents()
	End Sub
	
	Private Sub cmdIsAuthor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIsAuthor.Click
		CopyText(Me.txtPreview, Me.txtAuthor)
	End Sub
	
	Private Sub cmdIsTitle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIsTitle.Click
		CopyText(Me.txtPreview, Me.txtTitle)
	End Sub
	
	Private Sub cmdNextBit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextBit.Click
		
		Dim SaveAuth As String
		
		' Moves the text before the first dash of the title into Author and puts the former author
		' in front of the rest. E.g. author 'A', title 'B - C' gives author 'B' and title 'A  C',
		' since the part after the dash keeps its leading space.
		If InStr(txtTitle.Text, "-") = 0 Then
			MsgBox("Use this button on files in the format 'something - authorname - booktitle.txt'")
		Else
			SaveAuth = txtAuthor.Text
			txtAuthor.Text = Trim(Strings.Left(txtTitle.Text, InStr(txtTitle.Text, "-") - 1))
			txtTitle.Text = Mid(txtTitle.Text, InStr(txtTitle.Text, "-") + 1)
			txtTitle.Text = SaveAuth & " " & txtTitle.Text
		End If
		
	End Sub
	
	Private Sub cmdRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRead.Click
		' The caller opens the full path held in the focused item's tag; with no file focused there
		' is nothing to read.
		If ListFiles.FocusedItem Is Nothing Then Exit Sub
		' The Tag, not the shown Text, holds the full path the caller must open.
		SelectedFile = ListFiles.FocusedItem.Tag
		SaveLocalSettings()
		' Setting DialogResult on a modal form ends ShowDialog with OK and hides the form.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		cDelay.DoEvents()
	End Sub
	
	Private Sub cmdRemoveText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveText.Click
		
		Dim iLoop As Short
		Dim mNewFilename As String
		
		' Removes txtToRemove's text, ignoring case, from each listed file's full path, folder
		' part included, and renames the file to the result; files whose path would not change, or
		' whose new path already exists, are left alone.
		For iLoop = 0 To ListFiles.Items.Count - 1
			mNewFilename = Replace(ListFiles.Items(iLoop).Tag, Me.txtToRemove.Text, "",  ,  , vbTextCompare)
			If mNewFilename <> ListFiles.Items(iLoop).Tag Then
				If Not cFile.FileExists(mNewFilename) Then Rename(ListFiles.Items(iLoop).Tag, mNewFilename)
			End If
		Next iLoop 
		' The list is rebuilt from disk rather than each item being patched.
		DisplayClickedFolder()
	End Sub
	
	Private Sub cmdRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRename.Click
		Dim mNewFilename As String
		
		' The new name is built from the author, title and extension boxes, placed in the focused
		' file's own folder.
		mNewFilename = BuildRenamedFile(ListFiles.FocusedItem.Tag)
		
		' An existing target is reported and nothing is renamed; after a rename both Tag and the
		' shown text follow the new name, so later actions use it.
		If cFile.FileExists(mNewFilename) Then
			MsgBox("New filename already exists")
		Else
			Rename(ListFiles.FocusedItem.Tag, mNewFilename)
			ListFiles.FocusedItem.Tag = mNewFilename
			ListFiles.FocusedItem.Text = cFile.FileOnly(mNewFilename)
		End If
		
	End Sub
	
	Private Sub cmdReverseName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReverseName.Click
		
		Dim i As Short
		Dim aAuth() As String
		
		' Drops commas and moves the first word of the author to the end, e.g. 'Twain, Mark'
		' splits into 'Twain' and 'Mark' and becomes 'Mark Twain'.
		If Trim(txtAuthor.Text) <> "" Then
			aAuth = Split(Trim(Replace(txtAuthor.Text, ",", "")), " ")
			txtAuthor.Text = ""
			For i = 1 To UBound(aAuth)
				txtAuthor.Text = txtAuthor.Text & " " & Trim(aAuth(i))
			Next 
			txtAuthor.Text = txtAuthor.Text & " " & Trim(aAuth(0))
			txtAuthor.Text = Trim(txtAuthor.Text)
		End If
		
	End Sub
	
	Private Sub cmdScan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScan.Click
		' Rebuilds the folder tree from disk, then lists the files of the node ScanFiles left
		' selected.
		ScanFiles()
		DisplayClickedFolder()
	End Sub
	
	Private Sub cmdSelIsAuthor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelIsAuthor.Click
		
		Dim mSelection As String
		Dim mOldAuthor As String
		
		' SelectionStart is zero-based while Mid is one-based, hence the +1.
		mSelection = Mid(txtTitle.Text, (txtTitle.SelectionStart) + 1, txtTitle.SelectionLength)
		mOldAuthor = txtAuthor.Text
		
		' The selection becomes the author; every copy of it and every dash are removed from the
		' title, and the former author goes in front. E.g. author 'X', title 'Tom Sawyer - Twain'
		' with 'Twain' selected gives author 'Twain' and title 'X Tom Sawyer'.
		txtAuthor.Text = Trim(mSelection)
		txtTitle.Text = Replace(txtTitle.Text, mSelection, "")
		txtTitle.Text = Replace(txtTitle.Text, "-", "")
		txtTitle.Text = Trim(mOldAuthor & " " & txtTitle.Text)
		
		' Spaces before a dot are closed up by repeated replacement until none remain, so ' . '
		' runs of any length collapse.
		Do While InStr(txtTitle.Text, " .") > 0
			txtTitle.Text = Replace(txtTitle.Text, " .", ".")
		Loop 
		
	End Sub
	
	Private Sub cmdSetAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetAll.Click
		
		Dim iLoop As Short
		Dim mOldFilename, mNewFilename, mOldFileOnly, mNewFileOnly As String
		
		' Each error is logged and execution resumes at the next statement, so one failing file
		' does not stop the others.
		On Error GoTo Errsub
		
		For iLoop = 0 To ListFiles.Items.Count - 1
			If ListFiles.Items(iLoop).Selected Then
				mOldFilename = ListFiles.Items(iLoop).Tag
				mOldFileOnly = ListFiles.Items(iLoop).Text
				' The author box replaces whatever precedes the first dash, or is put in front
				' with ' - ' when there is no dash. E.g. author 'Twain' with 'Old - Tom
				' Sawyer.txt' or with 'Tom Sawyer.txt' gives 'Twain - Tom Sawyer.txt'.
				If InStr(mOldFileOnly, "-") > 0 Then
					mNewFileOnly = txtAuthor.Text & " " & Mid(mOldFileOnly, InStr(mOldFileOnly, "-"))
				Else
					mNewFileOnly = txtAuthor.Text & " - " & mOldFileOnly
				End If
				' The name is swapped inside the full path, ignoring case; a target that already
				' exists is skipped.
				mNewFilename = Replace(mOldFilename, mOldFileOnly, mNewFileOnly, , , vbTextCompare)
				If Not cFile.FileExists(mNewFilename) Then
					Rename(mOldFilename, mNewFilename)
					' A rename that failed leaves the item naming the file as it still is.
					If cFile.FileExists(mNewFilename) Then
						ListFiles.Items(iLoop).Tag = mNewFilename
						ListFiles.Items(iLoop).Text = mNewFileOnly
					End If
				End If
			End If
		Next iLoop 
		
		Exit Sub
Errsub: 
		cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
		
	End Sub
	
	Private Sub cmdSwapAuthor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSwapAuthor.Click
		
		Dim mSwap As String
		
		mSwap = txtAuthor.Text
		txtAuthor.Text = txtTitle.Text
		txtTitle.Text = mSwap
		lblNewFilename.Text = BuildRenamedFile(ListFiles.FocusedItem.Tag)
		
	End Sub
	
	Private Sub cmdToggleComma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToggleComma.Click
		Dim LastSpace As Short
		
		' With no comma yet, puts one before the last word, so 'Mark Twain' (last space at 5)
		' becomes 'Mark, Twain'; a name that already has a comma is left as it is.
		If InStr(txtAuthor.Text, ",") = 0 Then
			LastSpace = InStrRev(txtAuthor.Text, " ")
			' A one-word author has no last word to set apart.
			If LastSpace > 0 Then txtAuthor.Text = Strings.Left(txtAuthor.Text, LastSpace - 1) & ", " & Mid(txtAuthor.Text, LastSpace + 1)
		End If
	End Sub
	
	Private Sub cmdRemoveComma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveComma.Click
		txtAuthor.Text = Replace(txtAuthor.Text, ",", "")
		lblNewFilename.Text = BuildRenamedFile(ListFiles.FocusedItem.Tag)
	End Sub
	
	Private Sub frmMyBooks_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' F2 starts label editing of the focused file; the rename itself happens in
        ' ListFiles_AfterLabelEdit.
        If eventArgs.KeyCode = Keys.F2 Then
            If Me.ListFiles.FocusedItem IsNot Nothing Then
                Me.ListFiles.FocusedItem.BeginEdit()
            End If
        End If
    End Sub

    Private Sub frmMyBooks_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmMain.Icon
        ' The saved book folder is restored first so a non-empty path can be scanned right away;
        ' with an empty path the tree stays empty until Scan.
        LoadLocalSettings()
        If txtBookPath.Text <> "" Then
            ScanFiles()
            DisplayClickedFolder()
        End If
        cLang.TranslateForm(Me)

        If Not cSubs.InIDE() Then
            MsgBox(cLang.GetTranslation("This feature is not complete. You can use it, but expect bugs."))
        End If

    End Sub

    Private Sub SaveLocalSettings()
        ' Only the book folder is kept between runs, under the key MyBookPath.
        cSettings.sSet("MyBookPath", txtBookPath.Text)
    End Sub

    Private Sub LoadLocalSettings()
        ' With no saved value, the user's documents folder is the default.
        txtBookPath.Text = cSettings.sGet("MyBookPath", cSpecialFolders.MyDocsFolder)
    End Sub

    Private Sub frmMyBooks_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close chooses no book; the dialog is only hidden, so the caller can still read
        ' SelectedFile. Read's close (Mono reports it as a user close too) keeps its SelectedFile.
        If eventArgs.CloseReason = CloseReason.UserClosing And Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            Me.SelectedFile = ""
            Me.SaveLocalSettings()
        End If
    End Sub

    Private Sub ListFiles_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.LabelEditEventArgs) Handles ListFiles.AfterLabelEdit
        '----------------
        ' when the label is edited (by clicking again on a seleted label
        ' or pressing F2, rename the file and then update the tag and
        ' the display text.
        '----------------
        Dim Label As String = eventArgs.Label
        Dim mNewName As String

        ' A null Label means the edit was cancelled, so the file is not touched.
        If Label Is Nothing Then Exit Sub

        ' The typed label replaces only the file part; the folder comes from the Tag.
        mNewName = cFile.PathOnly(Me.ListFiles.FocusedItem.Tag) & Label
        If cFile.FileExists(mNewName) Then
            MsgBox("New filename already exists")
            ' Cancelling the edit makes the list show the old name again.
            eventArgs.CancelEdit = True
        Else
            Rename(Me.ListFiles.FocusedItem.Tag, mNewName)
            Me.ListFiles.FocusedItem.Tag = mNewName
            Me.ListFiles.FocusedItem.Text = cFile.FileOnly(mNewName)
        End If

    End Sub

    Private Sub ListFiles_ItemSelectionChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListFiles.ItemSelectionChanged
        ' The preview is not loaded here but on the timer's tick, for whichever item is focused
        ' then, so a burst of selection events leads to one load rather than many.
        Me.TimerDisplayClicked.Interval = 250
        Me.TimerDisplayClicked.Enabled = True
    End Sub

    Private Sub ListZipContents_ItemSelectionChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListZipContents.ItemSelectionChanged
        Dim Item As System.Windows.Forms.ListViewItem = eventArgs.Item
        If cText.StringContains(Item.Text, ".jpg") Or cText.StringContains(Item.Text, ".gif") Then
            DisplayImage(Item)
        End If
    End Sub

    ''' <summary>
    ''' Unpacks one zip entry into the temp folder and shows it; Item.Tag holds the archive path and
    ''' Item.Text the entry name.
    ''' </summary>
    Private Sub DisplayImage(ByRef Item As System.Windows.Forms.ListViewItem)
        Dim mTempPath As String = modConstYBK.TempFolder
        ' An entry name that would resolve outside the temp folder, such as one with '..' parts,
        ' is not unpacked.
        If Not IsInsideFolder(mTempPath, Item.Text) Then Exit Sub
        Dim mUnZip As New LibLorbeto.clsUnZip(Item.Tag)
        ' The image shown is let go first, so its file can be unpacked again.
        If Me.imgPreview.Image IsNot Nothing Then Me.imgPreview.Image.Dispose()
        Me.imgPreview.Image = Nothing
        If mUnZip.UnPack(Item.Text, mTempPath) Then
            Me.imgPreview.Image = Image.FromFile(mTempPath & "\" & Item.Text)
        End If

    End Sub

    ''' <summary>
    ''' Resolves both paths to absolute form and tests that the target starts with the base plus a
    ''' trailing backslash, so 'C:\TempX\a.jpg' does not pass for base 'C:\Temp'. An empty Folder
    ''' means the current directory. E.g. base 'C:\Temp\' and entry '..\a.jpg' resolve to
    ''' 'C:\a.jpg', which fails; a rooted entry is judged by its own location, as Path.Combine
    ''' returns it unchanged.
    ''' </summary>
    Private Function IsInsideFolder(ByVal Folder As String, ByVal Entry As String) As Boolean
        Dim mBase As String = System.IO.Path.GetFullPath(If(Folder = "", ".", Folder)).TrimEnd("\"c) & "\"
        Dim mTarget As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(mBase, Entry))
        Return mTarget.StartsWith(mBase, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub TimerDisplayClicked_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerDisplayClicked.Tick
        ' Disabled first so each arming loads the preview once; DoEvents paints 'Loading ...'
        ' before the possibly slow read.
        Me.TimerDisplayClicked.Enabled = False
        If ListFiles.FocusedItem Is Nothing Then Exit Sub
        Me.txtPreview.Text = "Loading ..."
        cDelay.DoEvents()
        DisplayClicked(ListFiles.FocusedItem.Tag)
    End Sub

    Private Sub TreeFolders_NodeMouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeFolders.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Under Mono the clicked node is not yet the selected one when this event comes.
        TreeFolders.SelectedNode = Node
        ' A folder names its author; with Sticky checked, the author stays the same across folder
        ' clicks.
        If Node.Tag <> "*UNSORTED*" And chkStick.CheckState <> System.Windows.Forms.CheckState.Checked Then
            txtAuthor.Text = Node.Text
        End If

        DisplayClickedFolder()

    End Sub

    ''' <summary>
    ''' Returns the folder of Filename plus 'author - title.ext', with cFile.CleanString applied to
    ''' copies of author and title. E.g. folder 'C:\Books\', author 'Twain', title 'Tom Sawyer',
    ''' extension 'txt' give 'C:\Books\Twain - Tom Sawyer.txt'.
    ''' </summary>
    Private Function BuildRenamedFile(ByRef Filename As String)

        Dim strAuth As String = txtAuthor.Text
        Dim strTitle As String = txtTitle.Text
        cFile.CleanString(strAuth)
        cFile.CleanString(strTitle)

        BuildRenamedFile = cFile.PathOnly(Filename) & strAuth & " - " & strTitle & "." & txtExt.Text

    End Function

    Private Sub txtAuthor_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAuthor.TextChanged
        ' Each edit of author, title or extension refreshes the previewed name; with no focused
        ' file there is no folder to base it on.
        If Me.ListFiles.FocusedItem Is Nothing Then Exit Sub
        lblNewFilename.Text = BuildRenamedFile(ListFiles.FocusedItem.Tag)
    End Sub

    Private Sub txtAuthor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAuthor.Click
        txtAuthor.SelectAll()
    End Sub

    Private Sub txtBookPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBookPath.TextChanged

    End Sub

    Private Sub txtExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExt.TextChanged
        If Me.ListFiles.FocusedItem Is Nothing Then Exit Sub
        lblNewFilename.Text = BuildRenamedFile(ListFiles.FocusedItem.Tag)
    End Sub

    Public Sub mnuSelectionIsTitle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSelectionIsTitle.Click
        CopyText(Me.txtPreview, Me.txtTitle)
    End Sub

    Public Sub mnuSelectionIsAuthor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSelectionIsAuthor.Click
        CopyText(Me.txtPreview, Me.txtAuthor)
    End Sub

    Private Sub txtPreview_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtPreview.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button

        If Button = System.Windows.Forms.MouseButtons.Right Then
            If txtPreview.SelectionLength Then
            End If
        End If

    End Sub

    Private Sub txtTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTitle.TextChanged
        If Me.ListFiles.FocusedItem Is Nothing Then Exit Sub
        lblNewFilename.Text = BuildRenamedFile(ListFiles.FocusedItem.Tag)
    End Sub

	'== Main routines ==

	Private Sub ScanFiles()

		Dim mFilenames As New clsCollection(Of String)
		Dim iLoop As Short
		Dim mNode As System.Windows.Forms.TreeNode
		Dim PathParts() As String
		Dim ParentIndex, LastPart As Short
		Dim mParent As String

		' Any failing step is skipped and the scan goes on with the next statement.
		On Error Resume Next

		cSubs.BusyMouse()

		TreeFolders.Nodes.Clear()
		ListZipContents.Items.Clear()

		TreeFolders.Sorted = True

		' The collected paths are relative to the book folder: each node's Tag below joins the
		' book folder with one of them.
		cFile.FillFoldersRecursed(txtBookPath.Text, , mFilenames)

        mNode = TreeFolders.Nodes.Add("*UNSORTED*", "Unsorted Books")
        mNode.Tag = "*UNSORTED*"

        ' The node name is the part before the last one, so a path ending in a backslash such as
        ' 'Twain\' yields node 'Twain', inserted at position 1 after Unsorted; for 'Twain\Sawyer\'
        ' node 'Sawyer' is inserted at the index of the node keyed 'Twain'. All nodes stay at the
        ' top level, keyed by their own name.
        For iLoop = 1 To mFilenames.Count
            PathParts = Split(mFilenames(iLoop), "\")
            LastPart = UBound(PathParts)
            If LastPart > 1 Then
                mParent = PathParts(LastPart - 2)
                ParentIndex = TreeFolders.Nodes.Item(mParent).Index
                mNode = TreeFolders.Nodes.Insert(ParentIndex, PathParts(LastPart - 1), PathParts(LastPart - 1))
            Else
                mNode = TreeFolders.Nodes.Insert(1, PathParts(LastPart - 1), PathParts(LastPart - 1))
            End If
            mNode.Tag = (cFile.AddSlashIfMissing(txtBookPath.Text) & mFilenames(iLoop))
        Next iLoop

        mFilenames.Clear()
		' The first node becomes the selection that DisplayClickedFolder then lists.
		If TreeFolders.Nodes.Count > 0 Then
			TreeFolders.SelectedNode = Nothing
			TreeFolders.SelectedNode = TreeFolders.Nodes(0)
		End If
		cSubs.NormalMouse()

	End Sub
	
	Private Sub mnuReverseAuthor_Click()
	End Sub
	
	Private Sub DisplayClicked(ByRef Filename As String)

        Dim iLoop As Integer
        Dim mText As String = ""
        Dim mEntry As System.Windows.Forms.ListViewItem
        Dim mImageShown As Boolean

        On Error Resume Next

        ListZipContents.Items.Clear()
        ' The previous image is disposed so its file is released before anything is unpacked
        ' again.
        If imgPreview.Image IsNot Nothing Then imgPreview.Image.Dispose()
        imgPreview.Image = Nothing

        ' zip and ybzip files show their entry list instead of text, each entry tagged with the
        ' archive path, and only the first .jpg or .gif entry is shown as the image.
        If LCase(cFile.ExtOnly(Filename)) = "zip" Or _
            LCase(cFile.ExtOnly(Filename)) = "ybzip" Then
            Dim mUnZip As New clsUnZip(Filename)
            Me.txtPreview.Visible = False
            Me.cmdIsAuthor.Visible = False
            Me.cmdIsTitle.Visible = False
            Me.ListZipContents.Visible = True
            For iLoop = 1 To mUnZip.ZipTotalFiles
                mEntry = ListZipContents.Items.Add(cText.cTrim(mUnZip.FileNamesWithForwardSlashes(iLoop)))
                mEntry.Tag = cFile.ConvertSlashes(Filename)
                If Not mImageShown Then
                    If cText.StringContains(mEntry.Text, ".jpg") Or cText.StringContains(mEntry.Text, ".gif") Then
                        mImageShown = True
                        DisplayImage(mEntry)
                    End If
                End If
            Next iLoop
            mUnZip = Nothing
        ElseIf LCase(cFile.ExtOnly(Filename)) = "rar" Or _
            LCase(cFile.ExtOnly(Filename)) = "ybrar" Then
        Else
            Me.ListZipContents.Visible = False
            Me.txtPreview.Visible = True
            Me.cmdIsAuthor.Visible = True
            Me.cmdIsTitle.Visible = True
            Me.txtPreview.Text = ""
            Me.txtPreview.Font = New System.Drawing.Font("Ms Sans Serif", 10, FontStyle.Regular)
            ' The text is read from the focused item's Tag, the same path the timer passed in.
            cFile.ReadTextFile(ListFiles.FocusedItem.Tag, mText)
            ' RTF is parsed by loading it into the rich text box and taking back its plain text;
            ' any other file goes through the HTML-to-text conversion.
            If cFile.ExtOnly(LCase(Filename)) = "rtf" Or cFile.ExtOnly(LCase(Filename)) = "ybrtf" Then
                txtPreview.Rtf = mText
                mText = txtPreview.Text
            Else
                mText = cHtml.HTMLToPlainTextF(mText)
            End If

            ' Repeated replacement collapses runs of blank lines: three CRLF pairs become two,
            ' then one, and the loop stops when no double remains.
            Do While InStr(mText, vbCr & vbCr)
                mText = Replace(mText, vbCr & vbCr, vbCr)
            Loop
            Do While InStr(mText, vbCrLf & vbCrLf)
                mText = Replace(mText, vbCrLf & vbCrLf, vbCrLf)
            Loop

            Me.txtPreview.Text = mText
        End If

        ' The whole text is selected while the font is set, then the selection is cleared, leaving
        ' the caret at the start.
        Me.txtPreview.SelectionStart = 0
        Me.txtPreview.SelectionLength = Len(txtPreview.Text)
        Me.txtPreview.Font = New System.Drawing.Font("Ms Sans Serif", 10, FontStyle.Regular)
        Me.txtPreview.SelectionLength = 0

    End Sub


    Private Sub DisplayClickedFolder()

        Dim mFolder As String

        If TreeFolders.SelectedNode Is Nothing Then Exit Sub

        ' The Unsorted node lists the book folder itself; any other node's Tag holds its full
        ' folder path.
        If TreeFolders.SelectedNode.Tag = "*UNSORTED*" Then
            mFolder = cFile.AddSlashIfMissing(txtBookPath.Text)
        Else
            mFolder = TreeFolders.SelectedNode.Tag
        End If

        Dim mFiles As New clsCollection(Of String)

        ' Only these book and archive extensions are listed; each item's Text is the bare name and
        ' its Tag the full path.
        cFile.FillFiles(mFolder, "*.TXT;*.HTM;*.HTML;*.XHTML;*.RTF;*.TEXT;*.YBTXT;*.YBHTM;*.YBRTF;*.PDB;*.PRC;*.OEB;*.ZIP;*.YBZIP;*.EPUB", mFiles)
        ListFiles.Items.Clear()
        ListFiles.Columns.Item(0).Width = ListFiles.Width

        For nLoop As Integer = 1 To mFiles.Count
            ListFiles.Items.Add(mFiles.Item(nLoop)).Tag = cFile.AddSlashIfMissing(mFolder) & mFiles.Item(nLoop)
        Next
        ' The first file is selected, focused and the timer armed, so its preview loads shortly
        ' after the list appears.
        If mFiles.Count > 0 Then
            ListFiles.Items(0).Selected = True
            ListFiles.Items(0).Focused = True
            TimerDisplayClicked.Enabled = True
            TimerDisplayClicked.Interval = 100
        End If

        mFiles.Clear()

    End Sub

    Private Sub txtTitle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTitle.Click

    End Sub

    Private Sub CopyText(ByRef SourceBox As System.Windows.Forms.RichTextBox, ByRef DestBox As System.Windows.Forms.TextBox)
        Dim mTmp As String

        ' With nothing selected the destination keeps its text; otherwise the selection, with line
        ' breaks cleaned and ends trimmed, replaces it, using +1 because Mid is one-based.
        If SourceBox.SelectionLength = 0 Then Exit Sub

        mTmp = Mid(SourceBox.Text, SourceBox.SelectionStart + 1, SourceBox.SelectionLength)
        mTmp = cText.CleanCRLFF(mTmp)
        mTmp = Trim(mTmp)
        DestBox.Text = mTmp

    End Sub

End Class
