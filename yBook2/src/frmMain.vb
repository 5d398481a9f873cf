' Declares the main form's toolbar, menu, panel and picture controls, plus the reading state it
' tracks, such as the current page, search match position, font and page-turn drawing settings.
' The constructor sets up the base form and then calls InitializeComponent, so the controls exist
' once New returns. Dispose releases the components container only when Disposing is True, and
' then always passes the call on to the base form.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Threading
Imports LibLorbeto
Imports LibLorbetoWin
Imports SJLex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents TimerUpdate As System.Windows.Forms.Timer
	Public WithEvents lstLanguages As System.Windows.Forms.ListBox
    Public WithEvents lblLanguages As System.Windows.Forms.Label
    Public WithEvents fraLeft As System.Windows.Forms.Panel
    Public WithEvents fraRight As System.Windows.Forms.Panel

    Friend WithEvents cmdFindNext As ToolStripButton
    Friend WithEvents lblFontsize As ToolStripButton
    Friend WithEvents cmdBiggerFont As ToolStripButton
    Friend WithEvents cmdSmallerFont As ToolStripButton
    Friend WithEvents cmdAmazon As ToolStripButton
    Friend WithEvents lblPageNum As ToolStripLabel
    Friend WithEvents cmdExit As ToolStripButton
    Friend WithEvents cmdLoad As ToolStripButton
    Friend WithEvents cmdAbout As ToolStripButton
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForBetaUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewLogFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents ViewFileAsHTMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents picPageLoc As PictureBox
    Friend WithEvents picLeftThickness As PictureBox
    Friend WithEvents picRightThickness As PictureBox
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents tssFontName As ToolStripLabel
    Friend WithEvents tsmExportText As ToolStripMenuItem
    Friend WithEvents tsmExportImages As ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' VB array bounds give the upper index, not the count, so Page(1) holds two PictureBoxes
    ''' (indices 0 and 1) and Tiles(3) holds four; every element starts as Nothing until it is
    ''' assigned.
    ''' </summary>
    Private Page(1) As PictureBox
    Private Tiles(3) As PictureBox
    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive CoverPic's events, and As New creates
    ''' the PictureBox when the form's fields are initialized.
    ''' </summary>
    Private WithEvents CoverPic As New PictureBox
    Private picTexture As New PictureBox

    Private CommandString As String = ""

    Private Turning As Boolean = False
    Private Reindexing As Boolean
    Private WordCount As Integer

    Private DoMax As Boolean
    Private Resizing As Boolean = False

    Private RunOnExit As String

    Private MyBooks As frmMyBooks

    Private fBlank As New frmBlank
    Private fShadow As New frmShadow

    Private Gut As frmGutenbergCatalog

    Private BarHidden As Boolean
    Private SuppressRedraw As Boolean

    Private FileString As String

    Private ClickedPage As Short
    Private PageTurnShade As Color
    Private ShadeStep As Integer
    Private PageTurnBrush As SolidBrush
    ''' <summary>
    ''' The pen is created once with the form and uses the system ControlDark colour at a width of
    ''' 2.
    ''' </summary>
    Private PageTurnPen As New Pen(SystemColors.ControlDark, 2)
    Private Const PageSweepDelay As Short = 10
    Private CurrentFont As Font
    Private Working As Boolean

    Private CurrentPage As Integer
    Private MatchPos As Integer
    Private MatchPage As Integer
    Private FirstCharPage0 As Integer
    Private LastCharPage1 As Integer

    Private PageClickCallsWeb As Boolean

    Private CurrentFilename As String = ""

    Private FileLoaded As Boolean
    Private PicLoaded As Boolean

    Private cBorders As New clsBorders

    Private StartBlock As New clsSetPoint
    Private EndBlock As New clsSetPoint

    <DebuggerNonUserCode()> _
    Public Sub New()
        ' MyBase.New has to be the first statement in a VB constructor, so the Form base exists
        ' before InitializeComponent adds child controls.
        MyBase.New()
        InitializeComponent()
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' When Disposing is False, the managed container is left alone and only the base cleanup
        ' below runs.
        If Disposing Then
            ' The check guards against components never having been assigned, which would
            ' otherwise throw on the Dispose call.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs whether or not Disposing is True, so the Form base class always performs its own
        ' cleanup.
        MyBase.Dispose(Disposing)
    End Sub
End Class
