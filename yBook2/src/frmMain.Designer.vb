Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.fraLeft = New System.Windows.Forms.Panel()
        Me.lstLanguages = New System.Windows.Forms.ListBox()
        Me.lblLanguages = New System.Windows.Forms.Label()
        Me.fraRight = New System.Windows.Forms.Panel()
        Me.ctxRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmBookmark = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSetBookmark = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmJumpToBookmark = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmEraseAllBookmarks = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReadFromClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExportText = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExportImages = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCreateEbook = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAutoLoadMostRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFormatting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFormatPara = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmJustify = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmIndentPara = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmUnderscoreToItal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmUseSmartQuotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDoubleSpace = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChangeFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEnterSearchTerm = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFindPrev = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmGotoPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewFileAsHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSpanish = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmMyBooks = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmGut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmToggleMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCheckForUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForBetaUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.cmdPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdFindPrev = New System.Windows.Forms.ToolStripButton()
        Me.lblSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.cmdFindNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSmallerFont = New System.Windows.Forms.ToolStripButton()
        Me.lblFontsize = New System.Windows.Forms.ToolStripButton()
        Me.cmdBiggerFont = New System.Windows.Forms.ToolStripButton()
        Me.tssFontName = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdAmazon = New System.Windows.Forms.ToolStripButton()
        Me.lblPageNum = New System.Windows.Forms.ToolStripLabel()
        Me.cmdExit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdAbout = New System.Windows.Forms.ToolStripButton()
        Me.cmdLoad = New System.Windows.Forms.ToolStripButton()
        Me.picPageLoc = New System.Windows.Forms.PictureBox()
        Me.picLeftThickness = New System.Windows.Forms.PictureBox()
        Me.picRightThickness = New System.Windows.Forms.PictureBox()
        Me.fraLeft.SuspendLayout()
        Me.ctxRightClick.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picPageLoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLeftThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRightThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 5000
        '
        'fraLeft
        '
        Me.fraLeft.BackColor = System.Drawing.Color.Transparent
        Me.fraLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.fraLeft.Controls.Add(Me.lstLanguages)
        Me.fraLeft.Controls.Add(Me.lblLanguages)
        Me.fraLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLeft.Location = New System.Drawing.Point(0, 0)
        Me.fraLeft.Name = "fraLeft"
        Me.fraLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLeft.Size = New System.Drawing.Size(368, 529)
        Me.fraLeft.TabIndex = 7
        Me.fraLeft.TabStop = True
        '
        'lstLanguages
        '
        Me.lstLanguages.BackColor = System.Drawing.SystemColors.Window
        Me.lstLanguages.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstLanguages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLanguages.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstLanguages.ItemHeight = 14
        Me.lstLanguages.Location = New System.Drawing.Point(142, 302)
        Me.lstLanguages.Name = "lstLanguages"
        Me.lstLanguages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstLanguages.Size = New System.Drawing.Size(162, 88)
        Me.lstLanguages.TabIndex = 21
        '
        'lblLanguages
        '
        Me.lblLanguages.BackColor = System.Drawing.Color.Transparent
        Me.lblLanguages.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLanguages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLanguages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLanguages.Location = New System.Drawing.Point(59, 302)
        Me.lblLanguages.Name = "lblLanguages"
        Me.lblLanguages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLanguages.Size = New System.Drawing.Size(77, 17)
        Me.lblLanguages.TabIndex = 22
        Me.lblLanguages.Text = "Language:"
        '
        'fraRight
        '
        Me.fraRight.BackColor = System.Drawing.Color.Transparent
        Me.fraRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.fraRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRight.Location = New System.Drawing.Point(0, 0)
        Me.fraRight.Margin = New System.Windows.Forms.Padding(0)
        Me.fraRight.Name = "fraRight"
        Me.fraRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRight.Size = New System.Drawing.Size(371, 529)
        Me.fraRight.TabIndex = 8
        Me.fraRight.TabStop = True
        '
        'ctxRightClick
        '
        Me.ctxRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBookmark, Me.tsmFile, Me.tsmPageSetup, Me.tsmFormatting, Me.tsmChangeFont, Me.ToolStripSeparator3, Me.tsmSearch, Me.ToolStripSeparator4, Me.tsmCopyToClipboard, Me.ViewFileAsHTMLToolStripMenuItem, Me.ToolStripSeparator6, Me.tsmLanguage, Me.ToolStripSeparator7, Me.tsmMyBooks, Me.tsmGut, Me.ToolStripSeparator8, Me.tsmToggleMenu, Me.ToolStripSeparator9, Me.tsmHelp, Me.tsmAbout, Me.tsmCheckForUpdate, Me.DebugToolStripMenuItem, Me.ToolStripSeparator15, Me.RegisterToolStripMenuItem, Me.tsmExit})
        Me.ctxRightClick.Name = "ctxRightClick"
        Me.ctxRightClick.Size = New System.Drawing.Size(302, 514)
        '
        'tsmBookmark
        '
        Me.tsmBookmark.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSetBookmark, Me.tsmJumpToBookmark, Me.ToolStripSeparator1, Me.tsmEraseAllBookmarks})
        Me.tsmBookmark.Name = "tsmBookmark"
        Me.tsmBookmark.Size = New System.Drawing.Size(301, 26)
        Me.tsmBookmark.Text = "Bookmark"
        '
        'tsmSetBookmark
        '
        Me.tsmSetBookmark.Name = "tsmSetBookmark"
        Me.tsmSetBookmark.Size = New System.Drawing.Size(221, 26)
        Me.tsmSetBookmark.Text = "Set Bookmark"
        '
        'tsmJumpToBookmark
        '
        Me.tsmJumpToBookmark.Name = "tsmJumpToBookmark"
        Me.tsmJumpToBookmark.Size = New System.Drawing.Size(221, 26)
        Me.tsmJumpToBookmark.Text = "Jump to bookmark"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(218, 6)
        '
        'tsmEraseAllBookmarks
        '
        Me.tsmEraseAllBookmarks.Name = "tsmEraseAllBookmarks"
        Me.tsmEraseAllBookmarks.Size = New System.Drawing.Size(221, 26)
        Me.tsmEraseAllBookmarks.Text = "Erase All Bookmarks"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmLoad, Me.tsmReadFromClipboard, Me.tsmPrint, Me.tsmExport, Me.tsmCreateEbook, Me.tsmOpenFolder, Me.tsmAutoLoadMostRecent, Me.ToolStripSeparator2, Me.tsmDelete})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(301, 26)
        Me.tsmFile.Text = "File"
        '
        'tsmLoad
        '
        Me.tsmLoad.Name = "tsmLoad"
        Me.tsmLoad.Size = New System.Drawing.Size(314, 26)
        Me.tsmLoad.Text = "Load"
        '
        'tsmReadFromClipboard
        '
        Me.tsmReadFromClipboard.Name = "tsmReadFromClipboard"
        Me.tsmReadFromClipboard.Size = New System.Drawing.Size(314, 26)
        Me.tsmReadFromClipboard.Text = "Read from Clipboard"
        '
        'tsmPrint
        '
        Me.tsmPrint.Enabled = False
        Me.tsmPrint.Name = "tsmPrint"
        Me.tsmPrint.Size = New System.Drawing.Size(314, 26)
        Me.tsmPrint.Text = "Print"
        '
        'tsmExport
        '
        Me.tsmExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmExportText, Me.tsmExportImages})
        Me.tsmExport.Name = "tsmExport"
        Me.tsmExport.Size = New System.Drawing.Size(314, 26)
        Me.tsmExport.Text = "Export"
        '
        'tsmExportText
        '
        Me.tsmExportText.Name = "tsmExportText"
        Me.tsmExportText.Size = New System.Drawing.Size(130, 26)
        Me.tsmExportText.Text = "Text"
        '
        'tsmExportImages
        '
        Me.tsmExportImages.Name = "tsmExportImages"
        Me.tsmExportImages.Size = New System.Drawing.Size(130, 26)
        Me.tsmExportImages.Text = "Images"
        '
        'tsmCreateEbook
        '
        Me.tsmCreateEbook.Name = "tsmCreateEbook"
        Me.tsmCreateEbook.Size = New System.Drawing.Size(314, 26)
        Me.tsmCreateEbook.Text = "Create ebook"
        Me.tsmCreateEbook.Visible = False
        '
        'tsmOpenFolder
        '
        Me.tsmOpenFolder.Name = "tsmOpenFolder"
        Me.tsmOpenFolder.Size = New System.Drawing.Size(314, 26)
        Me.tsmOpenFolder.Text = "Open Folder"
        '
        'tsmAutoLoadMostRecent
        '
        Me.tsmAutoLoadMostRecent.Name = "tsmAutoLoadMostRecent"
        Me.tsmAutoLoadMostRecent.Size = New System.Drawing.Size(314, 26)
        Me.tsmAutoLoadMostRecent.Text = "Load most recent book on startup"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(311, 6)
        '
        'tsmDelete
        '
        Me.tsmDelete.Name = "tsmDelete"
        Me.tsmDelete.Size = New System.Drawing.Size(314, 26)
        Me.tsmDelete.Text = "Delete"
        '
        'tsmPageSetup
        '
        Me.tsmPageSetup.Name = "tsmPageSetup"
        Me.tsmPageSetup.Size = New System.Drawing.Size(301, 26)
        Me.tsmPageSetup.Text = "Page Setup"
        '
        'tsmFormatting
        '
        Me.tsmFormatting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFormatPara, Me.tsmJustify, Me.tsmIndentPara, Me.tsmUnderscoreToItal, Me.tsmUseSmartQuotes, Me.tsmDoubleSpace})
        Me.tsmFormatting.Name = "tsmFormatting"
        Me.tsmFormatting.Size = New System.Drawing.Size(301, 26)
        Me.tsmFormatting.Text = "Formatting"
        '
        'tsmFormatPara
        '
        Me.tsmFormatPara.Checked = True
        Me.tsmFormatPara.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmFormatPara.Name = "tsmFormatPara"
        Me.tsmFormatPara.Size = New System.Drawing.Size(306, 26)
        Me.tsmFormatPara.Text = "Format Paragraphs (Reloads file)"
        '
        'tsmJustify
        '
        Me.tsmJustify.Checked = True
        Me.tsmJustify.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmJustify.Name = "tsmJustify"
        Me.tsmJustify.Size = New System.Drawing.Size(306, 26)
        Me.tsmJustify.Text = "Justify Text"
        '
        'tsmIndentPara
        '
        Me.tsmIndentPara.Name = "tsmIndentPara"
        Me.tsmIndentPara.Size = New System.Drawing.Size(306, 26)
        Me.tsmIndentPara.Text = "Indent Paragraphs"
        '
        'tsmUnderscoreToItal
        '
        Me.tsmUnderscoreToItal.Name = "tsmUnderscoreToItal"
        Me.tsmUnderscoreToItal.Size = New System.Drawing.Size(306, 26)
        Me.tsmUnderscoreToItal.Text = "Change underscores to italics"
        '
        'tsmUseSmartQuotes
        '
        Me.tsmUseSmartQuotes.Name = "tsmUseSmartQuotes"
        Me.tsmUseSmartQuotes.Size = New System.Drawing.Size(306, 26)
        Me.tsmUseSmartQuotes.Text = "Use smart quotes"
        '
        'tsmDoubleSpace
        '
        Me.tsmDoubleSpace.Name = "tsmDoubleSpace"
        Me.tsmDoubleSpace.Size = New System.Drawing.Size(306, 26)
        Me.tsmDoubleSpace.Text = "Extra line between paragraphs"
        '
        'tsmChangeFont
        '
        Me.tsmChangeFont.Name = "tsmChangeFont"
        Me.tsmChangeFont.Size = New System.Drawing.Size(301, 26)
        Me.tsmChangeFont.Text = "Change Font"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(298, 6)
        '
        'tsmSearch
        '
        Me.tsmSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEnterSearchTerm, Me.tsmFindNext, Me.tsmFindPrev, Me.tsmGotoPage})
        Me.tsmSearch.Name = "tsmSearch"
        Me.tsmSearch.Size = New System.Drawing.Size(301, 26)
        Me.tsmSearch.Text = "Search"
        '
        'tsmEnterSearchTerm
        '
        Me.tsmEnterSearchTerm.Name = "tsmEnterSearchTerm"
        Me.tsmEnterSearchTerm.Size = New System.Drawing.Size(244, 26)
        Me.tsmEnterSearchTerm.Text = "Enter search term"
        '
        'tsmFindNext
        '
        Me.tsmFindNext.Name = "tsmFindNext"
        Me.tsmFindNext.Size = New System.Drawing.Size(244, 26)
        Me.tsmFindNext.Text = "Find Next Match (N)"
        '
        'tsmFindPrev
        '
        Me.tsmFindPrev.Name = "tsmFindPrev"
        Me.tsmFindPrev.Size = New System.Drawing.Size(244, 26)
        Me.tsmFindPrev.Text = "Find Previous Match (P)"
        '
        'tsmGotoPage
        '
        Me.tsmGotoPage.Name = "tsmGotoPage"
        Me.tsmGotoPage.Size = New System.Drawing.Size(244, 26)
        Me.tsmGotoPage.Text = "Goto Page..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(298, 6)
        '
        'tsmCopyToClipboard
        '
        Me.tsmCopyToClipboard.Enabled = False
        Me.tsmCopyToClipboard.Name = "tsmCopyToClipboard"
        Me.tsmCopyToClipboard.Size = New System.Drawing.Size(301, 26)
        Me.tsmCopyToClipboard.Text = "Copy selected page to clipboard"
        '
        'ViewFileAsHTMLToolStripMenuItem
        '
        Me.ViewFileAsHTMLToolStripMenuItem.Name = "ViewFileAsHTMLToolStripMenuItem"
        Me.ViewFileAsHTMLToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.ViewFileAsHTMLToolStripMenuItem.Text = "View file as HTML"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(298, 6)
        '
        'tsmLanguage
        '
        Me.tsmLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEnglish, Me.tsmSpanish})
        Me.tsmLanguage.Enabled = False
        Me.tsmLanguage.Name = "tsmLanguage"
        Me.tsmLanguage.Size = New System.Drawing.Size(301, 26)
        Me.tsmLanguage.Text = "Language"
        '
        'tsmEnglish
        '
        Me.tsmEnglish.Name = "tsmEnglish"
        Me.tsmEnglish.Size = New System.Drawing.Size(134, 26)
        Me.tsmEnglish.Text = "English"
        '
        'tsmSpanish
        '
        Me.tsmSpanish.Name = "tsmSpanish"
        Me.tsmSpanish.Size = New System.Drawing.Size(134, 26)
        Me.tsmSpanish.Text = "Español"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(298, 6)
        '
        'tsmMyBooks
        '
        Me.tsmMyBooks.Name = "tsmMyBooks"
        Me.tsmMyBooks.Size = New System.Drawing.Size(301, 26)
        Me.tsmMyBooks.Text = "My Books"
        '
        'tsmGut
        '
        Me.tsmGut.Name = "tsmGut"
        Me.tsmGut.Size = New System.Drawing.Size(301, 26)
        Me.tsmGut.Text = "Gutenberg Books"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(298, 6)
        '
        'tsmToggleMenu
        '
        Me.tsmToggleMenu.Name = "tsmToggleMenu"
        Me.tsmToggleMenu.Size = New System.Drawing.Size(301, 26)
        Me.tsmToggleMenu.Text = "Toggle menu bar"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(298, 6)
        '
        'tsmHelp
        '
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.Size = New System.Drawing.Size(301, 26)
        Me.tsmHelp.Text = "Help"
        '
        'tsmAbout
        '
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(301, 26)
        Me.tsmAbout.Text = "About Brightleaf Studio"
        '
        'tsmCheckForUpdate
        '
        Me.tsmCheckForUpdate.Name = "tsmCheckForUpdate"
        Me.tsmCheckForUpdate.Size = New System.Drawing.Size(301, 26)
        Me.tsmCheckForUpdate.Text = "Check for update"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckForBetaUpdateToolStripMenuItem, Me.ViewLogFileToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'CheckForBetaUpdateToolStripMenuItem
        '
        Me.CheckForBetaUpdateToolStripMenuItem.Name = "CheckForBetaUpdateToolStripMenuItem"
        Me.CheckForBetaUpdateToolStripMenuItem.Size = New System.Drawing.Size(234, 26)
        Me.CheckForBetaUpdateToolStripMenuItem.Text = "Check for Beta Update"
        '
        'ViewLogFileToolStripMenuItem
        '
        Me.ViewLogFileToolStripMenuItem.Name = "ViewLogFileToolStripMenuItem"
        Me.ViewLogFileToolStripMenuItem.Size = New System.Drawing.Size(234, 26)
        Me.ViewLogFileToolStripMenuItem.Text = "View Log File"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(298, 6)
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New System.Drawing.Size(301, 26)
        Me.RegisterToolStripMenuItem.Text = "Register yBook"
        '
        'tsmExit
        '
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(301, 26)
        Me.tsmExit.Text = "Exit yBook"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Location = New System.Drawing.Point(27, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.fraLeft)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.fraRight)
        Me.SplitContainer1.Size = New System.Drawing.Size(740, 529)
        Me.SplitContainer1.SplitterDistance = 368
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 29
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdPageSetup, Me.ToolStripSeparator14, Me.cmdFindPrev, Me.lblSearch, Me.cmdFindNext, Me.ToolStripSeparator13, Me.cmdLoad, Me.cmdSmallerFont, Me.lblFontsize, Me.cmdBiggerFont, Me.tssFontName, Me.ToolStripSeparator11, Me.cmdAmazon, Me.lblPageNum, Me.cmdExit, Me.ToolStripSeparator12, Me.ToolStripSeparator5, Me.cmdAbout})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 576)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(1)
        Me.ToolStrip1.Size = New System.Drawing.Size(786, 30)
        Me.ToolStrip1.TabIndex = 30
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'cmdPageSetup
        '
        Me.cmdPageSetup.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdPageSetup.Image = CType(resources.GetObject("cmdPageSetup.Image"), System.Drawing.Image)
        Me.cmdPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPageSetup.Name = "cmdPageSetup"
        Me.cmdPageSetup.Size = New System.Drawing.Size(70, 25)
        Me.cmdPageSetup.Text = "Settings"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 28)
        '
        'cmdFindPrev
        '
        Me.cmdFindPrev.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdFindPrev.Image = CType(resources.GetObject("cmdFindPrev.Image"), System.Drawing.Image)
        Me.cmdFindPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdFindPrev.Name = "cmdFindPrev"
        Me.cmdFindPrev.Size = New System.Drawing.Size(25, 25)
        Me.cmdFindPrev.Text = "<"
        Me.cmdFindPrev.Visible = False
        '
        'lblSearch
        '
        Me.lblSearch.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(100, 28)
        Me.lblSearch.Visible = False
        '
        'cmdFindNext
        '
        Me.cmdFindNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdFindNext.Image = CType(resources.GetObject("cmdFindNext.Image"), System.Drawing.Image)
        Me.cmdFindNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.Size = New System.Drawing.Size(25, 25)
        Me.cmdFindNext.Text = ">"
        Me.cmdFindNext.Visible = False
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 28)
        Me.ToolStripSeparator13.Visible = False
        '
        'cmdSmallerFont
        '
        Me.cmdSmallerFont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSmallerFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdSmallerFont.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSmallerFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSmallerFont.Name = "cmdSmallerFont"
        Me.cmdSmallerFont.Size = New System.Drawing.Size(23, 25)
        Me.cmdSmallerFont.Text = "-"
        Me.cmdSmallerFont.ToolTipText = "Decrease Font Size"
        '
        'lblFontsize
        '
        Me.lblFontsize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontsize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblFontsize.Image = CType(resources.GetObject("lblFontsize.Image"), System.Drawing.Image)
        Me.lblFontsize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lblFontsize.Name = "lblFontsize"
        Me.lblFontsize.Size = New System.Drawing.Size(23, 25)
        Me.lblFontsize.Text = "0"
        Me.lblFontsize.ToolTipText = "Font Size"
        '
        'cmdBiggerFont
        '
        Me.cmdBiggerFont.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBiggerFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdBiggerFont.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBiggerFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdBiggerFont.Name = "cmdBiggerFont"
        Me.cmdBiggerFont.Size = New System.Drawing.Size(23, 25)
        Me.cmdBiggerFont.Text = "+"
        Me.cmdBiggerFont.ToolTipText = "Increase Font Size"
        '
        'tssFontName
        '
        Me.tssFontName.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tssFontName.Name = "tssFontName"
        Me.tssFontName.Size = New System.Drawing.Size(14, 25)
        Me.tssFontName.Text = "   "
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 28)
        '
        'cmdAmazon
        '
        Me.cmdAmazon.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAmazon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdAmazon.Image = CType(resources.GetObject("cmdAmazon.Image"), System.Drawing.Image)
        Me.cmdAmazon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAmazon.Name = "cmdAmazon"
        Me.cmdAmazon.Size = New System.Drawing.Size(24, 25)
        Me.cmdAmazon.Text = "A"
        Me.cmdAmazon.ToolTipText = "Look up title on Amazon"
        '
        'lblPageNum
        '
        Me.lblPageNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblPageNum.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblPageNum.Name = "lblPageNum"
        Me.lblPageNum.Size = New System.Drawing.Size(22, 25)
        Me.lblPageNum.Text = "--"
        '
        'cmdExit
        '
        Me.cmdExit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(38, 25)
        Me.cmdExit.Text = "Exit"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 28)
        '
        'cmdAbout
        '
        Me.cmdAbout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdAbout.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdAbout.Image = CType(resources.GetObject("cmdAbout.Image"), System.Drawing.Image)
        Me.cmdAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(56, 25)
        Me.cmdAbout.Text = "About"
        '
        'cmdLoad
        '
        Me.cmdLoad.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(48, 25)
        Me.cmdLoad.Text = "Load"
        '
        'picPageLoc
        '
        Me.picPageLoc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picPageLoc.Location = New System.Drawing.Point(10, 575)
        Me.picPageLoc.Margin = New System.Windows.Forms.Padding(0)
        Me.picPageLoc.Name = "picPageLoc"
        Me.picPageLoc.Size = New System.Drawing.Size(766, 1)
        Me.picPageLoc.TabIndex = 31
        Me.picPageLoc.TabStop = False
        '
        'picLeftThickness
        '
        Me.picLeftThickness.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picLeftThickness.Dock = System.Windows.Forms.DockStyle.Left
        Me.picLeftThickness.Location = New System.Drawing.Point(0, 0)
        Me.picLeftThickness.Margin = New System.Windows.Forms.Padding(0)
        Me.picLeftThickness.Name = "picLeftThickness"
        Me.picLeftThickness.Size = New System.Drawing.Size(10, 576)
        Me.picLeftThickness.TabIndex = 32
        Me.picLeftThickness.TabStop = False
        '
        'picRightThickness
        '
        Me.picRightThickness.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picRightThickness.Dock = System.Windows.Forms.DockStyle.Right
        Me.picRightThickness.Location = New System.Drawing.Point(776, 0)
        Me.picRightThickness.Margin = New System.Windows.Forms.Padding(0)
        Me.picRightThickness.Name = "picRightThickness"
        Me.picRightThickness.Size = New System.Drawing.Size(10, 576)
        Me.picRightThickness.TabIndex = 33
        Me.picRightThickness.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(786, 606)
        Me.Controls.Add(Me.picPageLoc)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.picLeftThickness)
        Me.Controls.Add(Me.picRightThickness)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 24)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ProgName
        Me.fraLeft.ResumeLayout(False)
        Me.ctxRightClick.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picPageLoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLeftThickness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRightThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
