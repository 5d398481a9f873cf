Namespace LibLorbeto.Globals
    ''' <summary>
    ''' The one log that every part writes to.
    ''' </summary>
    Public Module modLog
        Public ReadOnly cLog As New clsLog
    End Module

    ''' <summary>
    ''' The shared text and file helpers; LibLorbetoWin.Globals hands on the same objects.
    ''' </summary>
    Public Module modGlobals
        Public ReadOnly cFile As New SJFile.clsFile
        Public ReadOnly cText As New clsText
        Public ReadOnly cHtml As New clsHtml
        Public ReadOnly cXML As New clsXML
    End Module
End Namespace

Namespace SJVars
    ''' <summary>
    ''' What the layout library shares with the program: the same log.
    ''' </summary>
    Public Class clsShared
        Public Shared ReadOnly Property cLog() As LibLorbeto.clsLog
            Get
                Return LibLorbeto.Globals.modLog.cLog
            End Get
        End Property
    End Class
End Namespace
