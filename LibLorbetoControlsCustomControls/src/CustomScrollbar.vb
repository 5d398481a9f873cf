''' <summary>
''' A vertical scrollbar drawn from images: an arrow at each end, a channel, and a thumb made of
''' top, top span, middle, bottom span and bottom pieces. Value runs from Minimum to
''' Maximum - LargeChange + 1; values outside are clamped. A missing image is drawn as a grey box.
''' </summary>
Public Class CustomScrollbar
    Inherits UserControl

    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private mvarMinimum As Integer = 0
    Private mvarMaximum As Integer = 100
    Private mvarValue As Integer = 0
    Private mvarChannelColor As Color = Color.DimGray
    Private DragOffset As Integer = -1

    Public Property SmallChange As Integer = 1
    Public Property LargeChange As Integer = 10
    Public Property UpArrowImage As Image
    Public Property DownArrowImage As Image
    Public Property ThumbTopImage As Image
    Public Property ThumbTopSpanImage As Image
    Public Property ThumbMiddleImage As Image
    Public Property ThumbBottomSpanImage As Image
    Public Property ThumbBottomImage As Image

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        ' It never takes the focus, so the keys reach the control it scrolls.
        SetStyle(ControlStyles.Selectable, False)
        TabStop = False
    End Sub

    Public Property ChannelColor As Color
        Get
            Return mvarChannelColor
        End Get
        Set(ByVal value As Color)
            mvarChannelColor = value
            Invalidate()
        End Set
    End Property

    Public Property Minimum As Integer
        Get
            Return mvarMinimum
        End Get
        Set(ByVal value As Integer)
            mvarMinimum = value
            Me.Value = mvarValue
            Invalidate()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return mvarMaximum
        End Get
        Set(ByVal value As Integer)
            mvarMaximum = value
            Me.Value = mvarValue
            Invalidate()
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return mvarValue
        End Get
        Set(ByVal value As Integer)
            value = Math.Max(mvarMinimum, Math.Min(TopValue(), value))
            If value = mvarValue Then Exit Property
            mvarValue = value
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' The highest Value: the last page of LargeChange rows starts there.
    ''' </summary>
    Private Function TopValue() As Integer
        Return Math.Max(mvarMinimum, mvarMaximum - LargeChange + 1)
    End Function

    Private Function ArrowHeight() As Integer
        Return Math.Min(Width, Height \ 3)
    End Function

    ''' <summary>
    ''' The thumb's height is the visible share of the range, at least one arrow high.
    ''' </summary>
    Private Function ThumbRect() As Rectangle
        Dim Channel As Integer = Height - 2 * ArrowHeight()
        Dim Range As Integer = mvarMaximum - mvarMinimum + 1
        Dim ThumbHeight As Integer = Math.Max(ArrowHeight(), Math.Min(Channel, CInt(Channel * LargeChange / Math.Max(1, Range))))
        Dim Span As Integer = TopValue() - mvarMinimum
        Dim ThumbTop As Integer = ArrowHeight()
        If Span > 0 Then ThumbTop += CInt((Channel - ThumbHeight) * (mvarValue - mvarMinimum) / Span)
        Return New Rectangle(0, ThumbTop, Width, ThumbHeight)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim G As Graphics = e.Graphics
        Dim Arrow As Integer = ArrowHeight()
        Dim Thumb As Rectangle = ThumbRect()
        Dim Piece As Integer = Math.Min(Thumb.Height \ 4, Width)
        Using ChannelBrush As New SolidBrush(mvarChannelColor)
            G.FillRectangle(ChannelBrush, ClientRectangle)
        End Using
        DrawPiece(G, UpArrowImage, New Rectangle(0, 0, Width, Arrow))
        DrawPiece(G, DownArrowImage, New Rectangle(0, Height - Arrow, Width, Arrow))
        DrawPiece(G, ThumbTopImage, New Rectangle(0, Thumb.Top, Width, Piece))
        DrawPiece(G, ThumbTopSpanImage, New Rectangle(0, Thumb.Top + Piece, Width, Thumb.Height \ 2 - Piece * 3 \ 2))
        DrawPiece(G, ThumbMiddleImage, New Rectangle(0, Thumb.Top + Thumb.Height \ 2 - Piece \ 2, Width, Piece))
        DrawPiece(G, ThumbBottomSpanImage, New Rectangle(0, Thumb.Top + Thumb.Height \ 2 + Piece \ 2, Width, Thumb.Height - Thumb.Height \ 2 - Piece * 3 \ 2))
        DrawPiece(G, ThumbBottomImage, New Rectangle(0, Thumb.Bottom - Piece, Width, Piece))
    End Sub

    Private Sub DrawPiece(ByVal G As Graphics, ByVal Picture As Image, ByVal Place As Rectangle)
        If Place.Height <= 0 Then Exit Sub
        If Picture Is Nothing Then
            G.FillRectangle(Brushes.Gray, Place)
        Else
            G.DrawImage(Picture, Place)
        End If
    End Sub

    ''' <summary>
    ''' The arrows move by SmallChange, the channel above or below the thumb by LargeChange, and
    ''' the thumb can be dragged.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim Thumb As Rectangle = ThumbRect()
        If e.Y < ArrowHeight() Then
            Value -= SmallChange
        ElseIf e.Y >= Height - ArrowHeight() Then
            Value += SmallChange
        ElseIf e.Y < Thumb.Top Then
            Value -= LargeChange
        ElseIf e.Y >= Thumb.Bottom Then
            Value += LargeChange
        Else
            DragOffset = e.Y - Thumb.Top
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If DragOffset < 0 Then Exit Sub
        Dim Thumb As Rectangle = ThumbRect()
        Dim Travel As Integer = Height - 2 * ArrowHeight() - Thumb.Height
        If Travel > 0 Then Value = mvarMinimum + CInt((e.Y - DragOffset - ArrowHeight()) * (TopValue() - mvarMinimum) / Travel)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        DragOffset = -1
    End Sub
End Class
