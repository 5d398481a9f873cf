''' <summary>
''' Asks for a page number between 0 and the page count.
''' </summary>
Friend Class frmPageNav
    Public Cancelled As Boolean
    Public SelectedPage As Integer

    Public Sub ChoosePage(ByVal CurrentPage As Short, ByVal PageCount As Short)
        lblPage.Text = "Page (1 to " & PageCount & "):"
        nudPage.Maximum = PageCount
        nudPage.Value = Math.Min(CurrentPage, PageCount)
        Cancelled = Me.ShowDialog() <> DialogResult.OK
        SelectedPage = CInt(nudPage.Value)
    End Sub
End Class
