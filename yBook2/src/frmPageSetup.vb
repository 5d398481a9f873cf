Imports LibLorbetoWin.Globals

''' <summary>
''' Page colours, texture, borders, line spacing and the display switches. OK writes the borders
''' into the cBorders object it was given, keeps the colours and texture in the New... fields and
''' stores the other choices in the settings, where frmMain reads them back.
''' </summary>
Friend Class frmPageSetup
    ''' <summary>
    ''' The caller must set this before the form loads, because Load reads it. OK writes the new
    ''' borders into this same object, so the caller sees them without copying anything back.
    ''' </summary>
    Public cBorders As SJLex.clsBorders
    Public NewPaperColour As Color
    Public NewInkColour As Color
    Public NewHLColour As Color
    Public NewPageNumColour As Color
    Public NewTextureNum As Integer
    Public ChangedBorder As Boolean
    Public ChangedSpacing As Boolean

    ''' <summary>
    ''' Texture -1 is plain paper colour; 0 to 3 are the tiles.
    ''' </summary>
    Private Function TextureOptions() As RadioButton()
        ' The array order maps position to texture number plus one: optPlain at position 0 is
        ' texture -1, and optTexture4 at position 4 is texture 3.
        Return {optPlain, optTexture1, optTexture2, optTexture3, optTexture4}
    End Function

    Public Sub SetTexture(ByVal Index As Integer, ByVal Texture As Image)
        ' Index 0 puts the image on optTexture1, at position 1.
        TextureOptions()(Index + 1).BackgroundImage = Texture
    End Sub

    Private Sub frmPageSetup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        cmdPaper.BackColor = PaperColour
        cmdInk.BackColor = InkColour
        cmdHighlight.BackColor = HLColour
        cmdPageNum.BackColor = PageNumColour
        ' An out-of-range stored texture is clamped first: 7 checks optTexture4 and -5 checks
        ' optPlain.
        TextureOptions()(Math.Max(-1, Math.Min(3, TextureNum)) + 1).Checked = True
        SetNumber(nudLeft, cBorders.Left)
        SetNumber(nudRight, cBorders.Right)
        SetNumber(nudTop, cBorders.Top)
        SetNumber(nudBottom, cBorders.Bottom)
        SetNumber(nudSpacing, cSettings.sGet("SentenceSpacingPercent", 10))
        chkSinglePage.Checked = SinglePageMode
        chkBlankDesktop.Checked = BlankDesktop
        chkNoLocation.Checked = DisableLocationIndicator
    End Sub

    Private Sub SetNumber(ByVal Box As NumericUpDown, ByVal Number As Integer)
        ' Setting NumericUpDown.Value outside its Minimum and Maximum throws, so stored values are
        ' clamped. For example, 500 in a box whose Maximum is 100 shows 100.
        Box.Value = Math.Max(Box.Minimum, Math.Min(Box.Maximum, Number))
    End Sub

    Private Sub cmdColour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPaper.Click, cmdInk.Click, cmdHighlight.Click, cmdPageNum.Click
        Using Dialog As New ColorDialog
            ' The same handler serves all four colour buttons. Each button's own BackColor holds
            ' its choice until OK, and cancelling the dialog leaves that colour as it was.
            Dialog.Color = CType(sender, Button).BackColor
            If Dialog.ShowDialog(Me) = DialogResult.OK Then CType(sender, Button).BackColor = Dialog.Color
        End Using
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        NewPaperColour = cmdPaper.BackColor
        NewInkColour = cmdInk.BackColor
        NewHLColour = cmdHighlight.BackColor
        NewPageNumColour = cmdPageNum.BackColor
        ' The checked option's position minus one gives the texture number. For example,
        ' optTexture2 at position 2 gives 1.
        NewTextureNum = Array.FindIndex(TextureOptions(), Function(o) o.Checked) - 1

        ' This must run before the four assignments below overwrite the old border values it
        ' compares against.
        ChangedBorder = cBorders.Left <> nudLeft.Value Or cBorders.Right <> nudRight.Value Or cBorders.Top <> nudTop.Value Or cBorders.Bottom <> nudBottom.Value
        cBorders.Left = CInt(nudLeft.Value)
        cBorders.Right = CInt(nudRight.Value)
        cBorders.Top = CInt(nudTop.Value)
        cBorders.Bottom = CInt(nudBottom.Value)
        ChangedSpacing = nudSpacing.Value <> cSettings.sGet("SentenceSpacingPercent", 10)

        cSettings.sSet("YB2LeftBorder", cBorders.Left)
        cSettings.sSet("YB2RightBorder", cBorders.Right)
        cSettings.sSet("YB2TopBorder", cBorders.Top)
        cSettings.sSet("YB2BottomBorder", cBorders.Bottom)
        cSettings.sSet("SentenceSpacingPercent", CInt(nudSpacing.Value))
        cSettings.sSet("TextureNum", NewTextureNum)
        cSettings.sSet("SinglePageMode", chkSinglePage.Checked)
        cSettings.sSet("BlankDesktop", chkBlankDesktop.Checked)
        cSettings.sSet("DisableLocationIndicator", chkNoLocation.Checked)

        ' Setting DialogResult closes the modal form and returns OK from ShowDialog.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
