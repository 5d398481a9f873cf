''' <summary>
''' Sentence spacing percentages: the default used for zero, and the clamping bounds.
''' </summary>
Public Module modConst
    Public Const DefaultSentenceSpacingPercent As Short = 10
    Public Const MinSentenceSpacingPercent As Short = -50
    Public Const MaxSentenceSpacingPercent As Short = 250
End Module
