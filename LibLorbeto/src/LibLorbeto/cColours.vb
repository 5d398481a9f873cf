Namespace LibLorbeto
    ''' <summary>
    ''' The grid colours of the list control and the helper that derives shades from them.
    ''' </summary>
    Public Module cColours
        Public ReadOnly clr_GridBG As Color = Color.FromArgb(40, 40, 40)
        Public ReadOnly clr_GridFG As Color = Color.Gainsboro
        Public ReadOnly clr_DefaultHeaderBG As Color = Color.FromArgb(70, 70, 70)
        Public ReadOnly clr_DefaultHeaderFG As Color = Color.White

        ''' <summary>
        ''' Dark colours are brightened and light ones dimmed by Amount on each channel, clamped to
        ''' 0..255; for example, (40, 40, 40) with 40 gives (80, 80, 80). Alpha is kept.
        ''' </summary>
        Public Function DimOrBrighten(ByVal Colour As Color, ByVal Amount As Integer) As Color
            If Colour.GetBrightness() > 0.5 Then Amount = -Amount
            Return Color.FromArgb(Colour.A, Shade(Colour.R, Amount), Shade(Colour.G, Amount), Shade(Colour.B, Amount))
        End Function

        Private Function Shade(ByVal Channel As Integer, ByVal Amount As Integer) As Integer
            Return Math.Max(0, Math.Min(255, Channel + Amount))
        End Function
    End Module
End Namespace
