''' <summary>
''' A plain black screen behind the book, so that nothing else on the desktop shows.
''' </summary>
Friend Class frmBlank
End Class

''' <summary>
''' A dark, half-transparent borderless window for a shadow under the book.
''' </summary>
Friend Class frmShadow
End Class
