' Keeps one saved position per file name in BookMarks.ini under the given data folder. The file is
' read once at construction and written only by SaveBookmarks or EraseAllBookmarks, and each
' public method swallows any exception.
Imports LibLorbetoWin.Globals.modGlobals

Public Class clsBookmarks
  Private BOOKMARKS_FILE As String
  Private cBookmarks As New LibLorbeto.clsSettings

  Sub New(Datapath As String)
    Init(Datapath)
  End Sub

  Private Sub Init(Datapath As String)
    BOOKMARKS_FILE = IO.Path.Combine(Datapath, "BookMarks.ini")

    LoadBookmarks()
  End Sub 'Init

  Private Sub LoadBookmarks()
    Try
      cBookmarks.LoadSettings(BOOKMARKS_FILE)

    Catch ex As Exception

    End Try
  End Sub 'LoadBookmarks

  Public Sub SaveBookmarks()
    Try
      cBookmarks.SaveSettings(BOOKMARKS_FILE)

    Catch ex As Exception

    End Try
  End Sub 'SaveBookmarks

  Public Sub StoreBookMark(Filename As String, FileLocation As Integer)
    Try
      ' Negative positions are ignored. Commas are stripped from the key, just as RetrieveBookMark
      ' does, so both look up the same entry.
      If FileLocation < 0 Then Exit Sub
      Filename = cFile.FileOnly(Filename)

      If Filename <> vbNullString Then
        cBookmarks.sSet(Replace$(Filename, ",", vbNullString), FileLocation)
      End If

    Catch ex As Exception

    End Try
  End Sub 'StoreBookMark

  Public Function RetrieveBookMark(Filename As String) As Integer
    Try
      Filename = cFile.FileOnly(Filename)
      ' Returns 0 when no entry exists, and also when an exception is raised, because the result
      ' is then never assigned.
      RetrieveBookMark = cBookmarks.sGet(Replace$(Filename, ",", vbNullString), 0)

    Catch ex As Exception

    End Try
  End Function 'RetrieveBookMark

  Public Sub EraseAllBookmarks()
    Try
      cBookmarks.DeleteAllSettings()
      ' Saving straight away makes the cleared list replace the file on disk.
      cBookmarks.SaveSettings(BOOKMARKS_FILE)

    Catch ex As Exception

    End Try
  End Sub 'EraseAllBookmarks

End Class
