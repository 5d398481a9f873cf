Imports LibLorbetoWin.Globals

''' <summary>
''' The reader's shared state: the open book's layout and images, the helpers that keep the
''' settings folder's files, and the settings that more than one form reads.
''' </summary>
Friend Module modGlobals
    Public cLex As SJLex.clsLex
    Public cBm As clsBookmarks
    Public cRecent As clsRecentFiles
    Public cStatus As New clsShowStatus
    Public Images As New clsImages
    Public FontForm As New frmFontSel

    Public DATAPATH As String
    Public SETTINGS_FILE As String
    Public TextDir As String

    Public SinglePageMode As Boolean
    Public BlankDesktop As Boolean
    Public DisableLocationIndicator As Boolean
    Public DisableTextures As Boolean
    Public gReformat As Boolean
    Public UnderScoresAsItalics As Boolean
    Public SmartQuotes As Boolean
    Public ExtraParagraphLine As Boolean
    Public InstantPageTurn As Boolean
    Public TextureNum As Integer
    Public PageTurnSetting As Integer
    Public PageTurnW As Integer

    Public PaperColour As Color = DefaultPaperColour
    Public InkColour As Color = DefaultInkColour
    Public HLColour As Color = DefaultHLColour
    Public PageNumColour As Color = DefaultPageNumColour

    Public Registered As Boolean
    Public RegName As String = ""
    Public RegSerial As String = ""

    ''' <summary>
    ''' The folder books are looked for in: the one stored as "Path" while it exists, else My
    ''' Documents.
    ''' </summary>
    Public Sub ReadDefaultPath()
        TextDir = cSettings.sGet("Path", "")
        If Not IO.Directory.Exists(TextDir) Then TextDir = cSpecialFolders.MyDocsFolder
    End Sub
End Module
