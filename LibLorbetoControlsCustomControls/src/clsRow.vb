Imports LibLorbeto
Imports LibLorbeto.cColours

Public Enum CellAlignment
    None
    Left
    Right
    Centre
End Enum

''' <summary>
''' One cell of a grid row. An empty colour means the row's or the control's colour is used.
''' </summary>
Public Class clsCell
    Public Text As String = ""
    Public Alignment As CellAlignment = CellAlignment.None
    Public FG As Color = Color.Empty
    Public BG As Color = Color.Empty
End Class

''' <summary>
''' One grid row. Cells are numbered from 1; Index is the row's 1-based place in the list.
''' </summary>
Public Class clsRow
    Public Cells As New clsCollection(Of clsCell)
    Public DefaultAlignment As CellAlignment = CellAlignment.None
    Public BG As Color = clr_GridBG
    Public FG As Color = clr_GridFG
    Public Index As Integer
    Public Selected As Boolean
End Class

''' <summary>
''' Orders rows by the text of cell SortCol (1-based): as numbers when both are numbers, otherwise
''' as text ignoring case. A row without that cell sorts as empty text; equal texts keep their
''' order by Index.
''' </summary>
Public Class clsRowComparer
    Implements IComparer(Of clsRow)
    Public SortOrder As SortOrder = SortOrder.Ascending
    Public SortCol As Integer = 1

    Public Function Compare(ByVal x As clsRow, ByVal y As clsRow) As Integer Implements IComparer(Of clsRow).Compare
        Dim First As String = CellText(x)
        Dim Second As String = CellText(y)
        Dim Result As Integer
        If IsNumeric(First) And IsNumeric(Second) Then
            Result = CDbl(First).CompareTo(CDbl(Second))
        Else
            Result = String.Compare(First, Second, StringComparison.OrdinalIgnoreCase)
        End If
        If SortOrder = SortOrder.Descending Then Result = -Result
        ' Equal texts keep their present order (Index), so sorting again moves nothing.
        If Result = 0 Then Result = x.Index.CompareTo(y.Index)
        Return Result
    End Function

    Private Function CellText(ByVal Row As clsRow) As String
        If SortCol < 1 Or SortCol > Row.Cells.Count Then Return ""
        If Row.Cells(SortCol) Is Nothing Then Return ""
        Return Row.Cells(SortCol).Text
    End Function
End Class
