Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
    ''' <summary>
    ''' Checks the update server for a newer version: reads the version file (its first line that
    ''' is a version number), compares it with the running version and tells the user; on request
    ''' fetches the installer, which sits beside the version file, into a folder. The fetches run in
    ''' the background and the events are raised on the form's thread. The form is modal; closing
    ''' hides it, so the one updater serves every check.
    ''' </summary>
    Public Class frmUpdater
        Public Event NewVersionAvailable(ByVal VersionString As String)
        Public Event Status(ByVal Message As String)
        Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)
        Public Event Finished()

        Private VersionLink, DetailsLink, InstallerName, SaveToFolder, CurrentVersion, Program As String
        Private Busy As Boolean

        Public Sub New(ByVal Beta As Boolean)
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' True when the user turned the automatic check off (setting "NoAutoUpdateCheck").
        ''' </summary>
        Public Function NoAutoCheck() As Boolean
            Return cSettings.sGet("NoAutoUpdateCheck", False)
        End Function

        ''' <summary>
        ''' True once a day: the day of the last automatic check is kept as "LastUpdateCheck".
        ''' </summary>
        Public Function DoCheckNow() As Boolean
            Dim Day As String = Date.Today.ToString("yyyy-MM-dd")
            If cSettings.sGet("LastUpdateCheck", "") = Day Then Return False
            cSettings.sSet("LastUpdateCheck", Day)
            Return True
        End Function

        ''' <summary>
        ''' Starts a check. With SuppressForm the form shows only when a newer version is offered.
        ''' </summary>
        Public Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal VersionLink As String, ByVal DetailsLink As String, ByVal InstallerName As String, ByVal SaveToFolder As String, ByVal CurrentVersion As String, ByVal ProductName As String)
            If Busy Then Return
            Busy = True
            Me.VersionLink = VersionLink
            Me.DetailsLink = DetailsLink
            Me.InstallerName = InstallerName
            Me.SaveToFolder = SaveToFolder
            Me.CurrentVersion = CurrentVersion
            Me.Program = ProductName
            Me.Text = ProductName & " update"
            cmdDownload.Enabled = False
            lnkDetails.Visible = False
            Report("Checking for a newer version of " & Program & "...")
            cWWW.Fetch(Me, VersionLink, Nothing, AddressOf VersionFetched)
            If Not SuppressForm Then ShowForm()
        End Sub

        Private Sub VersionFetched(ByVal Text As String, ByVal Failure As Exception)
            Busy = False
            Dim Offered As Version = Nothing
            Dim Newer As Boolean = False
            If Failure IsNot Nothing Then
                Report("Could not read the version from the update server: " & Failure.Message)
            Else
                For Each Line As String In Text.Split(ControlChars.Lf)
                    If Version.TryParse(Line.Trim, Offered) Then Exit For
                Next
                If Offered Is Nothing Then
                    Report("The update server offers no version number.")
                ElseIf Offered > New Version(CurrentVersion) Then
                    Newer = True
                    Report("Version " & Offered.ToString & " of " & Program & " is available; this is version " & CurrentVersion & ".")
                    cmdDownload.Enabled = True
                    lnkDetails.Visible = True
                    RaiseEvent NewVersionAvailable(Offered.ToString)
                Else
                    Report("This is the latest version of " & Program & " (" & CurrentVersion & ").")
                End If
            End If
            If Newer And Not Visible Then
                ShowForm()
            ElseIf Not Visible Then
                RaiseEvent Finished()
            End If
        End Sub

        Private Sub cmdDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDownload.Click
            cmdDownload.Enabled = False
            Report("Fetching " & InstallerName & "...")
            cWWW.Fetch(Me, New Uri(New Uri(VersionLink), InstallerName).ToString, Path.Combine(SaveToFolder, InstallerName), AddressOf InstallerFetched)
        End Sub

        Private Sub InstallerFetched(ByVal Text As String, ByVal Failure As Exception)
            If Failure IsNot Nothing Then
                Report("Could not fetch the installer: " & Failure.Message)
                cmdDownload.Enabled = True
            Else
                Report("The installer is saved in " & SaveToFolder & "; it runs when " & Program & " closes.")
                RaiseEvent InstallFile(SaveToFolder, InstallerName)
            End If
        End Sub

        Private Sub lnkDetails_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
            cFile.RunFile(DetailsLink)
        End Sub

        Private Sub ShowForm()
            ShowDialog()
            RaiseEvent Finished()
        End Sub

        Private Sub Report(ByVal Message As String)
            lblStatus.Text = Message
            cLog.AddAction(Message)
            RaiseEvent Status(Message)
        End Sub
    End Class
End Namespace
