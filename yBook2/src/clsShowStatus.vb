''' <summary>
''' Shows progress lines on a status form created on the first Reset or DisplayStatus; ShowOnStatus
''' draws nothing until one of them has run. Each message is drawn one font height below the last,
''' and Hidden tracks whether the form was last shown or hidden.
''' </summary>
Public Class clsShowStatus
  Private cDraw As New LibLorbetoWin.clsDraw("Arial", 10)
  Private fStatus As frmStatus
  Private CurrentY As Integer
  Private StatusFont As New Font("MS Sans Serif", 8)
  Private StatusBrush As New SolidBrush(SystemColors.WindowText)

  Public Hidden As Boolean

  Public Sub Reset()
    If fStatus Is Nothing Then fStatus = New frmStatus
    Dim G As Graphics = fStatus.pb.CreateGraphics
    cDraw.Cls(G, fStatus.pb.BackColor)
    CurrentY = 0
    G.Dispose()
  End Sub

  Public Sub DisplayStatus(Optional Desctext As String = "")
    On Error GoTo ErrHandler

    If fStatus Is Nothing Then fStatus = New frmStatus
    If Desctext <> "" Then fStatus.lblDesc.Text = Desctext
    cDraw.Cls(fStatus.pb)

    Hidden = False

    fStatus.Show()

    Application.DoEvents()

    Exit Sub
ErrHandler:
    ' Error 401 makes the sub exit quietly; other errors are logged and execution resumes at the
    ' next statement.
    If Err.Number = 401 Then Exit Sub
    LibLorbetoWin.Globals.modGlobals.cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod)
    Resume Next
  End Sub

  Public Sub ShowOnStatus(StatusString As String)
    Try
      If fStatus IsNot Nothing Then
        Dim G As Graphics = fStatus.pb.CreateGraphics
        ' Near the bottom edge the box is cleared and lines restart at the top.
        If CurrentY > (fStatus.pb.Height - 15) Then
          cDraw.Cls(G, fStatus.pb.BackColor)
          CurrentY = 0
        End If

        G.DrawString(StatusString, StatusFont, StatusBrush, 3, CurrentY)
        CurrentY += StatusFont.Height
        G.Dispose()

        fStatus.BringToFront()
        Application.DoEvents()
      End If
    Catch ex As Exception

    End Try
  End Sub

  Public Sub UnloadStatus()
    Hidden = True

    If fStatus IsNot Nothing Then
      fStatus.Hide()
      Application.DoEvents()
    End If
  End Sub
End Class
