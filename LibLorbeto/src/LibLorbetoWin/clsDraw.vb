Namespace LibLorbetoWin
    ''' <summary>
    ''' Drawing on picture boxes.
    ''' </summary>
    Public Class clsDraw
        Public Sub New(ByVal FontName As String, ByVal FontSize As Single)
        End Sub

        Public Sub Cls(ByVal G As Graphics, ByVal BackColour As Color)
            G.Clear(BackColour)
        End Sub

        ''' <summary>
        ''' Wipes what was drawn on the box, leaving its back colour.
        ''' </summary>
        Public Sub Cls(ByVal Box As PictureBox)
            Box.Image = Nothing
            Using G As Graphics = Box.CreateGraphics
                G.Clear(Box.BackColor)
            End Using
        End Sub
    End Class

    Public Class clsDrawSample
        ''' <summary>
        ''' Shows Text in the font on the box, left-aligned and centred top to bottom.
        ''' </summary>
        Public Sub DrawSample(ByVal Box As PictureBox, ByVal SampleFont As Font, ByVal ForeColour As Color, ByVal BackColour As Color, ByVal Text As String)
            Dim Sample As New Bitmap(Math.Max(1, Box.ClientSize.Width), Math.Max(1, Box.ClientSize.Height))
            Using G As Graphics = Graphics.FromImage(Sample), Brush As New SolidBrush(ForeColour)
                G.Clear(BackColour)
                G.DrawString(Text, SampleFont, Brush, 2, (Sample.Height - SampleFont.GetHeight(G)) / 2)
            End Using
            Dim Shown As Image = Box.Image
            Box.Image = Sample
            If Shown IsNot Nothing Then Shown.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' RTF to HTML, handed on to the RtfPipe package.
    ''' </summary>
    Public Class clsRTF
        ''' <summary>
        ''' Without KeepFormatting the result is the document's plain text.
        ''' </summary>
        Public Function RtfToHTMLExport(ByVal RtfText As String, ByVal KeepFormatting As Boolean) As String
            Dim Html As String = RtfPipe.Rtf.ToHtml(RtfText)
            If KeepFormatting Then Return Html
            Return Globals.cHtml.HTMLToPlainTextF(Html)
        End Function
    End Class
End Namespace
