Imports System.Net
Imports LibLorbetoWin

''' <summary>
''' The stand-in server (stubs/server) served by python3's http.server on a free loopback port
''' while the tests of ServicesTests run.
''' </summary>
Public Class StubServer
    Implements IDisposable
    ''' <summary>
    ''' Base URL without a trailing slash; the tests add paths to it.
    ''' </summary>
    Public ReadOnly Address As String
    Private ReadOnly Server As Process

    Public Sub New()
        ' Listening on port 0 lets the system pick a free port; the listener is then stopped so
        ' the python3 server can bind that port.
        Dim Probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port As Integer = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        ' The folder is five parent levels up from the test output folder, then stubs/server.
        Dim Folder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "server"))
        ' http.server binds to loopback only. Its request log goes to standard error, which is
        ' read asynchronously so the pipe never fills and stalls the server.
        Server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & Port & " --bind 127.0.0.1 --directory """ & Folder & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        Server.BeginErrorReadLine()
        Address = "http://127.0.0.1:" & Port
        ' Waits up to 20 seconds for yBook2.txt to come back non-empty. A WebException while the
        ' server starts counts as not ready, and a timeout isn't failed here.
        WaitFor(Function()
                    Try
                        Using Client As New WebClient
                            Return Client.DownloadString(Address & "/yBook2.txt") <> ""
                        End Using
                    Catch ex As WebException
                        Return False
                    End Try
                End Function)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waiting for exit lets the process and its port go before the run goes on.
        Server.Kill()
        Server.WaitForExit()
    End Sub
End Class

''' <summary>
''' xUnit makes one StubServer for all tests in this class, passes it to each test's constructor and
''' disposes it after the last test.
''' </summary>
Public Class ServicesTests
    Implements IClassFixture(Of StubServer)
    Private ReadOnly Stub As StubServer

    Public Sub New(ByVal Stub As StubServer)
        Me.Stub = Stub
    End Sub

    <Fact>
    Public Sub GutenbergCatalogueIsFetchedAndAPickedBookIsRead()
        Dim Reader As TestReader = StartReader({}, "GutenbergServer=" & Stub.Address)
        Dim Listed() As String = Nothing
        ' The catalogue loads in the background, so the callback waits for the list. It takes the
        ' items before the filter is typed, then reads the first filtered entry; any other dialog
        ' is closed.
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is frmGutenbergCatalog Then Return False
                                               Dim Books As ListBox = CType(Dialog.Controls("lstBooks"), ListBox)
                                               WaitFor(Function() Books.Items.Count > 0)
                                               Listed = Books.Items.Cast(Of String).ToArray
                                               Dialog.Controls("txtFilter").Text = "brennan"
                                               Books.SelectedIndex = 0
                                               Return DialogWatcher.Click(Dialog, "Read")
                                           End Function)
            Reader.tsmGut.PerformClick()
        End Using
        ' Only texts are listed; quoted commas and line breaks in the catalogue are read.
        Assert.Equal(3, Listed.Length)
        ' Each entry is the title, then " - ", then the author field.
        Assert.Equal("The Lamplighter's Ledger A Tale of Small Hours - Marlow, Edith, 1901-1970", Listed(0))
        ' The catalogue and the picked book are saved in the settings folder.
        Assert.True(File.Exists(Path.Combine(SettingsFolder, "pg_catalog.csv")))
        Assert.True(File.Exists(Path.Combine(SettingsFolder, "pg90003.txt")))
        Assert.StartsWith("pg90003.txt (", Reader.Text)
        Assert.Contains("schooner Merrow", PagesText())
        Reader.Dispose()
    End Sub

    <Fact>
    Public Sub CheckForUpdateReportsTheNewerVersionAndFetchesItsInstaller()
        ' NoAutoUpdateCheck leaves the menu item as the only thing that starts a check.
        Dim Reader As TestReader = StartReader({}, "UpdateServer=" & Stub.Address & "/", "NoAutoUpdateCheck=True")
        Dim Status As String = ""
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is frmUpdater Then Return False
                                               ' Download is enabled once the check is done. After
                                               ' clicking it, the callback waits for RunOnExit to
                                               ' be set and returns False so the watcher closes the
                                               ' updater.
                                               WaitFor(Function() Dialog.Controls("cmdDownload").Enabled)
                                               Status = Dialog.Controls("lblStatus").Text
                                               DialogWatcher.Click(Dialog, "Download")
                                               WaitFor(Function() Reader.Field(Of String)("RunOnExit") IsNot Nothing)
                                               Return False
                                           End Function)
            Reader.tsmCheckForUpdate.PerformClick()
        End Using
        Assert.Equal("Version 2.0.0.0 of yBook2 is available; this is version 1.0.0.0.", Status)
        ' The installer is saved in the settings folder and named in RunOnExit.
        Assert.Equal(Path.Combine(SettingsFolder, "yBook2Upd.exe"), Reader.Field(Of String)("RunOnExit"))
        Assert.StartsWith("Stand-in for the yBook2 update installer", File.ReadAllText(Reader.Field(Of String)("RunOnExit")))
        Reader.Dispose()
    End Sub

    <Fact>
    Public Sub UpdaterIsQuietAboutTheSameVersionAndReportsAnUnreachableServer()
        Dim Updater As New frmUpdater(False)
        Dim Offered As New List(Of String)
        Dim Finished As Integer
        AddHandler Updater.NewVersionAvailable, Sub(Version) Offered.Add(Version)
        AddHandler Updater.Finished, Sub() Finished += 1
        Updater.CheckForUpdate(True, Stub.Address & "/yBook2.txt", "", "yBook2Upd.exe", NewFolder(), "2.0.0.0", "yBook2")
        Assert.True(WaitFor(Function() Finished = 1))
        Assert.StartsWith("This is the latest version", Updater.Controls("lblStatus").Text)

        ' Nothing is expected to answer at port 1, so the one dialog is held until its status
        ' reads "Could not read" and then closed.
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               WaitFor(Function() Dialog.Controls("lblStatus").Text.StartsWith("Could not read"))
                                               Return False
                                           End Function)
            Updater.CheckForUpdate(False, "http://127.0.0.1:1/yBook2.txt", "", "yBook2Upd.exe", NewFolder(), "1.0.0.0", "yBook2")
            Assert.Equal(1, Watcher.Seen.Count)
        End Using
        Assert.StartsWith("Could not read the version from the update server", Updater.Controls("lblStatus").Text)
        ' Finished is raised once per check.
        Assert.Equal(2, Finished)
        Assert.Empty(Offered)
        Updater.Dispose()
    End Sub

    <Fact>
    Public Sub RegistrationIsStoredButRefused()
        ' The name and serial are written to yBook2.ini, but the reader stays unregistered and
        ' says so in its title.
        Dim Reader As TestReader = StartReader({})
        Using Watcher As New DialogWatcher(Function(Dialog)
                                               If Not TypeOf Dialog Is frmReg Then Return False
                                               Dialog.Controls("txtName").Text = "Ann Reader"
                                               Dialog.Controls("txtSerial").Text = "1234-5678"
                                               Return DialogWatcher.Click(Dialog, "OK")
                                           End Function)
            Reader.RegisterToolStripMenuItem.PerformClick()
            Assert.Contains(Watcher.Seen, Function(Seen) Seen.Contains("not accepted"))
        End Using
        Dim Settings As String = File.ReadAllText(Path.Combine(SettingsFolder, "yBook2.ini"))
        Assert.Contains("RegName=Ann Reader", Settings)
        Assert.Contains("RegSer=1234-5678", Settings)
        Assert.False(Global.yBook2.modGlobals.Registered)
        Assert.EndsWith("(Unregistered Version)", Reader.Text)
        Reader.Dispose()
    End Sub
End Class
