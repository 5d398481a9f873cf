Namespace LibLorbetoWin.Globals
    ''' <summary>
    ''' The helper objects a program calls; the log and the text and file helpers are the ones in
    ''' LibLorbeto.Globals.
    ''' </summary>
    Public Module modGlobals
        ''' <summary>
        ''' These five refer to the objects made in LibLorbeto.Globals, not copies, so lines logged
        ''' through either module go to one list and one log file.
        ''' </summary>
        Public ReadOnly cLog As LibLorbeto.clsLog = LibLorbeto.Globals.modLog.cLog
        Public ReadOnly cFile As LibLorbeto.SJFile.clsFile = LibLorbeto.Globals.modGlobals.cFile
        Public ReadOnly cText As LibLorbeto.clsText = LibLorbeto.Globals.modGlobals.cText
        Public ReadOnly cHtml As LibLorbeto.clsHtml = LibLorbeto.Globals.modGlobals.cHtml
        Public ReadOnly cXML As LibLorbeto.clsXML = LibLorbeto.Globals.modGlobals.cXML
        ''' <summary>
        ''' A separate settings object: it holds nothing until LoadSettings reads a file.
        ''' </summary>
        Public ReadOnly cSettings As New LibLorbeto.clsSettings
        ''' <summary>
        ''' Each helper below is made once, when the module is first used, and shared by every
        ''' caller.
        ''' </summary>
        Public ReadOnly cSettingsW As New clsSettingsW
        Public ReadOnly cLang As New clsLang
        Public ReadOnly cDelay As New clsDelay
        Public ReadOnly cFonts As New clsFonts
        Public ReadOnly cFileSel As New clsFileSel
        Public ReadOnly cSpecialFolders As New clsSpecialFolders
        Public ReadOnly cHelp As New clsHelp
        Public ReadOnly cWWW As New clsWWW
        Public ReadOnly cDecrypt As New clsDecrypt
        Public ReadOnly cReg As New clsReg
    End Module
End Namespace
