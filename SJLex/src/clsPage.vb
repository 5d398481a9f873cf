' A page is an ordered, 1-based list of sentences with its page number and CharLast, the end
' position that clsLex fills in. Text joins the sentence strings, each followed by a line break,
' and its length feeds the lex's running position total.
Imports System.Text
Public Class clsPage
    Implements IEnumerable
    Public PageNum As Integer = 0
    Public colSentences As New Collection
    Public CharLast As Integer

    Public Sub Clear()
        Me.colSentences.Clear()
        Me.PageNum = 0
    End Sub
    Public ReadOnly Property SentenceCount() As Integer
        Get
            SentenceCount = Me.colSentences.Count
        End Get
    End Property
    ''' <summary>
    ''' Removes the last sentence; an empty page is left as it is.
    ''' </summary>
    Public Sub RemoveLastSentence()
        Dim intCount As Integer

        intCount = Me.colSentences.Count

        If intCount > 0 Then
            Me.colSentences.Remove(intCount)
        End If
    End Sub
    Public Sub Add(ByRef cSentence As clsSentence)
        Me.colSentences.Add(cSentence)
    End Sub
    Public Function Text() As String
        Dim sb As New StringBuilder
        Dim cSentence As clsSentence

        For Each cSentence In Me.colSentences
            ' AppendLine ends every sentence, the last included, with a newline, so those
            ' characters count in the page's length.
            sb.AppendLine(cSentence.Sentence)
        Next

        Return sb.ToString()
    End Function
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return colSentences.GetEnumerator()
    End Function
End Class
