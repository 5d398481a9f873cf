Imports SJLex

''' <summary>
''' Lays a text file out in pages with SJLex and prints each page's number and lines.
''' Usage: SJLexExample.exe file.txt "Font Name" size width height
''' </summary>
Module Program
    Function Main(ByVal Args() As String) As Integer
        If Args.Length <> 5 Then
            Console.WriteLine("Usage: SJLexExample.exe file.txt ""Font Name"" size width height")
            Return 1
        End If

        Dim PageFont As New Font(Args(1), CSng(Args(2)))
        Dim PageSize As New SizeF(CSng(Args(3)), CSng(Args(4)))
        Dim cLex As New clsLex(PageFont, PageSize, New clsBorders)

        cLex.TextToLex(IO.File.ReadAllText(Args(0)).Replace(vbCr, ""))
        cLex.Reflow(PageFont, PageSize, New clsBorders, 0, False)

        For Each cPage As clsPage In cLex
            Console.WriteLine("--- page " & cPage.PageNum & " ---")
            For Each cSentence As clsSentence In cPage
                Console.WriteLine(cSentence.Sentence)
            Next
        Next

        Return 0
    End Function
End Module
