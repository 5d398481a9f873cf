' STAND-IN for the Amazon book search service: it only builds the search address from the words
' and opens it in the browser (through cFile.RunFile); no shop or affiliate service is called.
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
    Public Class clsAmazon
        Public Sub SeekOnAmazon(ByVal SearchWords As String, ByVal BooksOnly As Boolean, ByVal AssociateTag As String)
            cFile.RunFile("https://www.amazon.com/s?k=" & Uri.EscapeDataString(SearchWords.Trim) & If(BooksOnly, "&i=stripbooks", "") & "&tag=" & Uri.EscapeDataString(AssociateTag))
        End Sub
    End Class
End Namespace
