' A sentence is one laid-out line of words with their summed width and flags for centring, indent
' and end of page. Its text is cached in a StringBuilder that Add extends and RebuildSentence
' regenerates after a word's text changes.
Imports SJVars.clsShared
Imports System.Reflection
Imports System.Text
Public Class clsSentence
    Implements IEnumerable

    Public colWords As New Collection
    Public Width As Single = 0
    Public Centered As Boolean
    Public Indented As Boolean
    Public EOP As Boolean
    ''' <summary>
    ''' Cached joined text of colWords, returned by Sentence without joining again.
    ''' </summary>
    Private SBSentence As New StringBuilder

    ''' <summary>
    ''' Indented and EOP keep their values across Clear.
    ''' </summary>
    Public Sub Clear()
        Me.Centered = False
        Me.Width = 0
        Me.colWords.Clear()
        Me.SBSentence = New StringBuilder
    End Sub
    Public Sub RemoveIndent()
        If Me.Indented Then
            Me.Indented = False
        End If
    End Sub
    ''' <summary>
    ''' The width added is the word's current measured width; a single centred word makes the whole
    ''' line centred.
    ''' </summary>
    Public Sub Add(ByRef cWord As clsWord)
        Me.colWords.Add(cWord)
        Me.Width += cWord.Width
        If cWord.Centered Then Me.Centered = True
        Me.SBSentence.Append(cWord.Word)
    End Sub
    Private Sub RebuildSentence()
        Me.SBSentence = New StringBuilder
        Dim cWord As clsWord

        For Each cWord In Me.colWords
            Me.SBSentence.Append(cWord.Word)
        Next
    End Sub
    Public ReadOnly Property Sentence() As String
        Get
            Sentence = Me.SBSentence.ToString
        End Get
    End Property
    ''' <summary>
    ''' Removes one trailing space from the last word, takes SpaceWidth off both that word's width
    ''' and the line's, then rebuilds the text; e.g. "dog " in a line of width 90 with SpaceWidth 5
    ''' gives "dog" and 85. An empty line, or a last word without a trailing space, is left
    ''' unchanged. clsWord is a reference type, so every collection holding that word sees the
    ''' change.
    ''' </summary>
    Public Sub TrimLastWord(ByVal SpaceWidth As Single)
        Dim cWord As clsWord

        Try
            If Me.colWords.Count > 0 Then
                cWord = Me.colWords.Item(Me.colWords.Count)

                If cWord.Word.EndsWith(" ") Then
                    cWord.Word = cWord.Word.Substring(0, cWord.Word.Length - 1)

                    cWord.Width -= SpaceWidth
                    Me.Width -= SpaceWidth
                    Me.RebuildSentence()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.colWords.GetEnumerator()
    End Function
End Class
