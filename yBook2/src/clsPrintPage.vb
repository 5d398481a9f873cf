Imports LibLorbetoWin
Imports LibLorbetoWin.Globals
Imports SJLex

''' <summary>
''' Draws one laid-out page of sentences, plus its page number, onto a bitmap.
''' </summary>
Class clsPrintPage
  Private SearchString As String

  Public Event AddImage(ByVal PageIndex As Integer, ByVal Imagenumber As Integer, ByVal LeftBorder As Single, ByVal LineNumber As Integer)

  Public Sub DisplayPage(ByRef cPS As clsPageSettings, ByRef B As Bitmap, cLex As SJLex.clsLex)

    Dim G As Graphics = Nothing
    Try
      G = Graphics.FromImage(B)

      G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias ' This assures smooth fonts
      G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

      Dim Brush As SolidBrush
      G.Clear(cPS.BackColour)

      ' An invalid PageNumToShow throws here and is caught below. The bitmap is then left cleared
      ' to the background colour, with no page number.
      PrintSentences(G, cPS, cLex.colPages(cPS.PageNumToShow))

      ' Print the page number at the bottom below the left border
      Dim f As New Font(cPS.TextFont.Name, cPS.TextFont.SizeInPoints - 2, FontStyle.Regular)
      Brush = New SolidBrush(PageNumColour)
      ' Centres the number horizontally. For example, a 600-pixel bitmap and a 20-pixel label give
      ' x = 290.
      Dim x As Integer = B.Width / 2 - G.MeasureString(cPS.PageNumToShow, f).Width / 2
      ' Draws 70% of the bottom border above the lower edge. For example, a 50-pixel border gives
      ' y = Height - 35.
      Dim y As Integer = B.Height - cPS.Borders.Bottom * 0.7
      G.DrawString(cPS.PageNumToShow, f, Brush, x, y)

      G.Dispose()
      f.Dispose()
      Brush.Dispose()

    Catch ex As Exception
      cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
      If G IsNot Nothing Then G.Dispose()
    End Try

  End Sub

  Private Sub PrintSentences(ByRef G As Graphics, ByRef cPS As clsPageSettings, cPage As SJLex.clsPage)
    'Output the passed string on screen from the specified X,Y coordinates
    Dim CurrentY As Integer

    Try

      CurrentY = cPS.Borders.Top
      ' Each sentence is one printed line. Lines step down by a fixed line height, starting from
      ' the top border.
      For Each S As clsSentence In cPage
        NewPrintLine(G, cPS, S, CurrentY)
        CurrentY += cLex.LineHeight
      Next

    Catch ex As Exception
      cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  ''' <summary>
  ''' Draws one line word by word. When justified, the width left over on the line is shared out
  ''' between the word gaps.
  ''' </summary>
  Private Sub NewPrintLine(ByRef G As Graphics, ByRef cPS As clsPageSettings, cSentence As SJLex.clsSentence, ByVal CurrentY As Integer)

    Dim SliceAdd As Single
    Dim TXTColour As SolidBrush = New SolidBrush(cPS.ForeColour)

    Dim DoJustify As Boolean = cPS.Justified
    Dim DoCentre As Boolean = False
    Dim Width As Integer = cSentence.Width

    If cSentence.Centered Then
      'Centred text is not justified and indented more than normal
      DoJustify = False
      DoCentre = True
    ElseIf cSentence.EOP = True Then
      'If this is the last line in a paragraph, don't justify
      DoJustify = False
    ElseIf Width < cLex.MaxSentenceLength * 0.7 Then
      'This line has less than 70% of the characters so shouldn't be justified
      DoJustify = False
    End If

    Dim CurrentX As Single
    If DoCentre Then
      DoJustify = False
      ' Starts a centred line half the unused width in. For example, a max of 500 and a width of
      ' 300 give Left + 100.
      CurrentX = cPS.Borders.Left + (cLex.MaxSentenceLength - cSentence.Width) / 2
    Else
      CurrentX = cPS.Borders.Left
    End If

    Dim RemainingWords As Integer = cSentence.colWords.Count
    Dim RealLength As Single = cSentence.Width
    Dim WordLength As Single

    Dim CurrentFont As Font
    Dim CurrentStyle As FontStyle = FontStyle.Regular
    CurrentFont = New Font(cPS.TextFont, CurrentStyle)
    WordLength = TextRenderer.MeasureText(" ", CurrentFont).Width

    ' RealLength counts only the visible text, so a trailing space or a dropped indent does not
    ' reduce the fill space.
    If cSentence.Sentence.EndsWith(" ") Then RealLength -= WordLength ' Fix problem caused by trailing space
    If cSentence.Indented AndAlso Not cPS.Indented Then RealLength -= WordLength ' Deduct indent space from sentence

    If DoJustify Then
      ' Calculate the additional space per word to justify this sentence
      SliceAdd = CalcSlice(CurrentX, RealLength, cLex.MaxSentenceLength, RemainingWords, cPS.Borders.Left)
    Else
      'Special check for line with a very long single word (more than normal linelength) if no justify, may need to adjust length so the word will fit on the page ...
      If RealLength > cLex.MaxSentenceLength Then
        ' CurrentX equals the left border here, so the slice is Max - RealLength divided by the
        ' gaps. That value is negative, which pulls the words closer together so the line ends at
        ' the right edge.
        SliceAdd = CalcSlice(CurrentX, RealLength, cLex.MaxSentenceLength, RemainingWords, cPS.Borders.Left)
      End If
    End If

    'Start afresh
    Dim Word As SJLex.clsWord
    Dim TXTword As String
    Dim PartLine As String = ""
    Dim PartLength As Single = 0

    For wnum As Int32 = 1 To cSentence.colWords.Count
      Word = cSentence.colWords(wnum)
      TXTword = Word.Word
      WordLength = Word.Width
      ' A new Font is only created when the style changes from one word to the next.
      If Word.Style <> CurrentStyle Then
        CurrentStyle = Word.Style
        CurrentFont.Dispose()
        CurrentFont = New Font(cPS.TextFont, CurrentStyle)
      End If

      If cSentence.Indented AndAlso Not cPS.Indented AndAlso wnum = 1 Then
        'Remove the leading space if the page isn't indented & the line is
        TXTword = TXTword.TrimStart
        WordLength = TextRenderer.MeasureText(TXTword, CurrentFont).Width
      End If

      PartLine = PartLine & TXTword

      RemainingWords -= 1
      PartLength += WordLength
      RealLength = RealLength - WordLength 'Deduct the exact width from the overall length
      ' Parts carrying a dash build up in PartLine and are drawn together with the following part,
      ' so no slice is added inside the word.
      If wnum = cSentence.colWords.Count Or Word.HasDash = False Then
        'Either we have reached the end of the line or we can print the line up to this word
        'Note - the last part word in a line will carry a hyphen so we combine it with the next part word
        '       then print it as a complete word
        G.DrawString(PartLine, CurrentFont, TXTColour, CurrentX, CurrentY)
        CurrentX += PartLength 'Add this parts length to the current X
        ' Recomputing from the actual CurrentX absorbs any difference between measured and drawn
        ' widths, so the text still ends at the right border.
        If DoJustify Then
          'If justified, we need to readjust the word slice to fill the space to the screen edge
          SliceAdd = CalcSlice(CurrentX, RealLength, cLex.MaxSentenceLength, RemainingWords, cPS.Borders.Left)
        End If
        CurrentX += SliceAdd 'Add the slice width to the current X
        PartLine = ""
        PartLength = 0
      End If
    Next
    CurrentFont.Dispose()
    TXTColour.Dispose()
  End Sub

  ''' <summary>
  ''' Example: left border 40, max 500, CurrentX 40, remaining width 420 and 5 words. TotalAdd is 40
  ''' + 500 - 40 - 420 = 80, divided by 4 gaps, giving 20. With one word or fewer the result is 0.
  ''' </summary>
  Private Function CalcSlice(ByVal CurrentX As Double, ByVal RemainingSentenceWidth As Single, ByVal MaxSentenceWidth As Single,
                             ByVal WordsLeft As Integer, ByVal LeftBorder As Double) As Double
    Dim TotalAdd As Single

    'Calculate the difference we need to add to each word to fill from currentX to the end of the window width
    'remaining width is the length wordspace + remainingwords wordlengths
    'subtract remaining wordspace and take new length an divide by the remaining words to get space per word

    'Take the line butting up to the left border, add the remaining words and at the end the remaining space should be allocated between the words.
    TotalAdd = CSng(LeftBorder + MaxSentenceWidth - CurrentX - RemainingSentenceWidth)

    WordsLeft -= 1
    If WordsLeft > 0 Then
      CalcSlice = TotalAdd / WordsLeft
    Else
      CalcSlice = 0
    End If
  End Function

  Public Sub PaintPictureBox(ByRef Page As Object, ByRef Box As PictureBox, Optional ByRef x As Single = 0, Optional ByRef y As Single = 0)


  End Sub
End Class
