Imports LibLorbeto
Imports LibLorbetoWin.Globals

''' <summary>
''' Keeps recently opened file paths in a text file, one path per line. The list is capped at
''' MAXFILECOUNT entries only when it is saved.
''' </summary>
Class clsRecentFiles
    Private RecentFilename As String
    Private Const MAXFILECOUNT As Short = 200
    Private mvarRecentFiles As New Collection

  ReadOnly Property RecentFiles As Collection
    Get
      RecentFiles = mvarRecentFiles
    End Get
  End Property

  Sub LoadRecentFilelist()
    mvarRecentFiles.Clear()

    Try
      Dim TXTstring As String = ""
      cFile.ReadTextFile(RecentFilename, TXTstring)
      Dim Fileelements() As String = Split(TXTstring, vbNewLine)
      ' Elements can be added with \r to the recent file list
      ' if the filelist has been written with only \r instead of \r\n

      For Each FileElement As String In Fileelements
        ' Blank and whitespace-only lines are skipped, so the 1-based Collection never holds empty
        ' entries after a load.
        If Trim(FileElement) <> "" Then mvarRecentFiles.Add(FileElement)
      Next
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  Sub SaveRecentFilelist()
    Try
      ' Clean out blank lines/elements
      For i As Int16 = mvarRecentFiles.Count To 1 Step -1
        If Trim(mvarRecentFiles(i)) = "" Then mvarRecentFiles.Remove(i)
      Next

      ' Make sure we don't have too many files in the list
      Do While mvarRecentFiles.Count > MAXFILECOUNT
        ' New paths are appended at the end, so removing index 1 drops the oldest entries first.
        mvarRecentFiles.Remove(1)
      Loop

      ' Wipe the old recent list before saving new
      cFile.EraseFile(RecentFilename)

      ' Save the Recent Files list
      For i As Int16 = 1 To mvarRecentFiles.Count
        cFile.AppendToTextFile(RecentFilename, mvarRecentFiles(i), False)
      Next i
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  Sub AddToRecentFileList(ByVal NewFilename As String)
    'Add the passed filename to the list of recently used files
    Try
      ' The check reloads from disk, so a path already listed keeps its old position and is not
      ' moved to the end.
      If Not AlreadyInRecentFilelist(NewFilename) Then
        cFile.AppendToTextFile(RecentFilename, NewFilename, False)
      End If
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  Sub ClearRecentFileList()
    'Clear the list of recently used files
    Try
      cFile.EraseFile(RecentFilename)
      LoadRecentFilelist()
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  Private Function AlreadyInRecentFilelist(ByVal FiletoFind As String) As Boolean
    'Check is a passed filename is already in the recent files list
    Try
      ' If the read fails, the list stays empty and any name is treated as new.
      LoadRecentFilelist()
      For i As Int16 = 1 To mvarRecentFiles.Count
        If cText.StringsEqual(FiletoFind, mvarRecentFiles(i)) Then
          AlreadyInRecentFilelist = True
          Exit Function
        End If
      Next
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Function

  Public Sub RemoveFromRecentFileList(ByVal FiletoFind As String)
    'Remove a passed filename from the list of recently used files
    Try
      LoadRecentFilelist()

      For i As Int16 = mvarRecentFiles.Count To 1 Step -1
        If cText.StringsEqual(FiletoFind, mvarRecentFiles(i)) Then
          mvarRecentFiles.Remove(i)
          ' Only the last matching entry is removed. Earlier duplicates stay in the list.
          Exit For
        End If
      Next

      SaveRecentFilelist()
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try

  End Sub

  Sub New()
    ' Setup the variables
    RecentFilename = System.IO.Path.Combine(DATAPATH, "recent.txt")
  End Sub
End Class
