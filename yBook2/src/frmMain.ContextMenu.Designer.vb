Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ctxRightClick As System.Windows.Forms.ContextMenuStrip
    Public WithEvents tsmBookmark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmSetBookmark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmJumpToBookmark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmEraseAllBookmarks As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmLoad As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmReadFromClipboard As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmExport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmCreateEbook As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmAutoLoadMostRecent As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmPageSetup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmChangeFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmSearch As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmEnterSearchTerm As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmFindPrev As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmGotoPage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmFormatting As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmFormatPara As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmJustify As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmIndentPara As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmUnderscoreToItal As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmUseSmartQuotes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmDoubleSpace As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmLanguage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmEnglish As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmSpanish As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmMyBooks As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmGut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmToggleMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmCheckForUpdate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdFindPrev As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSearch As System.Windows.Forms.ToolStripTextBox

End Class
