' Turns marked-up plain text into an ordered word list and exposes laid-out pages built from it.
' TextToLex clears pages and words, then SplitToWords cuts the text at spaces and line feeds and
' passes each piece through ReadMarkers, whose returned style and centring carry into later words.
' MeasureWords gives each word a pixel width in the page font, styled for that word, and the
' force-remeasure flag records when those widths are stale. The short Reflow overloads fill the
' settings they lack from stored fields before calling the five-argument Reflow; pages are
' 1-based, enumerable, and located by character position through RecalcPageLoc and PageIndex.
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports SJVars.clsShared
Imports System.Reflection
Partial Public Class clsLex
    Implements IEnumerable
    ''' <summary>
    ''' Every word of the text in order, 1-based as Collection is; SplitToWords fills it and the
    ''' measuring and page-number passes read it by position.
    ''' </summary>
    Private colWords As Collection
    ''' <summary>
    ''' Laid-out pages, 1-based; AddPage stamps each page with its position, and the default
    ''' property, the enumerator and PageIndex read it.
    ''' </summary>
    Public colPages As Collection
    Private mvarPageFont As Font
    Private mvarMaxSentenceLength As Single
    Private mvarBorders As clsBorders
    Private mvarPageSize As SizeF
    Private mvarSentenceSpacingPercent As Single
    Private mvarLineHeight As Single
    ''' <summary>
    ''' True whenever word text or the font has changed since the last measuring; Clear,
    ''' SplitToWords and the font Reflow overload set it and MeasureWords clears it.
    ''' </summary>
    Private mvarForceRemeasure As Boolean
    Public Event Progress(ByVal PageNum As Integer)
    Public Event ProgressString(ByVal strProgress As String)
    Public Event StartedReindex()
    Public Event FinishedReindex(ByVal PageCount As Integer)

    Public Sub Clear()
        Me.mvarForceRemeasure = True
        Me.colPages.Clear()
        Me.colWords.Clear()
    End Sub
    Public ReadOnly Property MaxSentenceLength() As Single
        Get
            Return Me.mvarMaxSentenceLength
        End Get
    End Property
    ''' <summary>
    ''' An index outside 1 to PageCount gives a fresh page with no sentences instead of raising,
    ''' e.g. Page(0) or Page(PageCount + 1).
    ''' </summary>
    Default Public ReadOnly Property Page(ByVal Index As Integer) As clsPage
        Get
            If Index <= 0 Or Index > Me.colPages.Count Then
                Return New clsPage
            End If

            Return Me.colPages.Item(Index)
        End Get
    End Property
    Public ReadOnly Property WordCount() As Integer
        Get
            Return Me.colWords.Count
        End Get
    End Property
    Public ReadOnly Property LineHeight() As Single
        Get
            Return Me.mvarLineHeight
        End Get
    End Property
    ''' <summary>
    ''' Same value as PageCount; both report the page collection's size.
    ''' </summary>
    Public ReadOnly Property NumberPages() As Integer
        Get
            Return Me.colPages.Count
        End Get
    End Property
    Public ReadOnly Property PageCount() As Integer
        Get
            Return Me.colPages.Count
        End Get
    End Property
    Public ReadOnly Property PageFont() As Font
        Get
            Return Me.mvarPageFont
        End Get
    End Property
    ''' <summary>
    ''' Returns True in every case, even when SplitToWords catches an error, because its result is
    ''' not checked.
    ''' </summary>
    Public Function TextToLex(ByVal strText As String) As Boolean
        Me.Clear()

        SplitToWords(strText)

        Return True
    End Function
    ''' <summary>
    ''' Each pass cuts the trimmed text at the nearer of the next space or line feed after intPos;
    ''' words ending at a space keep the space and get HasSpace, words ending at a line feed drop it
    ''' and get EOL. Whatever follows the last separator becomes one more word. Returns True on
    ''' success and False after logging an error.
    ''' </summary>
    Private Function SplitToWords(ByVal strText As String) As Boolean
        Dim cWord As clsWord
        Dim intPos As Integer
        Dim intSpacePos As Integer
        Dim intCRPos As Integer
        Dim blnHasSpace As Boolean
        Dim blnHasCR As Boolean
        Dim blnFound As Boolean
        Dim intEndPos As Integer
        Dim strTemp As String
        Dim blnFirstWord As Boolean
        Dim cf As FontStyle
        Dim blnCentered As Boolean

        Me.mvarForceRemeasure = True

        RaiseEvent ProgressString("Splitting file into words")

        Try
            Me.colWords.Clear()
            intPos = 0
            intSpacePos = 0
            intCRPos = 0
            intEndPos = 0
            cWord = New clsWord
            strTemp = ""
            cf = FontStyle.Regular
            blnCentered = False

            RaiseEvent StartedReindex()

            ' Trimming means the text cannot start with a separator, which matters because a
            ' separator found at index 0 is treated below as none.
            strText = strText.Trim

            blnFirstWord = True

            Do
                intSpacePos = strText.IndexOf(" ", intPos)
                intCRPos = strText.IndexOf(vbLf, intPos)

                intEndPos = -1
                blnHasSpace = False
                blnHasCR = False

                ' Example on "cat dog" & vbLf & "fox": from 0 the space at 3 beats the line feed
                ' at 7, giving "cat "; from 4 no space remains, so the line feed at 7 gives "dog"
                ' with EOL; from 8 neither is found, intEndPos stays -1, the loop ends and "fox"
                ' becomes the tail word.
                If intCRPos = -1 Then
                    If intSpacePos > 0 Then
                        intEndPos = intSpacePos
                        blnHasSpace = True
                    End If
                ElseIf intSpacePos = -1 Then
                    If intCRPos > 0 Then
                        intEndPos = intCRPos
                        blnHasCR = True
                    End If
                Else
                    If intCRPos < intSpacePos Then
                        intEndPos = intCRPos
                        blnHasCR = True
                    Else
                        If intSpacePos < intCRPos Then
                            intEndPos = intSpacePos
                            blnHasSpace = True
                        End If
                    End If
                End If

                If intEndPos > 0 Then
                    ' The length includes the separator for a space and excludes it for a line
                    ' feed, so inter-word spaces stay in the word text and clsSentence.Add later
                    ' joins words as they are.
                    If blnHasSpace Then
                        strTemp = strText.Substring(intPos, intEndPos - intPos + 1)
                    Else
                        strTemp = strText.Substring(intPos, intEndPos - intPos)
                    End If

                    ' Tabs are dropped, so they never reach measuring or the page text.
                    strTemp = strTemp.Replace(vbTab, "")

                    cWord = New clsWord
                    cWord.Style = cf
                    cWord.Centered = blnCentered

                    ' The first word of the text and the first word after each line feed get two
                    ' leading spaces as an indent.
                    If blnFirstWord Then
                        strTemp = "  " & strTemp
                    End If
                    blnFirstWord = False

                    ' Line ends are found by line feed alone, so a carriage return before it stays
                    ' at the end of the word text.
                    If blnHasCR Then
                        cWord.EOL = True
                        blnFirstWord = True
                    ElseIf blnHasSpace Then
                        cWord.HasSpace = True
                    End If

                    ' Markers are stripped before the dash test, so "well-</B> " is seen as ending
                    ' in a dash.
                    ReadMarkers(strTemp, cWord, cf, blnCentered)

                    ' A dashed word is trimmed on both sides, which also drops any indent and the
                    ' trailing space from its text, though HasSpace stays set.
                    If strTemp.Trim.EndsWith("-") Then
                        strTemp = Trim(strTemp)
                        cWord.HasDash = True
                    End If

                    cWord.Word = strTemp

                    Me.colWords.Add(cWord)

                    ' The next search starts just past the separator.
                    intPos = intEndPos + 1
                End If
            Loop While intEndPos <> -1

            ' Text after the last separator becomes the final word, with the carried style and its
            ' own markers read. Empty input yields one empty word.
            strTemp = strText.Substring(intPos)
            ' The tail word gets the indent only when it has text, and it never gets EOL, HasSpace
            ' or HasDash.
            If blnFirstWord And strTemp <> "" Then strTemp = "  " & strTemp
            cWord = New clsWord
            cWord.Style = cf
            cWord.Centered = blnCentered
            ReadMarkers(strTemp, cWord, cf, blnCentered)
            cWord.Word = strTemp
            Me.colWords.Add(cWord)

            Return True
        Catch ex As Exception
            ' On any error the current page count is reported and the error logged, and the
            ' function returns False, leaving colWords with the words added so far.
            RaiseEvent FinishedReindex(Me.PageCount)
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Reads the bold, italic, underline and centre markers in a word's text into the word and
    ''' the state carried to later words, and takes them out of the text.
    ''' </summary>
    Private Sub ReadMarkers(ByRef strTemp As String, ByVal cWord As clsWord, ByRef cf As FontStyle, ByRef blnCentered As Boolean)
        ' Text with neither angle bracket leaves the word and the carried style and centring
        ' untouched.
        If strTemp.Contains("<") Or strTemp.Contains(">") Then
            If strTemp.Contains("<B>") Then
                cWord.Style = cWord.Style Or FontStyle.Bold
                strTemp = strTemp.Replace("<B>", "")
            End If

            If strTemp.Contains("<I>") Then
                cWord.Style = cWord.Style Or FontStyle.Italic
                strTemp = strTemp.Replace("<I>", "")
            End If

            If strTemp.Contains("<U>") Then
                cWord.Style = cWord.Style Or FontStyle.Underline
                strTemp = strTemp.Replace("<U>", "")
            End If

            If strTemp.Contains("<center>") Then
                cWord.Centered = True
                strTemp = strTemp.Replace("<center>", "")
            End If

            ' Opening tags go into this word's style before the carried state is taken from it,
            ' while closing tags change only the carried state, so the word holding a closing tag
            ' keeps the style. Example: "<B>bold</B> " gives this word Bold; cf is set to Bold and
            ' then Xor Bold returns it to Regular for the next word. Tags match case-sensitively.
            blnCentered = cWord.Centered
            cf = cWord.Style

            If strTemp.Contains("</B>") Then
                cf = cf Xor FontStyle.Bold
                strTemp = strTemp.Replace("</B>", "")
            End If

            If strTemp.Contains("</I>") Then
                cf = cf Xor FontStyle.Italic
                strTemp = strTemp.Replace("</I>", "")
            End If

            If strTemp.Contains("</U>") Then
                cf = cf Xor FontStyle.Underline
                strTemp = strTemp.Replace("</U>", "")
            End If

            If strTemp.Contains("</center>") Then
                blnCentered = False
                strTemp = strTemp.Replace("</center>", "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Walking words from last to first, blanks each numeric word whose value is one less than the
    ''' next numeric word in the text; non-numeric words between them are ignored. Each match is
    ''' blanked at the following match or after the loop. For numbers 11, 12, 13 in text order: 13
    ''' does not match, 12 matches, 11 matches and blanks 12, then 11 is blanked after the loop,
    ''' while 13 stays. Blanking keeps the word in place, so positions stay valid during the walk.
    ''' </summary>
    Private Sub RemoveSequentialPageNumbers()
        Dim cWord As clsWord
        Dim intLastBlankPos As Integer
        Dim intValue As Integer
        Dim intLastValue As Integer

        Try
            For i As Integer = Me.colWords.Count To 1 Step -1
                cWord = Me.colWords.Item(i)

                If IsNumeric(cWord.Word) Then
                    intValue = CInt(cWord.Word)

                    If intValue = intLastValue - 1 Then
                        If intLastBlankPos > 0 Then
                            CType(Me.colWords.Item(intLastBlankPos), clsWord).SetToBlank()
                        End If

                        intLastBlankPos = i
                    End If

                    intLastValue = intValue
                End If
            Next

            If intLastBlankPos > 0 Then
                CType(Me.colWords.Item(intLastBlankPos), clsWord).SetToBlank()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Only this overload forces remeasuring, since a new font changes every word width; the other
    ''' overloads pass stored values for the settings they do not take.
    ''' </summary>
    Public Function Reflow(ByVal PageFont As Font, ByVal Justify As Boolean) As Boolean
        Me.mvarForceRemeasure = True
        Reflow = Me.Reflow(PageFont, Me.mvarPageSize, Me.mvarBorders, Me.mvarSentenceSpacingPercent, Justify)
    End Function
    Public Function Reflow(ByVal PageSize As SizeF, ByVal Justify As Boolean) As Boolean
        Reflow = Me.Reflow(Me.mvarPageFont, PageSize, Me.mvarBorders, Me.mvarSentenceSpacingPercent, Justify)
    End Function
    Public Function Reflow(ByVal Borders As clsBorders, ByVal Justify As Boolean) As Boolean
        Reflow = Me.Reflow(Me.mvarPageFont, Me.mvarPageSize, Borders, Me.mvarSentenceSpacingPercent, Justify)
    End Function
    ''' <summary>
    ''' The Short percent widens to the Single parameter of the five-argument Reflow.
    ''' </summary>
    Public Function Reflow(ByVal SentenceSpacingPercent As Short, ByVal Justify As Boolean) As Boolean
        Reflow = Me.Reflow(Me.mvarPageFont, Me.mvarPageSize, Me.mvarBorders, SentenceSpacingPercent, Justify)
    End Function
    ''' <summary>
    ''' Appends to the page a line that holds one empty, unmeasured word and is flagged as end of
    ''' page.
    ''' </summary>
    Private Sub AddBlankLine(ByRef cPage As clsPage)
        Dim cSentence As clsSentence
        Dim cWord As clsWord

        cWord = New clsWord
        cWord.Word = ""

        cSentence = New clsSentence
        cSentence.EOP = True
        cSentence.Add(cWord)
        cPage.Add(cSentence)
    End Sub
    ''' <summary>
    ''' PageNum is read after Add, so each page's number equals its 1-based position, and Progress
    ''' reports that same number.
    ''' </summary>
    Private Function AddPage() As clsPage
        Dim cPage As clsPage

        cPage = New clsPage
        Me.colPages.Add(cPage)
        cPage.PageNum = Me.PageCount()

        RaiseEvent Progress(Me.PageCount)

        AddPage = cPage
    End Function
    Private Sub SplitSuperLongWords()
        For i As Integer = 1 To Me.colWords.Count
        Next i
    End Sub
    ''' <summary>
    ''' Starts from the plain page font and builds a styled copy only when a word's style differs
    ''' from the previous word's, so runs of equal style share one Font. Widths come from
    ''' TextRenderer with trailing spaces trimmed, so a word's trailing space is not part of its
    ''' width. Returns False on any error.
    ''' </summary>
    Private Function MeasureWords() As Boolean
        Dim cWord As clsWord
        Dim CurrentStyle As FontStyle
        Dim f As Font

        Try
            Me.mvarForceRemeasure = False

            CurrentStyle = FontStyle.Regular

            f = Me.mvarPageFont

            For Each cWord In Me.colWords
                If cWord.Style <> CurrentStyle Then
                    CurrentStyle = cWord.Style

                    ' Only fonts built here are disposed; the page font is shared and left alone.
                    If f IsNot Me.mvarPageFont Then f.Dispose()
                    f = New Font(mvarPageFont, CurrentStyle)
                End If

                cWord.Width = TextRenderer.MeasureText(cWord.Word.TrimEnd, f).Width
            Next
            If f IsNot Me.mvarPageFont Then f.Dispose()

            MeasureWords = True
        Catch ex As Exception
            MeasureWords = False
        End Try
    End Function
    ''' <summary>
    ''' Enumerating the lex yields its pages in order.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.colPages.GetEnumerator()
    End Function
    ''' <summary>
    ''' Zero selects the default of 10; other values are clamped to -50..250, so 300 becomes 250 and
    ''' -80 becomes -50.
    ''' </summary>
    Private Sub SetSentenceSpacing(ByVal SentenceSpacingPercent As Single)
        If SentenceSpacingPercent = 0 Then
            Me.mvarSentenceSpacingPercent = modConst.DefaultSentenceSpacingPercent
        Else
            If SentenceSpacingPercent < modConst.MinSentenceSpacingPercent Then
                Me.mvarSentenceSpacingPercent = modConst.MinSentenceSpacingPercent
            ElseIf SentenceSpacingPercent > modConst.MaxSentenceSpacingPercent Then
                Me.mvarSentenceSpacingPercent = modConst.MaxSentenceSpacingPercent
            Else
                Me.mvarSentenceSpacingPercent = SentenceSpacingPercent
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores in each page the running total of page text lengths, line breaks included, so
    ''' CharLast is the character position where that page ends; pages of 100 and 50 characters get
    ''' 100 and 150.
    ''' </summary>
    Private Sub RecalcPageLoc()
        Dim cPage As clsPage
        Dim lngLastLoc As Long

        For Each cPage In Me.colPages
            lngLastLoc += cPage.Text.Length

            cPage.CharLast = CInt(lngLastLoc)
        Next
    End Sub
    ''' <summary>
    ''' Returns the 1-based index of the first page whose CharLast, set by RecalcPageLoc, is at
    ''' least CharLoc. With ends 100 and 150, CharLoc 120 gives 2, and 200, beyond the last page,
    ''' also gives 2; no pages gives 0.
    ''' </summary>
    Public ReadOnly Property PageIndex(ByVal CharLoc As Long) As Integer
        Get
            Dim cPage As clsPage
            Dim i As Integer

            For Each cPage In Me.colPages
                i += 1

                If cPage.CharLast >= CharLoc Then Return i
            Next

            Return i
        End Get
    End Property
End Class
