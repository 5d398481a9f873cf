Namespace LibLorbetoWin
    Public Class frmUpdater
        Inherits Form
        Public Event NewVersionAvailable(ByVal VersionString As String)
        Public Event Status(ByVal Message As String)
        Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)
        Public Event Finished()
        Public Sub New(ByVal Beta As Boolean)
        End Sub
        Public Function NoAutoCheck() As Boolean
            Return True
        End Function
        Public Function DoCheckNow() As Boolean
            Return False
        End Function
        Public Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal VersionLink As String, ByVal DetailsLink As String, ByVal InstallerName As String, ByVal SaveToFolder As String, ByVal CurrentVersion As String, ByVal ProductName As String)
        End Sub
    End Class
    Public Class frmReg
        Inherits Form
        Public Sub New(ByVal ProgramCode As String, ByVal ProgramName As String)
        End Sub
    End Class
    Public Class frmGutenbergCatalog
        Inherits Form
        Public FileToRead As String = ""
        Public Sub New(ByVal DataPath As String, ByVal AffiliateTag As String)
        End Sub
        Public Sub LoadCat()
        End Sub
        Public Sub ResetPick()
        End Sub
    End Class
End Namespace
