Imports Microsoft.VisualBasic.FileIO
Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
    ''' <summary>
    ''' Picks a book from Project Gutenberg's catalogue and fetches its plain text into the data
    ''' folder; FileToRead is then the text's path. The catalogue (pg_catalog.csv) is kept in the
    ''' data folder and fetched when the dialog opens without it. The server's address is the
    ''' setting "GutenbergServer". The affiliate tag is not used.
    ''' </summary>
    Public Class frmGutenbergCatalog
        Public FileToRead As String = ""

        Private ReadOnly DataPath As String
        ' The catalogue's texts: book numbers and "Title - Authors", in catalogue order. They are
        ' read in the background (Reading) and replaced whole when read.
        Private Numbers As New List(Of Integer)
        Private Titles As New List(Of String)
        Private Reading As Threading.Tasks.Task
        ' Which of them the list shows, in its order; at most MaxListed, so that the list stays quick.
        Private ReadOnly Listed As New List(Of Integer)
        Private Const MaxListed As Integer = 1000

        Public Sub New(ByVal DataPath As String, ByVal AffiliateTag As String)
            InitializeComponent()
            Me.DataPath = DataPath
        End Sub

        Private Function CatalogueFile() As String
            Return Path.Combine(DataPath, "pg_catalog.csv")
        End Function

        Private Function Server() As String
            Return cSettings.sGet("GutenbergServer", "https://www.gutenberg.org").TrimEnd("/"c)
        End Function

        ''' <summary>
        ''' Starts reading the catalogue kept in the data folder, when there is one, in the
        ''' background; nothing is fetched here.
        ''' </summary>
        Public Sub LoadCat()
            If File.Exists(CatalogueFile) Then Reading = Threading.Tasks.Task.Run(AddressOf ReadCatalogue)
        End Sub

        ''' <summary>
        ''' Columns: Text#, Type, Issued, Title, Language, Authors, ...; only texts are kept, as
        ''' only they have a plain text.
        ''' </summary>
        Private Sub ReadCatalogue()
            Dim NewNumbers As New List(Of Integer)
            Dim NewTitles As New List(Of String)
            Try
                Using Parser As New TextFieldParser(CatalogueFile, Encoding.UTF8)
                    Parser.SetDelimiters(",")
                    Parser.HasFieldsEnclosedInQuotes = True
                    Parser.ReadFields()
                    Do Until Parser.EndOfData
                        Dim Row() As String = Parser.ReadFields()
                        Dim Number As Integer
                        If Row.Length > 5 AndAlso Row(1) = "Text" AndAlso Integer.TryParse(Row(0), Number) Then
                            NewNumbers.Add(Number)
                            NewTitles.Add(Row(3).Replace(vbCr, "").Replace(vbLf, " ") & If(Row(5) = "", "", " - " & Row(5)))
                        End If
                    Loop
                End Using
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
            Numbers = NewNumbers
            Titles = NewTitles
        End Sub

        Public Sub ResetPick()
            FileToRead = ""
        End Sub

        Private Sub frmGutenbergCatalog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            If File.Exists(CatalogueFile) Then
                ListWhenRead()
            Else
                lblStatus.Text = "Fetching the catalogue..."
                cWWW.Fetch(Me, Server() & "/cache/epub/feeds/pg_catalog.csv", CatalogueFile, AddressOf CatalogueFetched)
            End If
        End Sub

        Private Sub CatalogueFetched(ByVal Text As String, ByVal Failure As Exception)
            If Failure IsNot Nothing Then
                lblStatus.Text = "Could not fetch the catalogue: " & Failure.Message
            Else
                LoadCat()
                ListWhenRead()
            End If
        End Sub

        Private Sub ListWhenRead()
            If Reading Is Nothing Then LoadCat()
            lblStatus.Text = "Reading the catalogue..."
            Reading.ContinueWith(Sub(Done) BeginInvoke(New MethodInvoker(AddressOf FillList)))
        End Sub

        ''' <summary>
        ''' Lists the texts whose title or author holds the filter's text.
        ''' </summary>
        Private Sub FillList()
            Dim Filter As String = txtFilter.Text.Trim
            Dim Found As Integer = 0
            Listed.Clear()
            For i As Integer = 0 To Titles.Count - 1
                If Titles(i).IndexOf(Filter, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Found += 1
                    If Found <= MaxListed Then Listed.Add(i)
                End If
            Next
            lstBooks.BeginUpdate()
            lstBooks.Items.Clear()
            lstBooks.Items.AddRange(Listed.Select(Function(i) CObj(Titles(i))).ToArray)
            lstBooks.EndUpdate()
            lblStatus.Text = Found & " of " & Titles.Count & " books" & If(Found > MaxListed, "; the first " & MaxListed & " are listed", "")
        End Sub

        Private Sub txtFilter_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilter.TextChanged
            FillList()
        End Sub

        Private Sub cmdRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRead.Click, lstBooks.DoubleClick
            If lstBooks.SelectedIndex < 0 Or Not cmdRead.Enabled Then Return
            Dim Number As Integer = Numbers(Listed(lstBooks.SelectedIndex))
            Dim Target As String = Path.Combine(DataPath, "pg" & Number & ".txt")
            cmdRead.Enabled = False
            lblStatus.Text = "Fetching book " & Number & "..."
            cWWW.Fetch(Me, Server() & "/cache/epub/" & Number & "/pg" & Number & ".txt", Target,
                       Sub(Text As String, Failure As Exception)
                           cmdRead.Enabled = True
                           If Failure IsNot Nothing Then
                               lblStatus.Text = "Could not fetch book " & Number & ": " & Failure.Message
                           Else
                               FileToRead = Target
                               DialogResult = DialogResult.OK
                           End If
                       End Sub)
        End Sub
    End Class
End Namespace
