Imports LibLorbetoWin.Globals

''' <summary>
''' Asks for the book to read: typed in, or picked with Browse.
''' </summary>
Friend Class frmPickFile
    Private Const BookFilter As String = "Books|*.txt;*.htm;*.html;*.xhtml;*.rtf;*.text;*.ybtxt;*.ybhtm;*.ybrtf;*.pdb;*.prc;*.oeb;*.zip;*.ybzip;*.epub|All files|*.*"

    ''' <summary>
    ''' The path as typed, without surrounding quotes or spaces.
    ''' </summary>
    Public Property Filename() As String
        Get
            Return txtFilename.Text.Trim(" "c, """"c)
        End Get
        Set(ByVal value As String)
            txtFilename.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Browsing starts in the folder of the path typed, else in the book folder.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Using Dialog As New OpenFileDialog
            Dialog.Filter = BookFilter
            Dialog.InitialDirectory = If(cFile.PathOnly(Filename) <> "", cFile.PathOnly(Filename), TextDir)
            If Dialog.ShowDialog(Me) = DialogResult.OK Then Filename = Dialog.FileName
        End Using
    End Sub
End Class
