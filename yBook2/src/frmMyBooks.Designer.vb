<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMyBooks
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents mnuReverse As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuPopup As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSelectionIsAuthor As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSelectionIsTitle As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuCopySelect As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMain As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents cmdAmazon As System.Windows.Forms.Button
	Public WithEvents TimerDisplayClicked As System.Windows.Forms.Timer
	Public WithEvents cmdIsTitle As System.Windows.Forms.Button
	Public WithEvents cmdIsAuthor As System.Windows.Forms.Button
	Public WithEvents txtPreview As System.Windows.Forms.RichTextBox
	Public WithEvents cmdRemoveText As System.Windows.Forms.Button
	Public WithEvents txtToRemove As System.Windows.Forms.TextBox
	Public WithEvents colFile As System.Windows.Forms.ColumnHeader
	Public WithEvents ListFiles As System.Windows.Forms.ListView
	Public WithEvents cmdMoveHere As System.Windows.Forms.Button
	Public WithEvents cmdRenameToSuggested As System.Windows.Forms.Button
	Public WithEvents cmdDelUpToDash As System.Windows.Forms.Button
	Public WithEvents cmdSelIsAuthor As System.Windows.Forms.Button
	Public WithEvents cmdNextBit As System.Windows.Forms.Button
	Public WithEvents cmdSetAll As System.Windows.Forms.Button
	Public WithEvents chkStick As System.Windows.Forms.CheckBox
	Public WithEvents cmdRemoveComma As System.Windows.Forms.Button
	Public WithEvents cmdToggleComma As System.Windows.Forms.Button
	Public WithEvents cmdReverseName As System.Windows.Forms.Button
	Public WithEvents cmdSwapAuthor As System.Windows.Forms.Button
	Public WithEvents cmdRename As System.Windows.Forms.Button
	Public WithEvents txtAuthor As System.Windows.Forms.TextBox
	Public WithEvents txtTitle As System.Windows.Forms.TextBox
	Public WithEvents txtExt As System.Windows.Forms.TextBox
	Public WithEvents lblNewFilename As System.Windows.Forms.Label
	Public WithEvents fraRename As System.Windows.Forms.GroupBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents colZipFile As System.Windows.Forms.ColumnHeader
	Public WithEvents colZipSize As System.Windows.Forms.ColumnHeader
	Public WithEvents ListZipContents As System.Windows.Forms.ListView
	Public WithEvents cmdScan As System.Windows.Forms.Button
	Public WithEvents cmdRead As System.Windows.Forms.Button
	Public WithEvents txtBookPath As System.Windows.Forms.TextBox
	Public WithEvents TreeFolders As System.Windows.Forms.TreeView
	Public WithEvents lblAltFilename1 As System.Windows.Forms.Label
	Public WithEvents lblAltFilename0 As System.Windows.Forms.Label
	Public WithEvents imgPreview As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdIsTitle = New System.Windows.Forms.Button
		Me.cmdIsAuthor = New System.Windows.Forms.Button
		Me.cmdRemoveText = New System.Windows.Forms.Button
		Me.cmdNextBit = New System.Windows.Forms.Button
		Me.cmdSetAll = New System.Windows.Forms.Button
		Me.cmdRemoveComma = New System.Windows.Forms.Button
		Me.cmdToggleComma = New System.Windows.Forms.Button
		Me.cmdReverseName = New System.Windows.Forms.Button
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip
		Me.mnuMain = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuPopup = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuReverse = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuCopySelect = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSelectionIsAuthor = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSelectionIsTitle = New System.Windows.Forms.ToolStripMenuItem
		Me.cmdAmazon = New System.Windows.Forms.Button
		Me.TimerDisplayClicked = New System.Windows.Forms.Timer(components)
		Me.txtPreview = New System.Windows.Forms.RichTextBox
		Me.txtToRemove = New System.Windows.Forms.TextBox
		Me.ListFiles = New System.Windows.Forms.ListView
		Me.colFile = New System.Windows.Forms.ColumnHeader
		Me.cmdMoveHere = New System.Windows.Forms.Button
		Me.cmdRenameToSuggested = New System.Windows.Forms.Button
		Me.fraRename = New System.Windows.Forms.GroupBox
		Me.cmdDelUpToDash = New System.Windows.Forms.Button
		Me.cmdSelIsAuthor = New System.Windows.Forms.Button
		Me.chkStick = New System.Windows.Forms.CheckBox
		Me.cmdSwapAuthor = New System.Windows.Forms.Button
		Me.cmdRename = New System.Windows.Forms.Button
		Me.txtAuthor = New System.Windows.Forms.TextBox
		Me.txtTitle = New System.Windows.Forms.TextBox
		Me.txtExt = New System.Windows.Forms.TextBox
		Me.lblNewFilename = New System.Windows.Forms.Label
		Me.cmdExit = New System.Windows.Forms.Button
		Me.ListZipContents = New System.Windows.Forms.ListView
		Me.colZipFile = New System.Windows.Forms.ColumnHeader
		Me.colZipSize = New System.Windows.Forms.ColumnHeader
		Me.cmdScan = New System.Windows.Forms.Button
		Me.cmdRead = New System.Windows.Forms.Button
		Me.txtBookPath = New System.Windows.Forms.TextBox
		Me.TreeFolders = New System.Windows.Forms.TreeView
		Me.lblAltFilename1 = New System.Windows.Forms.Label
		Me.lblAltFilename0 = New System.Windows.Forms.Label
		Me.imgPreview = New System.Windows.Forms.PictureBox
		Me.MainMenu1.SuspendLayout()
		Me.fraRename.SuspendLayout()
		CType(Me.imgPreview, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdIsTitle.BackColor = System.Drawing.SystemColors.Control
		Me.cmdIsTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdIsTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdIsTitle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdIsTitle.Location = New System.Drawing.Point(8, 460)
		Me.cmdIsTitle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdIsTitle.Name = "cmdIsTitle"
		Me.cmdIsTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdIsTitle.Size = New System.Drawing.Size(28, 21)
		Me.cmdIsTitle.TabIndex = 30
		Me.cmdIsTitle.Text = "T"
		Me.ToolTip1.SetToolTip(Me.cmdIsTitle, "Copy selection to Title")
		Me.cmdIsTitle.UseVisualStyleBackColor = False
		Me.cmdIsTitle.Visible = False
		Me.cmdIsAuthor.BackColor = System.Drawing.SystemColors.Control
		Me.cmdIsAuthor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdIsAuthor.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdIsAuthor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdIsAuthor.Location = New System.Drawing.Point(8, 434)
		Me.cmdIsAuthor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdIsAuthor.Name = "cmdIsAuthor"
		Me.cmdIsAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdIsAuthor.Size = New System.Drawing.Size(28, 21)
		Me.cmdIsAuthor.TabIndex = 29
		Me.cmdIsAuthor.Text = "A"
		Me.ToolTip1.SetToolTip(Me.cmdIsAuthor, "Copy selection to Author")
		Me.cmdIsAuthor.UseVisualStyleBackColor = False
		Me.cmdIsAuthor.Visible = False
		Me.cmdRemoveText.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemoveText.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRemoveText.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRemoveText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemoveText.Location = New System.Drawing.Point(404, 33)
		Me.cmdRemoveText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdRemoveText.Name = "cmdRemoveText"
		Me.cmdRemoveText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRemoveText.Size = New System.Drawing.Size(229, 24)
		Me.cmdRemoveText.TabIndex = 27
		Me.cmdRemoveText.Text = "Remove text from selected filenames"
		Me.ToolTip1.SetToolTip(Me.cmdRemoveText, "If the new file is a duplicate, rename will be cancelled")
		Me.cmdRemoveText.UseVisualStyleBackColor = False
		Me.cmdNextBit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNextBit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNextBit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdNextBit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNextBit.Location = New System.Drawing.Point(12, 44)
		Me.cmdNextBit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdNextBit.Name = "cmdNextBit"
		Me.cmdNextBit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNextBit.Size = New System.Drawing.Size(23, 24)
		Me.cmdNextBit.TabIndex = 22
		Me.cmdNextBit.Text = "-"
		Me.ToolTip1.SetToolTip(Me.cmdNextBit, "Reverse Author Name")
		Me.cmdNextBit.UseVisualStyleBackColor = False
		Me.cmdSetAll.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetAll.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSetAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetAll.Location = New System.Drawing.Point(45, 74)
		Me.cmdSetAll.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdSetAll.Name = "cmdSetAll"
		Me.cmdSetAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetAll.Size = New System.Drawing.Size(79, 24)
		Me.cmdSetAll.TabIndex = 21
		Me.cmdSetAll.Text = "Set On All"
		Me.ToolTip1.SetToolTip(Me.cmdSetAll, "Changes the author name on all selected files.")
		Me.cmdSetAll.UseVisualStyleBackColor = False
		Me.cmdRemoveComma.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemoveComma.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRemoveComma.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRemoveComma.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemoveComma.Location = New System.Drawing.Point(12, 16)
		Me.cmdRemoveComma.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdRemoveComma.Name = "cmdRemoveComma"
		Me.cmdRemoveComma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRemoveComma.Size = New System.Drawing.Size(23, 24)
		Me.cmdRemoveComma.TabIndex = 15
		Me.cmdRemoveComma.Text = "' '"
		Me.ToolTip1.SetToolTip(Me.cmdRemoveComma, "Reverse Author Name")
		Me.cmdRemoveComma.UseVisualStyleBackColor = False
		Me.cmdToggleComma.BackColor = System.Drawing.SystemColors.Control
		Me.cmdToggleComma.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdToggleComma.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdToggleComma.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdToggleComma.Location = New System.Drawing.Point(12, 70)
		Me.cmdToggleComma.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdToggleComma.Name = "cmdToggleComma"
		Me.cmdToggleComma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdToggleComma.Size = New System.Drawing.Size(23, 24)
		Me.cmdToggleComma.TabIndex = 14
		Me.cmdToggleComma.Text = ","
		Me.ToolTip1.SetToolTip(Me.cmdToggleComma, "Reverse Author Name")
		Me.cmdToggleComma.UseVisualStyleBackColor = False
		Me.cmdReverseName.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReverseName.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReverseName.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdReverseName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReverseName.Location = New System.Drawing.Point(49, 44)
		Me.cmdReverseName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdReverseName.Name = "cmdReverseName"
		Me.cmdReverseName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReverseName.Size = New System.Drawing.Size(35, 24)
		Me.cmdReverseName.TabIndex = 13
		Me.cmdReverseName.Text = "< >"
		Me.ToolTip1.SetToolTip(Me.cmdReverseName, "Reverse Author Name")
		Me.cmdReverseName.UseVisualStyleBackColor = False
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMain})
		Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
		Me.MainMenu1.Name = "MainMenu1"
		Me.MainMenu1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
		Me.MainMenu1.Size = New System.Drawing.Size(647, 24)
		Me.MainMenu1.TabIndex = 33
		Me.mnuMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopup, Me.mnuCopySelect})
		Me.mnuMain.Name = "mnuMain"
		Me.mnuMain.Size = New System.Drawing.Size(83, 24)
		Me.mnuMain.Text = "mnuMain"
		Me.mnuMain.Visible = False
		Me.mnuPopup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReverse})
		Me.mnuPopup.Name = "mnuPopup"
		Me.mnuPopup.Size = New System.Drawing.Size(181, 24)
		Me.mnuPopup.Text = "popup"
		Me.mnuReverse.Name = "mnuReverse"
		Me.mnuReverse.Size = New System.Drawing.Size(463, 24)
		Me.mnuReverse.Text = "Reverse Author ('surname, name - *' to 'name surname - *')"
		Me.mnuCopySelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectionIsAuthor, Me.mnuSelectionIsTitle})
		Me.mnuCopySelect.Name = "mnuCopySelect"
		Me.mnuCopySelect.Size = New System.Drawing.Size(181, 24)
		Me.mnuCopySelect.Text = "mnuCopySelect"
		Me.mnuSelectionIsAuthor.Name = "mnuSelectionIsAuthor"
		Me.mnuSelectionIsAuthor.Size = New System.Drawing.Size(246, 24)
		Me.mnuSelectionIsAuthor.Text = "Copy Selection To Author"
		Me.mnuSelectionIsTitle.Name = "mnuSelectionIsTitle"
		Me.mnuSelectionIsTitle.Size = New System.Drawing.Size(246, 24)
		Me.mnuSelectionIsTitle.Text = "Copy Selection To Title"
		Me.cmdAmazon.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAmazon.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAmazon.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdAmazon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAmazon.Location = New System.Drawing.Point(565, 468)
		Me.cmdAmazon.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdAmazon.Name = "cmdAmazon"
		Me.cmdAmazon.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAmazon.Size = New System.Drawing.Size(76, 29)
		Me.cmdAmazon.TabIndex = 31
		Me.cmdAmazon.Text = "Amazon"
		Me.cmdAmazon.UseVisualStyleBackColor = False
		Me.TimerDisplayClicked.Interval = 1000
		Me.txtPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtPreview.Location = New System.Drawing.Point(41, 538)
		Me.txtPreview.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtPreview.Name = "txtPreview"
		Me.txtPreview.ReadOnly = True
		Me.txtPreview.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.txtPreview.Size = New System.Drawing.Size(517, 56)
		Me.txtPreview.TabIndex = 28
		Me.txtPreview.Text = "RichTextBox1"
		Me.txtPreview.Visible = False
		Me.txtToRemove.AcceptsReturn = True
		Me.txtToRemove.BackColor = System.Drawing.SystemColors.Window
		Me.txtToRemove.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtToRemove.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtToRemove.Location = New System.Drawing.Point(276, 33)
		Me.txtToRemove.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtToRemove.MaxLength = 0
		Me.txtToRemove.Name = "txtToRemove"
		Me.txtToRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtToRemove.Size = New System.Drawing.Size(112, 25)
		Me.txtToRemove.TabIndex = 26
		Me.txtToRemove.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.ListFiles.BackColor = System.Drawing.SystemColors.Window
		Me.ListFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFile})
		Me.ListFiles.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListFiles.FullRowSelect = True
		Me.ListFiles.HideSelection = False
		Me.ListFiles.LabelEdit = True
		Me.ListFiles.Location = New System.Drawing.Point(205, 60)
		Me.ListFiles.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ListFiles.Name = "ListFiles"
		Me.ListFiles.Size = New System.Drawing.Size(433, 191)
		Me.ListFiles.TabIndex = 25
		Me.ListFiles.UseCompatibleStateImageBehavior = False
		Me.ListFiles.View = System.Windows.Forms.View.Details
		Me.colFile.Width = 170
		Me.cmdMoveHere.BackColor = System.Drawing.SystemColors.Control
		Me.cmdMoveHere.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdMoveHere.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdMoveHere.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdMoveHere.Location = New System.Drawing.Point(7, 284)
		Me.cmdMoveHere.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdMoveHere.Name = "cmdMoveHere"
		Me.cmdMoveHere.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdMoveHere.Size = New System.Drawing.Size(85, 24)
		Me.cmdMoveHere.TabIndex = 19
		Me.cmdMoveHere.Text = "Move To"
		Me.cmdMoveHere.UseVisualStyleBackColor = False
		Me.cmdRenameToSuggested.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRenameToSuggested.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRenameToSuggested.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRenameToSuggested.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRenameToSuggested.Location = New System.Drawing.Point(7, 255)
		Me.cmdRenameToSuggested.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdRenameToSuggested.Name = "cmdRenameToSuggested"
		Me.cmdRenameToSuggested.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRenameToSuggested.Size = New System.Drawing.Size(85, 24)
		Me.cmdRenameToSuggested.TabIndex = 18
		Me.cmdRenameToSuggested.Text = "Rename To"
		Me.cmdRenameToSuggested.UseVisualStyleBackColor = False
		Me.fraRename.BackColor = System.Drawing.SystemColors.Control
		Me.fraRename.Controls.Add(Me.cmdDelUpToDash)
		Me.fraRename.Controls.Add(Me.cmdSelIsAuthor)
		Me.fraRename.Controls.Add(Me.cmdNextBit)
		Me.fraRename.Controls.Add(Me.cmdSetAll)
		Me.fraRename.Controls.Add(Me.chkStick)
		Me.fraRename.Controls.Add(Me.cmdRemoveComma)
		Me.fraRename.Controls.Add(Me.cmdToggleComma)
		Me.fraRename.Controls.Add(Me.cmdReverseName)
		Me.fraRename.Controls.Add(Me.cmdSwapAuthor)
		Me.fraRename.Controls.Add(Me.cmdRename)
		Me.fraRename.Controls.Add(Me.txtAuthor)
		Me.fraRename.Controls.Add(Me.txtTitle)
		Me.fraRename.Controls.Add(Me.txtExt)
		Me.fraRename.Controls.Add(Me.lblNewFilename)
		Me.fraRename.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraRename.Location = New System.Drawing.Point(8, 317)
		Me.fraRename.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.fraRename.Name = "fraRename"
		Me.fraRename.Padding = New System.Windows.Forms.Padding(0)
		Me.fraRename.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraRename.Size = New System.Drawing.Size(633, 107)
		Me.fraRename.TabIndex = 6
		Me.fraRename.TabStop = False
		Me.cmdDelUpToDash.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelUpToDash.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelUpToDash.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdDelUpToDash.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelUpToDash.Location = New System.Drawing.Point(232, 47)
		Me.cmdDelUpToDash.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdDelUpToDash.Name = "cmdDelUpToDash"
		Me.cmdDelUpToDash.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelUpToDash.Size = New System.Drawing.Size(128, 24)
		Me.cmdDelUpToDash.TabIndex = 24
		Me.cmdDelUpToDash.Text = "Delete to first dash"
		Me.cmdDelUpToDash.UseVisualStyleBackColor = False
		Me.cmdSelIsAuthor.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelIsAuthor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSelIsAuthor.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSelIsAuthor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelIsAuthor.Location = New System.Drawing.Point(388, 47)
		Me.cmdSelIsAuthor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdSelIsAuthor.Name = "cmdSelIsAuthor"
		Me.cmdSelIsAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSelIsAuthor.Size = New System.Drawing.Size(135, 24)
		Me.cmdSelIsAuthor.TabIndex = 23
		Me.cmdSelIsAuthor.Text = "Selection is Author"
		Me.cmdSelIsAuthor.UseVisualStyleBackColor = False
		Me.chkStick.BackColor = System.Drawing.SystemColors.Control
		Me.chkStick.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkStick.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkStick.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkStick.Location = New System.Drawing.Point(93, 47)
		Me.chkStick.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.chkStick.Name = "chkStick"
		Me.chkStick.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkStick.Size = New System.Drawing.Size(57, 17)
		Me.chkStick.TabIndex = 20
		Me.chkStick.Text = "Sticky"
		Me.chkStick.UseVisualStyleBackColor = False
		Me.cmdSwapAuthor.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSwapAuthor.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSwapAuthor.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSwapAuthor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSwapAuthor.Location = New System.Drawing.Point(173, 44)
		Me.cmdSwapAuthor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdSwapAuthor.Name = "cmdSwapAuthor"
		Me.cmdSwapAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSwapAuthor.Size = New System.Drawing.Size(35, 24)
		Me.cmdSwapAuthor.TabIndex = 11
		Me.cmdSwapAuthor.Text = "< >"
		Me.cmdSwapAuthor.UseVisualStyleBackColor = False
		Me.cmdRename.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRename.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRename.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRename.Location = New System.Drawing.Point(556, 74)
		Me.cmdRename.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdRename.Name = "cmdRename"
		Me.cmdRename.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRename.Size = New System.Drawing.Size(69, 24)
		Me.cmdRename.TabIndex = 10
		Me.cmdRename.Text = "Rename"
		Me.cmdRename.UseVisualStyleBackColor = False
		Me.txtAuthor.AcceptsReturn = True
		Me.txtAuthor.BackColor = System.Drawing.SystemColors.Window
		Me.txtAuthor.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAuthor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAuthor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAuthor.Location = New System.Drawing.Point(45, 16)
		Me.txtAuthor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtAuthor.MaxLength = 0
		Me.txtAuthor.Name = "txtAuthor"
		Me.txtAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAuthor.Size = New System.Drawing.Size(139, 20)
		Me.txtAuthor.TabIndex = 9
		Me.txtTitle.AcceptsReturn = True
		Me.txtTitle.BackColor = System.Drawing.SystemColors.Window
		Me.txtTitle.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTitle.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTitle.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTitle.Location = New System.Drawing.Point(191, 16)
		Me.txtTitle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtTitle.MaxLength = 0
		Me.txtTitle.Name = "txtTitle"
		Me.txtTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTitle.Size = New System.Drawing.Size(385, 20)
		Me.txtTitle.TabIndex = 8
		Me.txtExt.AcceptsReturn = True
		Me.txtExt.BackColor = System.Drawing.SystemColors.Window
		Me.txtExt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtExt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtExt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtExt.Location = New System.Drawing.Point(583, 16)
		Me.txtExt.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtExt.MaxLength = 0
		Me.txtExt.Name = "txtExt"
		Me.txtExt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtExt.Size = New System.Drawing.Size(41, 20)
		Me.txtExt.TabIndex = 7
		Me.lblNewFilename.BackColor = System.Drawing.SystemColors.Control
		Me.lblNewFilename.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNewFilename.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNewFilename.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNewFilename.Location = New System.Drawing.Point(131, 74)
		Me.lblNewFilename.Name = "lblNewFilename"
		Me.lblNewFilename.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNewFilename.Size = New System.Drawing.Size(419, 23)
		Me.lblNewFilename.TabIndex = 12
		Me.lblNewFilename.UseMnemonic = False
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(565, 503)
		Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(76, 33)
		Me.cmdExit.TabIndex = 5
		Me.cmdExit.Text = "Exit"
		Me.cmdExit.UseVisualStyleBackColor = False
		Me.ListZipContents.BackColor = System.Drawing.SystemColors.Window
		Me.ListZipContents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colZipFile, Me.colZipSize})
		Me.ListZipContents.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListZipContents.FullRowSelect = True
		Me.ListZipContents.HideSelection = False
		Me.ListZipContents.Location = New System.Drawing.Point(8, 429)
		Me.ListZipContents.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.ListZipContents.Name = "ListZipContents"
		Me.ListZipContents.Size = New System.Drawing.Size(451, 129)
		Me.ListZipContents.TabIndex = 4
		Me.ListZipContents.UseCompatibleStateImageBehavior = False
		Me.ListZipContents.View = System.Windows.Forms.View.Details
		Me.ListZipContents.Visible = False
		Me.colZipFile.Text = "File"
		Me.colZipFile.Width = 530
		Me.colZipSize.Text = "Size"
		Me.colZipSize.Width = 142
		Me.cmdScan.BackColor = System.Drawing.SystemColors.Control
		Me.cmdScan.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdScan.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdScan.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdScan.Location = New System.Drawing.Point(8, 33)
		Me.cmdScan.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdScan.Name = "cmdScan"
		Me.cmdScan.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdScan.Size = New System.Drawing.Size(54, 24)
		Me.cmdScan.TabIndex = 3
		Me.cmdScan.Text = "Scan"
		Me.cmdScan.UseVisualStyleBackColor = False
		Me.cmdRead.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRead.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRead.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRead.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRead.Location = New System.Drawing.Point(565, 434)
		Me.cmdRead.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdRead.Name = "cmdRead"
		Me.cmdRead.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRead.Size = New System.Drawing.Size(76, 29)
		Me.cmdRead.TabIndex = 2
		Me.cmdRead.Text = "Read"
		Me.cmdRead.UseVisualStyleBackColor = False
		Me.txtBookPath.AcceptsReturn = True
		Me.txtBookPath.BackColor = System.Drawing.SystemColors.Window
		Me.txtBookPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBookPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBookPath.Location = New System.Drawing.Point(68, 33)
		Me.txtBookPath.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtBookPath.MaxLength = 0
		Me.txtBookPath.Name = "txtBookPath"
		Me.txtBookPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBookPath.Size = New System.Drawing.Size(187, 25)
		Me.txtBookPath.TabIndex = 1
		Me.TreeFolders.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.TreeFolders.HideSelection = False
		Me.TreeFolders.Indent = 6
		Me.TreeFolders.Location = New System.Drawing.Point(8, 60)
		Me.TreeFolders.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.TreeFolders.Name = "TreeFolders"
		Me.TreeFolders.Size = New System.Drawing.Size(191, 188)
		Me.TreeFolders.Sorted = True
		Me.TreeFolders.TabIndex = 0
		Me.lblAltFilename1.BackColor = System.Drawing.SystemColors.Control
		Me.lblAltFilename1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAltFilename1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAltFilename1.Location = New System.Drawing.Point(101, 284)
		Me.lblAltFilename1.Name = "lblAltFilename1"
		Me.lblAltFilename1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAltFilename1.Size = New System.Drawing.Size(541, 24)
		Me.lblAltFilename1.TabIndex = 17
		Me.lblAltFilename1.UseMnemonic = False
		Me.lblAltFilename0.BackColor = System.Drawing.SystemColors.Control
		Me.lblAltFilename0.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAltFilename0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAltFilename0.Location = New System.Drawing.Point(101, 255)
		Me.lblAltFilename0.Name = "lblAltFilename0"
		Me.lblAltFilename0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAltFilename0.Size = New System.Drawing.Size(541, 24)
		Me.lblAltFilename0.TabIndex = 16
		Me.lblAltFilename0.UseMnemonic = False
		Me.imgPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgPreview.Location = New System.Drawing.Point(463, 429)
		Me.imgPreview.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.imgPreview.Name = "imgPreview"
		Me.imgPreview.Size = New System.Drawing.Size(91, 130)
		Me.imgPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.imgPreview.TabIndex = 32
		Me.imgPreview.TabStop = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(647, 607)
		Me.Controls.Add(Me.cmdAmazon)
		Me.Controls.Add(Me.cmdIsTitle)
		Me.Controls.Add(Me.cmdIsAuthor)
		Me.Controls.Add(Me.txtPreview)
		Me.Controls.Add(Me.cmdRemoveText)
		Me.Controls.Add(Me.txtToRemove)
		Me.Controls.Add(Me.ListFiles)
		Me.Controls.Add(Me.cmdMoveHere)
		Me.Controls.Add(Me.cmdRenameToSuggested)
		Me.Controls.Add(Me.fraRename)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.ListZipContents)
		Me.Controls.Add(Me.cmdScan)
		Me.Controls.Add(Me.cmdRead)
		Me.Controls.Add(Me.txtBookPath)
		Me.Controls.Add(Me.TreeFolders)
		Me.Controls.Add(Me.lblAltFilename1)
		Me.Controls.Add(Me.lblAltFilename0)
		Me.Controls.Add(Me.imgPreview)
		Me.Controls.Add(Me.MainMenu1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 26)
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMyBooks"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "My Books"
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		Me.fraRename.ResumeLayout(False)
		Me.fraRename.PerformLayout()
		CType(Me.imgPreview, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
