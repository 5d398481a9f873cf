Imports System.Drawing
Imports System.Windows.Forms
Imports SJVars.clsShared
Imports System.Reflection
Partial Public Class clsLex
    Public Sub New(ByVal PageFont As Font, ByVal PageSize As SizeF, ByVal Borders As clsBorders)
        Me.colWords = New Collection
        Me.colPages = New Collection
        Me.mvarPageFont = PageFont
        Me.mvarPageSize = PageSize
        Me.mvarBorders = Borders
        Me.SetSentenceSpacing(modConst.DefaultSentenceSpacingPercent)
        Me.mvarForceRemeasure = True
    End Sub
    ''' <summary>
    ''' Lays the words out in lines no wider than the page less its borders, and the lines in pages
    ''' of as many lines as the page height less the borders holds. A word with EOL ends its line
    ''' and marks it EOP. A word wider than a whole line stands on a line of its own. Words are
    ''' measured again when forced or when the font changed. Returns False when an error was
    ''' logged; FinishedReindex is raised either way.
    ''' </summary>
    Public Function Reflow(ByVal PageFont As Font, ByVal PageSize As SizeF, ByVal Borders As clsBorders, ByVal SentenceSpacingPercent As Single, ByVal Justify As Boolean) As Boolean
        Dim cWord As clsWord
        Dim cSentence As clsSentence
        Dim cPage As clsPage
        Dim SpaceWidth As Single
        Dim LinesPerPage As Integer
        Dim blnMeasured As Boolean

        RaiseEvent StartedReindex()
        RaiseEvent ProgressString("Laying out pages")

        Try
            If Me.mvarForceRemeasure Or Not PageFont.Equals(Me.mvarPageFont) Then blnMeasured = True

            Me.mvarPageFont = PageFont
            Me.mvarPageSize = PageSize
            Me.mvarBorders = Borders
            Me.SetSentenceSpacing(SentenceSpacingPercent)

            If blnMeasured Then
                Me.RemoveSequentialPageNumbers()
                Me.SplitSuperLongWords()
                Me.MeasureWords()
            End If

            Me.mvarLineHeight = PageFont.Height * (100 + Me.mvarSentenceSpacingPercent) / 100
            Me.mvarMaxSentenceLength = PageSize.Width - Borders.Width
            SpaceWidth = TextRenderer.MeasureText(" ", PageFont).Width

            ' Fresh widths leave out the trailing space, and an earlier layout took the space off the
            ' last word of each line, so each spaced word gets its space and its width back. A
            ' hyphenated part has no space: it joins the next part when drawn.
            For Each cWord In Me.colWords
                If cWord.HasSpace And Not cWord.HasDash Then
                    If Not cWord.Word.EndsWith(" ") Then
                        cWord.Word &= " "
                        If Not blnMeasured Then cWord.Width += SpaceWidth
                    End If
                    If blnMeasured Then cWord.Width += SpaceWidth
                End If
            Next

            ' At least one line per page, so that a page too short for a line still moves on.
            LinesPerPage = Math.Max(1, CInt(Math.Floor((PageSize.Height - Borders.Height) / Me.mvarLineHeight)))

            ' No words give no pages: the reader then keeps its title page.
            Me.colPages.Clear()
            If Me.colWords.Count > 0 Then cPage = Me.AddPage()
            cSentence = New clsSentence

            For Each cWord In Me.colWords
                If cSentence.colWords.Count = 0 And cWord.EOL And cWord.Word.Trim = "" Then
                    ' An empty paragraph is a blank line.
                    If cPage.SentenceCount >= LinesPerPage Then cPage = Me.AddPage()
                    Me.AddBlankLine(cPage)
                    Continue For
                End If

                ' The new word's own trailing space does not count against the line.
                If cSentence.colWords.Count > 0 AndAlso cSentence.Width + cWord.Width - If(cWord.Word.EndsWith(" "), SpaceWidth, 0) > Me.mvarMaxSentenceLength Then
                    cPage = Me.EndLine(cPage, cSentence, SpaceWidth, LinesPerPage)
                    cSentence = New clsSentence
                End If

                If cSentence.colWords.Count = 0 And cWord.Word.StartsWith("  ") Then cSentence.Indented = True
                cSentence.Add(cWord)

                If cWord.EOL Then
                    cSentence.EOP = True
                    cPage = Me.EndLine(cPage, cSentence, SpaceWidth, LinesPerPage)
                    cSentence = New clsSentence
                End If
            Next

            ' The end of the text ends the last paragraph.
            If cSentence.colWords.Count > 0 Then
                cSentence.EOP = True
                Me.EndLine(cPage, cSentence, SpaceWidth, LinesPerPage)
            End If

            Me.RecalcPageLoc()
            Reflow = True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Reflow = False
        End Try

        RaiseEvent FinishedReindex(Me.PageCount)
    End Function
    ''' <summary>
    ''' Takes the space off the line's last word and puts the line on the page, or on a new page
    ''' when this one is full. Returns the page that took the line.
    ''' </summary>
    Private Function EndLine(ByVal cPage As clsPage, ByVal cSentence As clsSentence, ByVal SpaceWidth As Single, ByVal LinesPerPage As Integer) As clsPage
        cSentence.TrimLastWord(SpaceWidth)

        If cPage.SentenceCount >= LinesPerPage Then cPage = Me.AddPage()

        cPage.Add(cSentence)

        Return cPage
    End Function
End Class
