''' <summary>
''' Shows a ListControl with a header and 40 rows. Click a header column to sort on it (click it
''' again for the reverse order), click a row to select it, drag over rows to select a range,
''' move the focus with Up/Down, and scroll with the scrollbar or the mouse wheel.
''' </summary>
Module modExample
    Sub Main()
        Application.EnableVisualStyles()
        Dim Window As New Form With {.Text = "ListControl example", .ClientSize = New Size(520, 360)}
        Dim List As New LibLorbetoControls.CustomControls.ListControl With {.Dock = DockStyle.Fill, .AllowUserSorting = True, .MultiSelect = True}
        Window.Controls.Add(List)
        List.SetHeader({"Title", "Author", "Pages"})
        Dim Authors() As String = {"Austen", "Dickens", "Eliot", "Hardy", "Trollope"}
        For a = 1 To 40
            Dim Row As New clsRow
            For Each Text As String In {"Book " & a, Authors(a Mod Authors.Length), CStr((a * 37) Mod 500 + 100)}
                Row.Cells.Add(New clsCell With {.Text = Text})
            Next
            List.AddRow(Row)
        Next
        List.Header.Cells(3).Alignment = CellAlignment.Right
        AddHandler Window.Shown, Sub() List.DrawGrid()
        Application.Run(Window)
    End Sub
End Module
