''' <summary>
''' Lists the entries of an archive so that one can be picked to read.
''' </summary>
Friend Class frmShowZipContents
    Public Sub FillList(ByVal Folder As String, ByVal Files As LibLorbeto.clsCollection(Of String))
        lblFolder.Text = "The file picked is unpacked to " & Folder
        lstFiles.Items.Clear()
        For Each Entry As String In Files
            lstFiles.Items.Add(Entry)
        Next
    End Sub

    ''' <summary>
    ''' The entry picked, or "" when none is.
    ''' </summary>
    Public ReadOnly Property SelectedFile() As String
        Get
            Return If(lstFiles.SelectedItem, "").ToString
        End Get
    End Property

    Private Sub lstFiles_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstFiles.DoubleClick
        If lstFiles.SelectedIndex >= 0 Then Me.DialogResult = DialogResult.OK
    End Sub
End Class
