' Shows rows of text cells as a scrollable grid, with an optional header that can re-sort the rows
' when clicked. GridRows holds the rows and Widths holds one measured size per column. DrawGrid
' runs the full pipeline in order: MeasureColumns fills Widths, DrawHeaders paints the header
' bitmap HB, DrawBody sorts and paints the body bitmap B, and PaintGrid places both onto
' PicDisplay's background image at an offset set by the scrollbar. Mouse, key and wheel handlers
' change the selected rows, mvarFocusedRow or the scroll value, then repeat only DrawBody and
' PaintGrid. BitmapY, written by PaintGrid and read by RowIndexAt, links what is painted to the
' row under the mouse.
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports LibLorbeto
Imports LibLorbeto.cColours
Imports LibLorbeto.Globals

Partial Public Class ListControl
    Implements IEnumerable(Of clsRow)
#Region "Old"

    ''' <summary>
    ''' Raised only from ResizeBody when the control is borderless, passing the header height plus
    ''' the body bitmap height and the body width, so the host can size itself to the content.
    ''' </summary>
    Public Event FrameFit(ByVal Height As Integer, ByVal Width As Integer)
    ''' <summary>
    ''' Raised on every mouse-down that is handled as a row click.
    ''' </summary>
    Public Event StartMove()
    ''' <summary>
    ''' Set by each PaintGrid call to the y position where the body bitmap was drawn, which can be
    ''' negative once the body has scrolled up.
    ''' </summary>
    Dim BitmapY As Integer = 0
    ''' <summary>
    ''' Zero-based index into GridRows, with -1 meaning no focus; DrawRow draws the dotted focus box
    ''' around the row with this number.
    ''' </summary>
    Private mvarFocusedRow As Integer = -1

    Public ReadOnly Property FocusedRow As clsRow
        Get
            ' Guards against -1 and against an index left past the end after rows are removed, so
            ' callers get Nothing instead of an exception.
            If mvarFocusedRow > -1 And mvarFocusedRow < GridRows.Count Then
                Return GridRows(mvarFocusedRow)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property AutoFitCols As Boolean = True

    Public Overrides Property BackColor As Color
        Get
            Return mvarBackColor
        End Get
        Set(value As Color)
            mvarBackColor = value
            ' The header background comes from the new back colour through DimOrBrighten with 40,
            ' but HB is only repainted on the next DrawHeaders; Invalidate only recomposites the
            ' existing bitmaps through ListControl_Invalidated.
            mvarHeaderBG = DimOrBrighten(value, 40)
            Invalidate()
        End Set
    End Property

    Public Overrides Property ForeColor As Color
        Get
            Return mvarForeColor
        End Get
        Set(value As Color)
            mvarForeColor = value
            ' DrawRow uses DefaultTextBrush for cells whose FG is Color.Empty, and DrawHeaders
            ' draws all header text with HeaderBrush.
            DefaultTextBrush = New SolidBrush(mvarForeColor)
            HeaderBrush = New SolidBrush(DimOrBrighten(value, 40))
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property Header As clsRow
        Get
            Return mvarHeaderRow
        End Get
    End Property

    Public ReadOnly Property ColCount As Integer
        Get
            ' Counts header cells, so this is 0 until SetHeader has been called.
            Return Header.Cells.Count
        End Get
    End Property

    Public Function Count() As Integer
        Return GridRows.Count
    End Function

    Public Sub ChangeWidthPadding(NewPadding As Integer)
        ' Takes effect on the next DrawGrid; each column gets half the padding before its text and
        ' half after it.
        WidthPadding = NewPadding
    End Sub

    Public Sub MakeTransparent()
        ' While Transparent is set, DoClearBG clears every surface to magenta, and header and row
        ' text switch to single-bit rendering so no blended edge pixels mix with the magenta.
        BackColor = Color.Magenta
        Transparent = True
    End Sub

    Public Sub HideBorder()
        ' With BorderLess set, PaintGrid no longer shows or hides the scrollbar, and ResizeBody
        ' raises FrameFit.
        BorderLess = True
        CustomScrollbar1.Visible = False
    End Sub

    Public Overloads Sub SetFont(NewFont As Font)
        ' MyFont sets the text measurements, the row pitch (MyFont.Height) and the header height,
        ' so a change shows only after the next DrawGrid.
        MyFont = NewFont
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overloads Sub SetHeader(HeaderRow() As String)
        ' Appends to any existing header cells rather than replacing them, so a second call adds
        ' more columns.
        UseHeaderRow = True
        For Each Row As String In HeaderRow
            Dim Cell As New clsCell
            Cell.Text = Row
            Header.Cells.Add(Cell)
        Next
    End Sub
#End Region
#Region "Library"
#Region "Variables"

    Dim MyFont As Font = New Font("Segoe UI", 12, FontStyle.Bold)
    Public SelectedRows As New clsCollection(Of clsRow)
    ''' <summary>
    ''' Row index where a mouse-down landed, used as the anchor of a multi-row drag; -1 when no drag
    ''' is in progress.
    ''' </summary>
    Private TempFirstSelected As Integer = -1
    Public MultiSelect As Boolean = False
    ''' <summary>
    ''' HB is the header bitmap and B is the body bitmap; both start at 50 by 50 and are replaced
    ''' whenever the required size differs.
    ''' </summary>
    Dim HB As New Bitmap(50, 50)
    Dim B As New Bitmap(50, 50)
    Dim WidthPadding As Integer = 12
    Dim UseHeaderRow As Boolean = False
    Dim HeaderBrush As New SolidBrush(clr_DefaultHeaderFG)
    Dim DefaultTextBrush As New SolidBrush(clr_GridFG)
    Dim mvarHeaderRow As New clsRow
    Private GridRows As New List(Of clsRow)
    ''' <summary>
    ''' Widths only ever grow or gain entries in this code, so each column keeps the widest text it
    ''' has ever measured, even after rows are cleared.
    ''' </summary>
    Private Widths As New List(Of SizeF)

    Private mvarForeColor As Color = clr_GridFG
    Private mvarBackColor As Color = clr_GridBG
    Private mvarHeaderBG As Color = clr_DefaultHeaderBG
    Private Transparent As Boolean
    Private BorderLess As Boolean = False
    Private CurrentSort As SortOrder = SortOrder.Ascending
    Private CurrentSortCol As Integer = 0
    ''' <summary>
    ''' When true, DrawBody re-sorts GridRows on CurrentSortCol in CurrentSort order before every
    ''' paint.
    ''' </summary>
    Private KeepSorted As Boolean = False
    Public AllowUserSorting As Boolean = False
#End Region
    ''' <summary>
    ''' Uses the body bitmap only as a surface for measuring text. Each column's width is the widest
    ''' of its header text and its cells: a header of 40 pixels and cells of 20 and 90 give 90.
    ''' </summary>
    Private Sub MeasureColumns()
        Dim G As Graphics = Graphics.FromImage(B)
        Dim TextSize As SizeF
        Dim Index As Integer = 0
        If UseHeaderRow Then
            For Each Cell As clsCell In Header.Cells
                TextSize = G.MeasureString(Cell.Text, MyFont)
                If Index < Widths.Count Then
                    If Widths(Index).Width < TextSize.Width Then
                        Widths(Index) = TextSize
                    End If
                Else
                    Widths.Add(TextSize)
                End If
                Index += 1
            Next
        End If

        For Each Row As clsRow In GridRows
            Index = 0
            For Each Cell As clsCell In Row.Cells
                ' Empty cells are skipped but Index still advances, so later cells stay in their
                ' own columns.
                If Cell IsNot Nothing Then
                    TextSize = G.MeasureString(Cell.Text, MyFont)
                    If Index < Widths.Count Then
                        If TextSize.Width > Widths(Index).Width Then
                            Widths(Index) = TextSize
                        End If
                    Else
                        Widths.Add(TextSize)
                    End If
                End If
                Index += 1
            Next
        Next
        G.Dispose()
    End Sub

    Public Sub AddRow(Row As clsRow)
        AddRow(Row, CellAlignment.None)
    End Sub

    Public Sub AddRow(Row As clsRow, Alignment As CellAlignment)
        ' CellAlignment.None means DrawRow later takes the alignment from the header or from this
        ' row default.
        Row.DefaultAlignment = Alignment
        ' A row left at the default grid background takes on the control's current BackColor
        ' instead.
        If Row.BG = clr_GridBG Then
            Row.BG = mvarBackColor
        End If
        GridRows.Add(Row)
        ' Row.Index is one-based: the first row added gets 1. RenumberRows keeps this after
        ' deletes and sorts.
        Row.Index = GridRows.Count
        UpdateScrollbarMax()
    End Sub

    Public Sub DeleteRow(RowNum As Integer)
        If RowNum >= 0 AndAlso RowNum < GridRows.Count Then
            GridRows.RemoveAt(RowNum)
        End If
        ' The scrollbar and numbering are refreshed even when RowNum was out of range and nothing
        ' was removed.
        UpdateScrollbarMax()
        RenumberRows()
    End Sub

    Private Sub RenumberRows()
        Dim RC As Integer = GridRows.Count
        For a = 1 To RC
            GridRows(a - 1).Index = a
        Next
    End Sub

    Private Sub UpdateScrollbarMax()
        ' Maximum never goes below 10, so 4 rows give 10 and 25 rows give 25.
        If GridRows.Count > 10 Then
            CustomScrollbar1.Maximum = GridRows.Count
        Else
            CustomScrollbar1.Maximum = 10
        End If
    End Sub

    Public Sub ClearRows()
        While GridRows.Count > 0
            GridRows.RemoveAt(GridRows.Count - 1)
        End While
        mvarFocusedRow = -1
        UpdateScrollbarMax()
    End Sub

    ''' <summary>
    ''' Makes the header at least as wide as the control so its background spans the whole top. A
    ''' zero or invalid size makes New Bitmap throw; the catch then keeps the old bitmap.
    ''' </summary>
    Private Sub ResizeHeader()
        Try
            Dim NewHeight As Integer = GetRequiredHeaderHeight()
            Dim NewWidth As Integer = GetRequiredWidth()
            If NewWidth < ClientRectangle.Width Then NewWidth = ClientRectangle.Width
            HB = New Bitmap(NewWidth, NewHeight)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ResizeBody()
        Try
            Dim NewHeight As Integer = GetRequiredBodyHeight()
            Dim NewWidth As Integer = GetRequiredWidth()
            ' The new bitmap is assigned before the old one is disposed, so B never refers to a
            ' disposed bitmap.
            Dim OldB As Bitmap = B
            B = New Bitmap(NewWidth, NewHeight)
            If OldB IsNot Nothing Then OldB.Dispose()
            ' Composites at once so the new size shows even before DrawBody paints rows into it.
            PaintGrid()
            If BorderLess Then
                RaiseEvent FrameFit(HeaderHeight() + B.Height, B.Width)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Composites the body and header bitmaps onto PicDisplay's background image. The body offset
    ''' comes from the scroll value, and the scrollbar is shown only when the content is taller than
    ''' the view.
    ''' </summary>
    Private Sub PaintGrid()
        Try
            ' Make sure we are drawing on the Background of PicDisplay
            If PicDisplay.BackgroundImage Is Nothing Then
                CreateBackground()
            End If
            Dim G As Graphics = Graphics.FromImage(PicDisplay.BackgroundImage)
            ' Clearing first removes old pixels where a shorter or scrolled body no longer
            ' reaches.
            DoClearBG(G, mvarBackColor)
            Dim BodyTop As Integer = 0
            If UseHeaderRow Then
                BodyTop = HeaderHeight() + 1
            End If
            Dim BodyPosition As Integer = BodyTop
            Dim ScrollValue As Integer = CustomScrollbar1.Value
            ' The scroll value treated as fully scrolled: with Maximum 100, LargeChange 10 and
            ' SmallChange 1 it is 91.
            Dim ValMax As Integer = CustomScrollbar1.Maximum - CustomScrollbar1.LargeChange() + CustomScrollbar1.SmallChange
            Dim BgHeight = PicDisplay.BackgroundImage.Height
            ' Only content taller than the background scrolls; otherwise the body stays just under
            ' the header.
            If HeaderHeight() + B.Height > BgHeight Then
                If ScrollValue = CustomScrollbar1.Minimum Then
                    BodyPosition = BodyTop
                ElseIf ScrollValue = ValMax Then
                    ' At the bottom, the body's last pixel lines up with the bottom of the
                    ' background.
                    BodyPosition = BgHeight - B.Height
                Else
                    ' The body moves the scrolled fraction of the way from just under the header
                    ' to the bottom. With a 177 pixel background, a 23 pixel header, a 400 pixel
                    ' body and ScrollValue 45 of 91, the offset is 23 + (177 - 400 - 23) * 0.4945, about -99.
                    Dim FractionScrolled As Single = ScrollValue / ValMax
                    BodyPosition = BodyTop + (BgHeight - B.Height - BodyTop) * FractionScrolled
                End If
            End If
            G.DrawImage(B, 0, BodyPosition)
            ' RowIndexAt finds the row under the mouse from this position.
            BitmapY = BodyPosition
            If UseHeaderRow Then
                ' The header is drawn after the body so it covers rows that have scrolled up
                ' beneath it.
                G.DrawImage(HB, 0, 0)
            End If
            G.Dispose()
            ' Refresh repaints at once so the new background shows without waiting for a later
            ' paint.
            PicDisplay.Refresh()

            ' Scrollbar visibility
            If Not BorderLess Then
                If B.Height + HeaderHeight() > PicDisplay.BackgroundImage.Height And Not CustomScrollbar1.Visible Then
                    CustomScrollbar1.Visible = True
                ElseIf B.Height + HeaderHeight() <= PicDisplay.BackgroundImage.Height And CustomScrollbar1.Visible Then
                    ' Resetting to the minimum before hiding stops the body staying offset with no
                    ' scrollbar left to move it back.
                    CustomScrollbar1.Value = CustomScrollbar1.Minimum
                    CustomScrollbar1.Visible = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DoClearBG(G As Graphics, BGColor As Color)
        If Transparent Then
            G.Clear(Color.Magenta)
        Else
            G.Clear(BGColor)
        End If
    End Sub

    Private Function GetRequiredWidth() As Integer
        Dim NewWidth As Integer = 0
        For Each Size As SizeF In Widths
            ' Each column adds its measured width plus the padding: widths 80 and 120 with padding
            ' 12 give 224. An empty Widths gives the 25-pixel minimum.
            NewWidth += Size.Width + WidthPadding
        Next
        If NewWidth < 25 Then NewWidth = 25
        Return NewWidth
    End Function

    Private Function GetRequiredBodyHeight() As Integer
        ' One font height per row plus 2 pixels: 10 rows at height 21 give 212, and an empty list
        ' gives the 20-pixel minimum.
        Dim NewHeight As Integer = GridRows.Count * MyFont.Height + 2
        If NewHeight < 20 Then NewHeight = 20
        Return NewHeight
    End Function

    Private Function GetRequiredHeaderHeight() As Integer
        Dim ReturnValue As Integer = 0
        ' Without a header the height is 0, which is also the height HeaderHeight reports.
        If UseHeaderRow Then ReturnValue += MyFont.Height + 2
        Return ReturnValue
    End Function
#Region "Public Subs"
    ''' <summary>
    ''' Only sets the flag; nothing is redrawn until DrawBody and PaintGrid run. An out-of-range
    ''' index throws, and the catch ignores it.
    ''' </summary>
    Public Sub SelectRow(Index As Integer)
        Try
            If Index <= GridRows.Count Then
                GridRows(Index).Selected = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub FocusRow(Index As Integer)
        ' Stores the index with no range check and no redraw; FocusedRow returns Nothing for
        ' values outside the list.
        mvarFocusedRow = Index
    End Sub

    ''' <summary>
    ''' The order matters: DrawHeaders and DrawBody size their bitmaps and place cells from Widths,
    ''' so MeasureColumns must run first, and PaintGrid must run last to show both results.
    ''' </summary>
    Public Sub DrawGrid()
        MeasureColumns()
        If UseHeaderRow Then
            DrawHeaders()
        End If
        DrawBody()
        PaintGrid()
    End Sub

    Private Function HeaderResizeRequired() As Boolean
        If HB Is Nothing Then
            Return True
        ElseIf HB.Height <> GetRequiredHeaderHeight() Or HB.Width <> GetRequiredWidth() Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function BodyResizeRequired() As Boolean
        If B Is Nothing Then
            Return True
        ElseIf B.Height <> GetRequiredBodyHeight() Or B.Width <> GetRequiredWidth() Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub DrawHeaders()
        ' Resize if necessary
        If HeaderResizeRequired() Then
            ResizeHeader()
        End If

        Try
            ' Prepare to draw
            Dim OutputText As String
            Dim G As Graphics = Graphics.FromImage(HB)
            Dim GridlinePen As New Pen(Color.Gray, 1)
            Dim GridlineShadePen As New Pen(Color.LightGray, 1)
            ' Crisp and clear
            If Transparent Then
                ' In transparent mode, single-bit text has no anti-aliased edges blended toward
                ' the magenta background.
                G.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit
            Else
                G.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
            End If
            G.SmoothingMode = SmoothingMode.HighQuality
            ' Initialise values
            DoClearBG(G, mvarHeaderBG)
            Dim RunningTotal As Single = 0
            Dim RowTop As Single = 1
            Dim Col As Integer = 0
            For Each Cell As clsCell In Header.Cells
                ' Initialise
                If Cell.Alignment = CellAlignment.None Then
                    ' The header default is written back into the cell, so this fallback happens
                    ' only once for each cell.
                    Cell.Alignment = Header.DefaultAlignment
                End If

                ' Next cell starts here
                RunningTotal += WidthPadding / 2

                ' Start with the text
                OutputText = Cell.Text
                ' Text starts half a padding into the column. For a right-aligned header of 40
                ' pixels in a column 80 wide, the offset is 40, so the text runs from 46 to 86.
                Dim HorzOffset As Integer = GetOffset(Col, G.MeasureString(OutputText, MyFont).Width, Cell.Alignment)
                G.DrawString(OutputText, MyFont, HeaderBrush, RunningTotal + HorzOffset, RowTop)
                ' Moving past the column and the second half of the padding leaves RunningTotal on
                ' the column boundary: 6 + 80 + 6 = 92 for the first column.
                RunningTotal += Widths(Col).Width + WidthPadding / 2

                ' Draw the border
                G.DrawLine(GridlinePen, RunningTotal, RowTop, RunningTotal, RowTop + MyFont.Height)
                ' The light grey line one pixel to the right gives the border a shaded edge;
                ' MouseOnSplitter accepts clicks within a pixel of these lines.
                G.DrawLine(GridlineShadePen, RunningTotal + 1, RowTop, RunningTotal + 1, RowTop + MyFont.Height)

                ' Increment column number
                Col += 1
            Next
            G.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Sorting runs before drawing, so the bitmap matches the order that RowIndexAt and the focus
    ''' index assume.
    ''' </summary>
    Private Sub DrawBody()
        ' Resize if necessary
        If BodyResizeRequired() Then
            ResizeBody()
        End If

        Try
            Sort()
            ' Prepare to draw
            Dim G As Graphics = Graphics.FromImage(B)
            ' Initialise canvas
            DoClearBG(G, mvarBackColor)

            ' Draw the rows
            For RowNumber As Integer = 0 To GridRows.Count - 1
                Try
                    ' Each row has its own Try, so one failing row leaves a gap instead of
                    ' stopping the rest.
                    DrawRow(G, RowNumber, GridRows(RowNumber))
                Catch ex As Exception

                End Try
            Next
            G.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub DrawRow(G As Graphics, RowNumber As Integer, Row As clsRow)
        Try
            Dim OutputText As String
            ' Initialize
            OutputText = ""
            Dim RowBrush As Brush = New SolidBrush(Row.FG)
            ' Crisp and clear
            If Transparent Then
                G.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit
            Else
                G.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
            End If
            G.SmoothingMode = SmoothingMode.HighQuality
            ' Initialise values
            Dim HorzPos As Single = 0
            ' Row tops step by font height, but the fill is 2 pixels taller, so each row's
            ' background runs into the top of the next; the next row's fill then paints over that
            ' strip.
            Dim VertPos As Single = MyFont.Height * RowNumber
            Dim Index As Integer = 0
            Dim CellOffset As Integer
            ' Set background of row
            Dim RowBG As Color = Row.BG
            ' A selected row's background is passed through DimOrBrighten with 40.
            If Row.Selected Then RowBG = DimOrBrighten(RowBG, 40)
            Dim FocusPen As New Pen(Color.Gray, 2)
            FocusPen.DashStyle = Drawing2D.DashStyle.Dot
            Using RowFill As New SolidBrush(RowBG)
                G.FillRectangle(RowFill, 0, VertPos, B.Width - 1, MyFont.Height + 2)
            End Using
            ' Draw the cells
            For Each Cell As clsCell In Row.Cells
                If Cell IsNot Nothing Then
                    ' Initialise
                    If Cell.Alignment = CellAlignment.None Then
                        If UseHeaderRow And Header.Cells.Count > 0 Then
                            Cell.Alignment = Header.Cells(Index + 1).Alignment
                        Else
                            ' Without header cells, the row default set in AddRow applies; the
                            ' result is stored in the cell, so later draws skip this choice.
                            Cell.Alignment = Row.DefaultAlignment
                        End If
                    End If

                    ' Next cell starts here
                    OutputText = Cell.Text
                    HorzPos += WidthPadding / 2
                    ' Only columns that have a measured width get a background and text.
                    If Index < Widths.Count Then
                        ' The previous cell's brush is disposed unless it is the shared
                        ' DefaultTextBrush, which must outlive this row.
                        If RowBrush IsNot DefaultTextBrush Then RowBrush.Dispose()
                        If Cell.FG = Color.Empty Then
                            RowBrush = DefaultTextBrush
                        Else
                            RowBrush = New SolidBrush(Cell.FG)
                        End If

                        If Cell.BG <> Color.Empty Then
                            Using CellFill As New SolidBrush(Cell.BG)
                                ' The cell background covers only the measured column width, not
                                ' the padding around it.
                                G.FillRectangle(CellFill, HorzPos, VertPos, Widths(Index).Width, MyFont.Height + 2)
                            End Using
                        End If
                        ' Start with the text
                        CellOffset = GetOffset(Index, G.MeasureString(OutputText, MyFont).Width, Cell.Alignment)
                        G.DrawString(OutputText, MyFont, RowBrush, HorzPos + CellOffset, VertPos)
                    End If
                    HorzPos += Widths(Index).Width + WidthPadding / 2
                End If
                ' Iterate the column index
                Index = Index + 1
            Next
            ' The focus box is drawn after the cells so it sits on top of their backgrounds.
            If RowNumber = mvarFocusedRow Then
                G.DrawRectangle(FocusPen, 0, VertPos + 1, B.Width - 1, MyFont.Height - 1)
            End If
            If RowBrush IsNot DefaultTextBrush Then RowBrush.Dispose()
            FocusPen.Dispose()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Left and None give 0, Right gives the spare width, and any other alignment gives half of it.
    ''' For a column 90 wide and text 40 wide, Right gives 50 and centred gives 25.
    ''' </summary>
    Private Function GetOffset(Col As Integer, TextWidth As Integer, Align As CellAlignment) As Integer
        If Align = CellAlignment.Left Or Align = CellAlignment.None Then
            Return 0
        ElseIf Align = CellAlignment.Right Then
            Return Widths(Col).Width - TextWidth
        Else
            ' The VB "/" divides as floating point, and the return converts to Integer with
            ' banker's rounding, so a spare width of 49 gives 24.
            Return (Widths(Col).Width - TextWidth) / 2
        End If
    End Function

    Private Sub ClearBGandHG()
        Dim G As Graphics
        Try
            G = Graphics.FromImage(HB)
            ' The header is cleared with the default header colour constant, not with
            ' mvarHeaderBG.
            DoClearBG(G, clr_DefaultHeaderBG)
            G.Dispose()

            G = Graphics.FromImage(B)
            DoClearBG(G, mvarBackColor)
            G.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Replaces PicDisplay's background with one the size of the client area. If making that bitmap
    ''' fails, for example at a zero size, a 50 by 50 one is used. The old image is disposed only
    ''' after it has been swapped out.
    ''' </summary>
    Private Sub CreateBackground()
        Dim OldBackground As Image = PicDisplay.BackgroundImage
        Try
            PicDisplay.BackgroundImage = New Bitmap(ClientSize.Width, ClientSize.Height)
        Catch ex As Exception
            PicDisplay.BackgroundImage = New Bitmap(50, 50)
        End Try
        If OldBackground IsNot Nothing Then OldBackground.Dispose()
    End Sub

    ''' <summary>
    ''' Only records the settings; the rows are reordered on the next DrawBody.
    ''' </summary>
    Public Sub SetupSort(ColNum As Integer, Order As SortOrder)
        CurrentSortCol = ColNum
        CurrentSort = Order
        KeepSorted = True
    End Sub

    Private Sub SortRowsOnColumn(ColNum As Integer, Order As SortOrder)
        ' Sorting moves rows, so the focus follows the focused row to its new place.
        Dim Focused As clsRow = FocusedRow
        Dim ArrayOfRows(GridRows.Count - 1) As clsRow
        For a = 0 To GridRows.Count - 1
            ArrayOfRows(a) = GridRows(a)
        Next
        Dim RowComparer As New clsRowComparer
        RowComparer.SortOrder = Order
        RowComparer.SortCol = ColNum
        Try
            Array.Sort(ArrayOfRows, RowComparer)
        Catch ex As Exception

        End Try
        GridRows.Clear()
        For Each Row As clsRow In ArrayOfRows
            GridRows.Add(Row)
        Next
        RenumberRows()
        ' With no focused row, Focused is Nothing, IndexOf finds nothing, and the focus stays -1.
        mvarFocusedRow = GridRows.IndexOf(Focused)
    End Sub

    Private Sub Sort()
        If KeepSorted Then SortRowsOnColumn(CurrentSortCol, CurrentSort)
    End Sub

    Private Sub PicDisplay_MouseDown(sender As Object, e As MouseEventArgs) Handles PicDisplay.MouseDown
        ' Every click is a row click unless there is a header, user sorting is on and the click is
        ' on the header.
        If Not UseHeaderRow Or Not AllowUserSorting Or (UseHeaderRow And e.Y > HeaderHeight()) Then
            TempFirstSelected = RowIndexAt(e.Y)
            RowWasClicked(TempFirstSelected)
            RaiseEvent StartMove()
        ElseIf UseHeaderRow AndAlso AllowUserSorting AndAlso e.Y <= HeaderHeight() AndAlso MouseOnSplitter(e.X) <= -1 Then
            ' ColIndexAt counts columns from 1, so this one-based number becomes CurrentSortCol
            ' and the comparer's SortCol.
            Dim ColNum As Integer = ColIndexAt(e.X)
            If ColNum > -1 Then
                ' Clicking the current sort column again flips its direction; clicking another
                ' column always starts ascending.
                If ColNum = CurrentSortCol Then
                    If CurrentSort = SortOrder.Ascending Then
                        CurrentSort = SortOrder.Descending
                    Else
                        CurrentSort = SortOrder.Ascending
                    End If
                Else
                    CurrentSort = SortOrder.Ascending
                End If
                SetupSort(ColNum, CurrentSort)
                DrawGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the column boundary under the mouse, or -1. Only the
    ''' boundaries left of the column under the mouse are checked. With widths 80 and 120 and
    ''' padding 12, X 91 or 93 gives 0 and X 150 gives -1.
    ''' </summary>
    Private Function MouseOnSplitter(MouseX As Integer) As Integer
        Dim ReturnValue As Integer = -1
        Dim ColIndex As Integer = ColIndexAt(MouseX)
        Dim Boundary As Integer = 0
        For a = 0 To ColIndex - 1
            Boundary += Widths(a).Width + WidthPadding
            ' A splitter is within 1 pixel of a boundary, where the header draws its border.
            If MouseX >= Boundary - 1 And MouseX <= Boundary + 1 Then ReturnValue = a
        Next
        Return ReturnValue
    End Function

    Public Function GetEnumerator() As IEnumerator(Of clsRow) Implements IEnumerable(Of clsRow).GetEnumerator
        ' Enumerates GridRows directly, so adding or removing rows during a For Each throws from
        ' the List enumerator.
        Return GridRows.GetEnumerator
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GridRows.GetEnumerator
    End Function
#End Region
#Region "Event Handlers"
    Private Sub CustomScrollbar1_ValueChanged(sender As Object, e As EventArgs) Handles CustomScrollbar1.ValueChanged
        ' Only recomposites at the new offset; the header and body bitmaps are not redrawn.
        PaintGrid()
    End Sub

    Private Function HeaderHeight() As Integer
        If UseHeaderRow Then
            ' Uses the height of the existing header bitmap, not the required height, so it
            ' matches what PaintGrid actually drew.
            Return HB.Height
        Else
            Return 0
        End If
    End Function

    Private Sub ListControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The background is rebuilt at the new client size before compositing, otherwise the old
        ' size would crop or pad the grid.
        CreateBackground()
        PaintGrid()
    End Sub

    Private Function ColIndexAt(MouseX As Integer) As Integer
        Dim Boundary As Integer = 0
        Dim Index As Integer = 0
        Dim ReturnValue As Integer = -1
        For Each Size As SizeF In Widths
            ' Each width is rounded with CInt before it is added, so boundaries are whole pixels.
            Boundary += CInt(Size.Width) + WidthPadding
            Index += 1
            ' Index is incremented before it is stored, so with widths 80 and 120 and padding 12,
            ' X 50 gives 1, X 150 gives 2, and anything past 224 gives -1.
            If MouseX <= Boundary Then
                ReturnValue = Index
                Exit For
            End If
        Next
        Return ReturnValue
    End Function

    Public ReadOnly Property RowCount As Integer
        Get
            Return GridRows.Count
        End Get
    End Property

    Default Public ReadOnly Property Row(Index As Integer) As clsRow
        Get
            ' Zero-based, unlike Row.Index; an index outside the list throws.
            Return GridRows(Index)
        End Get
    End Property

    Private Sub PicDisplay_Click(sender As Object, e As EventArgs) Handles PicDisplay.Click
        ' The mouse position is in screen coordinates and is converted to PicDisplay's client
        ' coordinates.
        Dim Coords As Point = PicDisplay.PointToClient(MousePosition)
        If Coords.Y > HeaderHeight() Then
            Dim RowIndex As Integer = RowIndexAt(Coords.Y)
            RowWasClicked(RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Leaves exactly one row selected, because DeselectAll runs first. A click below the last row
    ''' throws on the list index after the deselect, and the catch skips the focus change and
    ''' redraw.
    ''' </summary>
    Private Sub RowWasClicked(Index As Integer)
        Try
            DeselectAll()
            GridRows(Index).Selected = Not GridRows(Index).Selected
            mvarFocusedRow = Index
            DrawBody()
            PaintGrid()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeselectAll()
        For Each Row As clsRow In GridRows
            Row.Selected = False
        Next
    End Sub

    Private Function RowIndexAt(Y As Integer) As Integer
        ' The body is drawn at BitmapY, one row every font height.
        Return Math.Floor((Y - BitmapY) / MyFont.Height)
    End Function

    Private Sub PicDisplay_DoubleClick(sender As Object, e As EventArgs) Handles PicDisplay.DoubleClick
        Dim Coords As Point = PicDisplay.PointToClient(MousePosition)
        If Coords.Y > HeaderHeight() Then
            Dim RowIndex As Integer = RowIndexAt(Coords.Y)
        End If
    End Sub

    Private Sub ListControl_Invalidated(sender As Object, e As InvalidateEventArgs) Handles Me.Invalidated
        CreateBackground()
        PaintGrid()
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Makes Up and Down reach KeyDown instead of being used for focus navigation between
        ' controls.
        Return keyData = Keys.Up Or keyData = Keys.Down Or MyBase.IsInputKey(keyData)
    End Function

    Private Sub ListControl_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim RedrawBody As Boolean
        If e.KeyCode = Keys.Down Then
            mvarFocusedRow += 1
            ' Focus stops at the last row; on an empty list this sets it to -1.
            If mvarFocusedRow >= GridRows.Count Then mvarFocusedRow = GridRows.Count - 1
            RedrawBody = True
        ElseIf e.KeyCode = Keys.Up Then
            mvarFocusedRow -= 1
            If mvarFocusedRow < 0 Then mvarFocusedRow = 0
            RedrawBody = True
        End If
        If RedrawBody Then
            DrawBody()
            PaintGrid()
        End If
    End Sub

    Private Sub ListControl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    Private Sub PicDisplay_MouseUp(sender As Object, e As MouseEventArgs) Handles PicDisplay.MouseUp
        If e.Y > HeaderHeight() AndAlso MultiSelect Then
            Dim LastSelected As Integer = RowIndexAt(e.Y)
            DeselectAll()
            ' The selection becomes the whole run between the mouse-down row and the mouse-up row,
            ' in either direction: down on 5 and up on 2 selects 2 to 5.
            For a = Math.Min(TempFirstSelected, LastSelected) To Math.Max(TempFirstSelected, LastSelected)
                SelectRow(a)
            Next
            DrawBody()
            PaintGrid()
        End If
        ' Ends the drag so that later MouseMove events stop adding rows.
        TempFirstSelected = -1
    End Sub

    Private Sub PicDisplay_MouseMove(sender As Object, e As MouseEventArgs) Handles PicDisplay.MouseMove
        Dim MouseY As Integer = e.Y
        Dim MouseX As Integer = e.X
        ' The cursor resets on every move and becomes the sizing arrow only over a header
        ' splitter.
        Cursor = Cursors.Default
        If MouseY > HeaderHeight() Then
            If MultiSelect And TempFirstSelected <> -1 Then
                Dim LastSelected As Integer = RowIndexAt(MouseY)
                ' During a drag, each row passed over is added without clearing the others;
                ' MouseUp then replaces this with a single continuous range.
                SelectRow(LastSelected)
                ' Refresh
                DrawBody()
                PaintGrid()
            End If
        ElseIf MouseOnSplitter(MouseX) > -1 Then
            Cursor = Cursors.SizeWE
        End If
    End Sub

    Private Sub ListControl_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        If e.Delta > 0 Then
            ' A positive delta (wheel away from the user) moves the view up by one LargeChange,
            ' and a negative or zero delta moves it down.
            CustomScrollbar1.Value -= CustomScrollbar1.LargeChange
        Else
            CustomScrollbar1.Value += CustomScrollbar1.LargeChange
        End If
        DrawBody()
        PaintGrid()
    End Sub
#End Region
#End Region
End Class
