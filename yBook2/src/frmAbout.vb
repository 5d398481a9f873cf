''' <summary>
''' The program's name and version.
''' </summary>
Friend Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.ProductName
        ' Three lines in the label: the product name, then "Version" with the assembly version,
        ' then a blank line before the tagline.
        lblAbout.Text = My.Application.Info.ProductName & vbNewLine & "Version " & My.Application.Info.Version.ToString & vbNewLine & vbNewLine & "The paperback emulator"
    End Sub
End Class
