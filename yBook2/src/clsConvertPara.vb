Imports LibLorbeto
Imports LibLorbetoWin.Globals

''' <summary>
''' Turns plain text into paragraph text in which every paragraph ends with a tab followed by a line
''' feed.
''' </summary>
Class clsConvertPara
  Public Event Progress(ProgressString As String)
  ''' <summary>
  ''' Any exception is logged and the partly converted text is returned as it stands.
  ''' </summary>
  Public Function Reformat(ByVal TXTstring As String) As String
    'Parse a text file which has attempted to be already formatted as paragraphs
    'Use the existing carriage returns to be used for new paragraphs
    'Also use tabs, but much of the time that info has been lost in translation between writer and reader
    'tabs and 5 spaces can be used interchangeably
    'Reformat called only with pure text. No tags. Produces pure text file to be converted into paragraph lines.
    Dim SpaceString As String
    Dim SpaceStringLength As Integer

    Try
      If UnderScoresAsItalics = True Then
        RaiseEvent Progress("Replacing underscores with italics")
        ' Underscores become italic tags first, so the closing-tag patterns further down can match
        ' them.
        TXTstring = cText.ReplaceAlternatingMarkers(TXTstring, "_", "<I>", "</I>")
      End If

      RaiseEvent Progress("Standardising end of line markers")
      cHtml.CutOffNull(TXTstring)

      'Need to make sure we cope with end of line markers on a single Mac line without a tab, but with quotes
      SeekAndReplace(TXTstring, vbCrLf, vbCr)    'Replace all CR LFs with CRs, messing up Mac files otherwise.
      SeekAndReplace(TXTstring, vbLf, vbCr)     'Replace all LFs and CRs with CRs.

      ' Once all the end of lines are standardised, there is no way in RTF to use Tabs to signify
      ' indentations at end of line, as the tab is supposed to be used to tabulate the lines
      ' The later version trims indentations on each line anyway.
      ' Therefore tabs can be safely removed now

      RaiseEvent Progress("Replacing tabs")
      ' After this step, every tab in the text is one this method inserted as part of a tab-LF
      ' paragraph end.
      SeekAndReplace(TXTstring, vbTab, Chr(32))  'Blanket replacement of any tabs with spaces to combat HTML Wizard and RTF...

      RaiseEvent Progress("Standardising quotation marks")
      SeekAndReplace(TXTstring, "`", "'")           'Fix quotes
      SeekAndReplace(TXTstring, Chr(145), "'")      'Fix quotes
      SeekAndReplace(TXTstring, Chr(146), "'")      'Fix quotes
      SeekAndReplace(TXTstring, Chr(147), """")     'Fix quotes
      SeekAndReplace(TXTstring, Chr(148), """")     'Fix quotes
      SeekAndReplace(TXTstring, vbCr & "Chapter ", vbTab & vbLf & "Chapter ")    'Fix missing paragraphs on chapters

      'Need to measure the amount of space on the line to determine whether a new paragraph has been identified
      'If it has less characters (spaces) than the runlength, then a new paragraph has NOT been identified, and the spaces are purely trailing white space
      'If the run of spaces is longer than the current runlength, then we have a new paragraph

      RaiseEvent Progress("Trimming excess space")
      ' On the first pass Runlength is 0, which gives an empty SpaceString that Contains always
      ' finds. That pass handles markers directly before a CR; later passes handle runs of 1 to
      ' 100 spaces.
      Dim Runlength As Integer = 0
      Do
        SpaceString = Space(Runlength)                          'Create string of runlength spaces
        If Not TXTstring.Contains(SpaceString) Then
          RaiseEvent Progress("Trimming from " & Runlength & "extra spaces")
          'There aren't this many spaces after a carriage return
          Exit Do
        Else
          SeekAndReplace(TXTstring, Chr(34) & SpaceString & vbCr, Chr(34) & vbTab & vbLf) 'After closing quote
          SeekAndReplace(TXTstring, "'" & SpaceString & vbCr, "'" & vbTab & vbLf) 'After closing quote
          SeekAndReplace(TXTstring, "</B>" & SpaceString & vbCr, "</B>" & vbTab & vbLf) 'Close any bold before closing a paragraph
          SeekAndReplace(TXTstring, "</I>" & SpaceString & vbCr, "</I>" & vbTab & vbLf) 'Close any italics before closing a paragraph
          SeekAndReplace(TXTstring, "</U>" & SpaceString & vbCr, "</U>" & vbTab & vbLf)
          ' Two quotes separated only by spaces are split into separate paragraphs, as happens
          ' with back-to-back dialogue.
          SeekAndReplace(TXTstring, Chr(34) & SpaceString & Chr(34), Chr(34) & vbTab & vbLf & Chr(34))
          SeekAndReplace(TXTstring, "'" & SpaceString & "'", "'" & vbTab & vbLf & "'")
          If Runlength = 15 Then RaiseEvent Progress("Pondering the meaning of life")

        End If
        Runlength += 1
      Loop While Runlength <= 100

      '  Reduce line sequences which contain nothing but spaces to a single paragraph break
      Runlength = 1
      Do
        SpaceString = Space(Runlength)                          'Create string of runlength spaces
        If Not TXTstring.Contains(SpaceString) Then
          ' Holds the longest run of spaces found. If runs reach 100 spaces the loop ends without
          ' setting it, leaving 0 and skipping the cleanup below.
          SpaceStringLength = Runlength - 1
          Exit Do
        Else
          SeekAndReplace(TXTstring, vbCr & SpaceString & vbCr, vbTab & vbLf)
          SeekAndReplace(TXTstring, vbTab & vbLf & SpaceString & vbTab & vbLf, vbTab & vbLf)
        End If
        Runlength += 1
      Loop While Runlength <= 100

      If SpaceStringLength > 1 Then
        ' Need to remove all other spaces after a CR from there down to no spaces found
        For RL As Int32 = SpaceStringLength To 1 Step -1
          SpaceString = Space(RL)
          SeekAndReplace(TXTstring, vbCr & SpaceString, vbTab & vbLf)
        Next
      End If

      RaiseEvent Progress("Applying bold and italics")
      ' Full Stop, Exclamation and Question Mark followed by a Carriage Return
      '  split it into a different line in the .PARA file
      SeekAndReplace(TXTstring, "</I>" & vbCr, "</I>" & vbTab & vbLf)
      SeekAndReplace(TXTstring, "</B>" & vbCr, "</B>" & vbTab & vbLf)
      SeekAndReplace(TXTstring, "</U>" & vbCr, "</U>" & vbTab & vbLf)
      SeekAndReplace(TXTstring, "." & vbCr, "." & vbTab & vbLf)
      SeekAndReplace(TXTstring, "!" & vbCr, "!" & vbTab & vbLf)
      SeekAndReplace(TXTstring, "?" & vbCr, "?" & vbTab & vbLf)

      If gReformat Then
        RaiseEvent Progress("Constructing paragraphs")
        ' Repeats until no pair of CRs remains. Each blank line becomes two paragraph ends.
        Do While SeekAndReplace(TXTstring, vbCr & vbCr, vbTab & vbLf & vbTab & vbLf)
          'Loop to remove normal empty paragraph identifiers.
        Loop
        ' In reformat mode, the single CRs left over are soft line wraps inside a paragraph.
        SeekAndReplace(TXTstring, vbCr, Chr(32))     'Don't lose the space.

      Else
        ' Otherwise every original line becomes its own paragraph.
        SeekAndReplace(TXTstring, vbCr, vbTab & vbLf)     'Don't lose the line start.
      End If

      If ExtraParagraphLine Then
        ' Doubles every paragraph end, which puts a blank line between paragraphs.
        SeekAndReplace(TXTstring, vbTab & vbLf, vbTab & vbLf & vbTab & vbLf)
      End If

      RaiseEvent Progress("Replacing excess spaces")
      If TXTstring.Contains("  ") Then  ' Removes double spaces, relies heavily on cText
        TXTstring = cText.RemoveDblSpaces(TXTstring)
      End If

      RaiseEvent Progress("Replacing section and chapter headings")
      SeekAndReplace(TXTstring, "--", Chr(151))

      SeekAndReplace(TXTstring, "***", "* * *")
      SeekAndReplace(TXTstring, Chr(133), "...")     'Fix ellipses
      ' The order of these three steps matters, because each one matches the text produced by the
      ' step before it.
      SeekAndReplace(TXTstring, vbTab & vbLf & vbTab & vbLf & "<center>* * *", vbTab & vbLf & "<center>* * *")
      SeekAndReplace(TXTstring, "<center>* * *", vbTab & vbLf & "<center>* * *" & vbTab & vbLf)
      ' Replacing Centred section markers with marker and empty paragraph lines
      SeekAndReplace(TXTstring, vbTab & vbLf & "<center>* * *" & vbTab & vbLf, vbTab & vbLf & "<center>* * *" & vbTab & vbLf & vbTab & vbLf)

      'Due to iso8859-1 code, cannot work out why Chr(150) and Chr(151) are not recognised, but work fine as themselves
      SeekAndReplace(TXTstring, "-", "- ")          'Not sure why I changed this, needed more for quick search than reader, but higher incidence of dash marking!
      SeekAndReplace(TXTstring, ",,", ",")

      If SmartQuotes Then
        RaiseEvent Progress("Converting to smart quotes")
        ' Runs last, after every pattern that relies on plain double quotes has already been
        ' applied.
        TXTstring = cText.ReplaceAlternatingMarkers(TXTstring, Chr(34), Chr(147), Chr(148))
      End If

    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

    Return TXTstring
  End Function

  ''' <summary>
  ''' Returns True only when Lookfor occurs in the text. Otherwise the function falls through and
  ''' returns the default False.
  ''' </summary>
  Private Function SeekAndReplace(ByRef TxtString As String, Lookfor As String, Replacewith As String) As Boolean
    'Finds the text in Lookfor in the string TxtString and replaces it with Replacewith.
    'returns true if Lookfor is found.
      If InStr(TxtString, Lookfor) > 0 Then
        TxtString = TxtString.Replace(Lookfor, Replacewith)
        Return True
      End If
  End Function
End Class
