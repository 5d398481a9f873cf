Friend Module modConstYBK
    ''' <summary>
    ''' Where archive entries and book images are unpacked; set at startup.
    ''' </summary>
    Public TempFolder As String = IO.Path.GetTempPath()

    Public ReadOnly DefaultPaperColour As Color = Color.FromArgb(250, 246, 232)
    Public ReadOnly DefaultInkColour As Color = Color.FromArgb(30, 30, 30)
    Public ReadOnly DefaultHLColour As Color = Color.Yellow
    Public ReadOnly DefaultPageNumColour As Color = Color.Gray
    ''' <summary>
    ''' The page-count label's colour while the book is being laid out.
    ''' </summary>
    Public ReadOnly RedInk As Color = Color.DarkRed
End Module
