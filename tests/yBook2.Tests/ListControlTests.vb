Imports System.Reflection
Imports LibLorbetoControls.CustomControls

''' <summary>
''' A ListControl on a shown form, with a known font, whose mouse and keys the tests can press.
''' </summary>
Friend Class ListUnderTest
    Inherits LibLorbetoControls.CustomControls.ListControl
    ''' <summary>
    ''' A fixed font lets RowY and the column widths in the tests be worked out from its height and
    ''' measured text.
    ''' </summary>
    Public ReadOnly TestFont As New Font(FontFamily.GenericSansSerif, 10)
    Public ReadOnly Window As New Form With {.ClientSize = New Size(300, 200)}

    Public Sub New(ByVal Rows As Integer, ParamArray Header() As String)
        ' The font is set before the header and rows are added, and the window is shown before
        ' DrawGrid, so the grid is drawn at a real size.
        SetFont(TestFont)
        If Header.Length > 0 Then SetHeader(Header)
        For a = 1 To Rows
            AddRow(MakeRow(CStr(a), "Row " & a))
        Next
        Dock = DockStyle.Fill
        Window.Controls.Add(Me)
        Window.Show()
        DrawGrid()
    End Sub

    Public Shared Function MakeRow(ParamArray Texts() As String) As clsRow
        Dim Row As New clsRow
        For Each Text As String In Texts
            Row.Cells.Add(New clsCell With {.Text = Text})
        Next
        Return Row
    End Function

    Public ReadOnly Property Bar As CustomScrollbar
        Get
            Return Controls.OfType(Of CustomScrollbar).First
        End Get
    End Property

    ''' <summary>
    ''' The middle of row n (from 0) when the body is not scrolled.
    ''' </summary>
    Public Function RowY(ByVal n As Integer) As Integer
        ' The header takes a font height plus 3. With a 15-unit font, the middle of row 1 is 18 +
        ' 15 + 7 = 40.
        Return If(Header.Cells.Count > 0, TestFont.Height + 3, 0) + n * TestFont.Height + TestFont.Height \ 2
    End Function

    Public Sub Mouse(ByVal Name As String, ByVal X As Integer, ByVal Y As Integer)
        Dim Picture As PictureBox = Controls.OfType(Of PictureBox).First
        ' The protected OnMouseDown, OnMouseMove or OnMouseUp of the body picture is called
        ' through reflection, so the list gets the same events a real mouse over it would raise.
        GetType(Control).GetMethod("OnMouse" & Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Picture, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    Public Sub Press(ByVal Key As Keys)
        ' IsInputKey must accept the key; otherwise the form would take arrow keys for focus moves
        ' and the list would never see them.
        Assert.True(IsInputKey(Key), Key.ToString & " does not reach the list")
        OnKeyDown(New KeyEventArgs(Key))
    End Sub

    Public Sub Wheel(ByVal Delta As Integer)
        ' A delta of -120 is one notch down, sent at a point inside the body.
        OnMouseWheel(New MouseEventArgs(MouseButtons.None, 0, 10, 50, Delta))
    End Sub

    Public Function Column(ByVal Col As Integer) As String
        ' The list enumerates its rows in display order, and cells count from 1, so Column(1) is
        ' the first column.
        Return String.Join(",", Me.Select(Function(r) r.Cells(Col).Text))
    End Function

    Public Function Selection() As String
        Return String.Join(",", Me.Where(Function(r) r.Selected).Select(Function(r) r.Cells(1).Text))
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        ' The window is disposed after the list, which is one of its controls.
        If disposing Then Window.Dispose()
    End Sub
End Class

Friend Class BarUnderTest
    Inherits CustomScrollbar
    Public Sub Press(ByVal Y As Integer)
        OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, 5, Y, 0))
        OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, 5, Y, 0))
    End Sub
End Class

Public Class ListControlTests
    <Fact>
    Public Sub ClickingAHeaderColumnSortsOnItAndAgainReversesIt()
        Using List As New ListUnderTest(0, "No", "Name")
            For Each Pair In {({"10", "pear"}), ({"9", "Apple"}), ({"100", "fig"}), ({"9", "banana"})}
                List.AddRow(ListUnderTest.MakeRow(Pair))
            Next
            List.AllowUserSorting = True
            List.DrawGrid()
            Dim G As Graphics = Graphics.FromImage(New Bitmap(1, 1))
            Dim NoWidth As Integer = {"No", "10", "9", "100"}.Max(Function(t) G.MeasureString(t, List.TestFont).Width)
            ' A click at x = 2 on the header sorts the first column by numeric value. The tied 9s
            ' keep their order, Apple before banana.
            List.Mouse("Down", 2, 2)
            Assert.Equal("9,9,10,100", List.Column(1))
            Assert.Equal("Apple,banana,pear,fig", List.Column(2))
            ' After sorting, the row indexes are renumbered 1 to 4 in the new order.
            Assert.Equal({1, 2, 3, 4}, List.Select(Function(r) r.Index))
            ' x = NoWidth + 1 still hits the first column, so this second click reverses it, while
            ' NoWidth + 14 already falls in the second column.
            List.Mouse("Down", NoWidth + 1, 2)
            Assert.Equal("100,10,9,9", List.Column(1))
            List.Mouse("Down", NoWidth + 14, 2)
            Assert.Equal("Apple,banana,fig,pear", List.Column(2))
        End Using
    End Sub

    <Fact>
    Public Sub ComparerOrdersNumbersByValueTextIgnoringCaseAndTiesByPlace()
        Dim Rows As New List(Of clsRow)
        For Each Text As String In {"b", "10", "", "A", "9", "a"}
            Rows.Add(If(Text = "", ListUnderTest.MakeRow(), ListUnderTest.MakeRow(Text)))
            Rows.Last.Index = Rows.Count
        Next
        Dim Comparer As New clsRowComparer
        Rows.Sort(Comparer)
        ' Sorted ascending: the empty row (3) comes first, then 9 (5) and 10 (2) by value, then A
        ' (4) and a (6) tied ignoring case and kept in place order, then b (1).
        Assert.Equal({3, 5, 2, 4, 6, 1}, Rows.Select(Function(r) r.Index))
        Comparer.SortOrder = SortOrder.Descending
        Rows.Sort(Comparer)
        Assert.Equal({1, 4, 6, 2, 5, 3}, Rows.Select(Function(r) r.Index))
        ' Forty rows with no cells all compare equal. List.Sort is not stable, so the order is
        ' kept only if ties are broken by Index.
        Dim Same = Enumerable.Range(1, 40).Select(Function(i) New clsRow With {.Index = i}).ToList
        Same.Sort(Comparer)
        Assert.Equal(Enumerable.Range(1, 40), Same.Select(Function(r) r.Index))
    End Sub

    <Fact>
    Public Sub ClickSelectsAndFocusesARowAndUpDownMoveTheFocus()
        Using List As New ListUnderTest(4, "No", "Name")
            List.SetupSort(1, SortOrder.Ascending)
            List.Mouse("Down", 5, List.RowY(1))
            List.Mouse("Up", 5, List.RowY(1))
            Assert.Equal("2", List.Selection)
            Assert.Same(List(1), List.FocusedRow)
            ' Three presses of Down from row 1 stop at row 3, the last of the four rows.
            List.Press(Keys.Down)
            List.Press(Keys.Down)
            List.Press(Keys.Down)
            Assert.Same(List(3), List.FocusedRow)
            ' Five presses of Up stop at row 0. Moving the focus leaves the selection on "2".
            For a = 1 To 5
                List.Press(Keys.Up)
            Next
            Assert.Same(List(0), List.FocusedRow)
            Assert.Equal("2", List.Selection)
        End Using
    End Sub

    <Fact>
    Public Sub DragSelectsTheRangeOnlyWithMultiSelect()
        Using List As New ListUnderTest(6, "No")
            List.MultiSelect = True
            ' Dragging from row 4 up to row 1 selects every row between them, rows "2" to "5",
            ' whichever way the drag goes.
            List.Mouse("Down", 5, List.RowY(4))
            List.Mouse("Move", 5, List.RowY(2))
            List.Mouse("Up", 5, List.RowY(1))
            Assert.Equal("2,3,4,5", List.Selection)
            List.MultiSelect = False
            ' Without MultiSelect only the row under the mouse-down stays selected.
            List.Mouse("Down", 5, List.RowY(0))
            List.Mouse("Move", 5, List.RowY(2))
            List.Mouse("Up", 5, List.RowY(3))
            Assert.Equal("1", List.Selection)
        End Using
    End Sub

    <Fact>
    Public Sub WheelAndScrollbarScrollWithinLimitsAndClicksFindTheRowUnderThem()
        Using List As New ListUnderTest(40, "No")
            Assert.True(List.Bar.Visible)
            Assert.False(List.Bar.CanSelect)
            List.Wheel(-120)
            ' One wheel notch scrolls by 10. With 40 rows the value stops at 31.
            Assert.Equal(10, List.Bar.Value)
            For a = 1 To 5
                List.Wheel(-120)
            Next
            Assert.Equal(31, List.Bar.Value)
            List.Wheel(120)
            Assert.Equal(21, List.Bar.Value)
            ' Each scroll place: a click in the middle of the first row below the header selects it.
            Dim H As Integer = List.TestFont.Height
            Dim BodyTop As Integer = H + 3
            For Value = 0 To 31
                List.Bar.Value = Value
                ' Row 0's top moves evenly from BodyTop at value 0 to where the last row ends at
                ' the bottom (ClientSize.Height - 40 * H - 2) at value 31.
                Dim Y As Integer = CInt(BodyTop + (List.ClientSize.Height - 40 * H - 2 - BodyTop) * CSng(Value / 31))
                ' n is the first row whose top is at or below BodyTop, the first row fully under
                ' the header.
                Dim n As Integer = Math.Ceiling((BodyTop - Y) / H)
                List.Mouse("Down", 5, Y + n * H + H \ 2)
                Assert.Same(List(n), List.FocusedRow)
            Next
            List.ClearRows()
            List.DrawGrid()
            ' Clearing the rows must reset the bar to 0 and hide it.
            Assert.Equal(0, List.Bar.Value)
            Assert.False(List.Bar.Visible)
        End Using
        Using Bar As New BarUnderTest With {.Size = New Size(15, 200), .Maximum = 20}
            ' A press at the top when the value is already 0 leaves it at 0, while a press at the
            ' bottom steps it to 1.
            Bar.Press(5)
            Assert.Equal(0, Bar.Value)
            Bar.Press(195)
            Assert.Equal(1, Bar.Value)
            Bar.Press(190)
            Bar.Press(150)
            Assert.Equal(11, Bar.Value)
            ' A value above Maximum is ignored. Lowering Maximum by 5 then takes 5 off the value,
            ' from 11 to 6.
            Bar.Value = 50
            Assert.Equal(11, Bar.Value)
            Bar.Maximum = 15
            Assert.Equal(6, Bar.Value)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingRenumbersRowsClearingDropsTheFocusAndTheBarFollowsTheCount()
        Using List As New ListUnderTest(15, "No", "Name")
            ' The bar's Maximum follows the row count here.
            Assert.Equal(15, List.Bar.Maximum)
            List.DeleteRow(0)
            ' Index -1 and index 14, once only 14 rows remain, are out of range and delete
            ' nothing.
            List.DeleteRow(-1)
            List.DeleteRow(14)
            Assert.Equal(Enumerable.Range(1, 14), List.Select(Function(r) r.Index))
            Assert.Equal("2", List(0).Cells(1).Text)
            Assert.Equal(14, List.Bar.Maximum)
            For a = 1 To 6
                List.DeleteRow(0)
            Next
            Assert.Equal(10, List.Bar.Maximum)
            ' After six more deletions only rows 0 to 7 remain, so focusing row 8 leaves no row
            ' focused.
            List.FocusRow(8)
            Assert.Null(List.FocusedRow)
            List.FocusRow(7)
            Assert.Same(List(7), List.FocusedRow)
            ' ClearRows drops the focus, and the next row added gets Index 1 again.
            List.ClearRows()
            List.AddRow(ListUnderTest.MakeRow("1"))
            Assert.Null(List.FocusedRow)
            Assert.Equal(1, List(0).Index)
        End Using
    End Sub

    <Fact>
    Public Sub BorderlessListReportsItsWholeSizeByFrameFit()
        Using List As New ListUnderTest(3, "No"), Framed As New ListUnderTest(3, "No")
            Dim Heights As New List(Of Integer)
            AddHandler List.FrameFit, Sub(Tall, Wide) Heights.Add(Tall)
            ' Framed keeps its border and adds -1 if it ever raises FrameFit, so any -1 in Heights
            ' shows that a framed list raised it.
            AddHandler Framed.FrameFit, Sub(Tall, Wide) Heights.Add(-1)
            List.HideBorder()
            List.AddRow(ListUnderTest.MakeRow("4"))
            List.DrawGrid()
            Framed.AddRow(ListUnderTest.MakeRow("4"))
            Framed.DrawGrid()
            ' The header (a font height and 2) and the body (4 font heights and 2).
            Assert.Equal({5 * List.TestFont.Height + 4}, Heights)
        End Using
    End Sub
End Class
