Imports LibLorbetoWin.Globals

''' <summary>
''' Saves the open book's images as image1.png, image2.png ... in a folder the user gives.
''' </summary>
Friend Class frmExportImages
    Private Sub frmExportImages_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblCount.Text = "The open book holds " & Images.ImageCount & " images. Save them in:"
        ' A start with a book does not read the default folder.
        If TextDir = "" Then ReadDefaultPath()
        ' The folder box starts at TextDir, which is read from the default path first when it is
        ' empty.
        txtFolder.Text = TextDir
        ' With no images, the button stays disabled, so an export never runs on an empty book.
        cmdExport.Enabled = Images.ImageCount > 0
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Using Dialog As New FolderBrowserDialog
            ' The dialog opens at the typed folder, and a cancel leaves the text as it was.
            Dialog.SelectedPath = txtFolder.Text
            If Dialog.ShowDialog(Me) = DialogResult.OK Then txtFolder.Text = Dialog.SelectedPath
        End Using
    End Sub

    Private Sub cmdExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExport.Click
        Try
            cFile.MkMissingDir(txtFolder.Text)
            For i As Integer = 0 To Images.ImageCount - 1
                ' The loop index is 0-based but file names are 1-based, so Images(0) is saved as
                ' image1.png.
                Images(i).Image.Save(IO.Path.Combine(txtFolder.Text, "image" & (i + 1) & ".png"), Imaging.ImageFormat.Png)
            Next
            MsgBox(Images.ImageCount & " images saved in " & txtFolder.Text)
        Catch ex As Exception
            ' A failure part way through stops the loop, and the images already written stay in
            ' the folder.
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class
