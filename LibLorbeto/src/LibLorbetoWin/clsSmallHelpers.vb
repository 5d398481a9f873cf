Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
    Public Class clsFonts
        ''' <summary>
        ''' Fills the list with the name of every font family installed.
        ''' </summary>
        Public Sub FillListbox(ByVal Items As ListBox.ObjectCollection)
            Items.Clear()
            For Each Family As FontFamily In FontFamily.Families
                Items.Add(Family.Name)
            Next
        End Sub
    End Class

    Public Class clsFileSel
        ''' <summary>
        ''' Asks for a file to write; "" when the user cancels. Filter is a ";"-separated pattern
        ''' list such as "*.txt;*.ybtxt".
        ''' </summary>
        Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Filter As String) As String
            Using Dialog As New SaveFileDialog
                Dialog.Title = Title
                Dialog.InitialDirectory = Folder
                Dialog.FileName = DefaultName
                Dialog.Filter = Filter & "|" & Filter
                If Dialog.ShowDialog() = DialogResult.OK Then Return Dialog.FileName
            End Using
            Return ""
        End Function
    End Class

    Public Class clsSpecialFolders
        Public ReadOnly Property MyDocsFolder() As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Get
        End Property
    End Class

    Public Class clsHelp
        ''' <summary>
        ''' Opens the help page shipped beside the program, Help.html.
        ''' </summary>
        Public Sub ShowHelp(ByVal OwnerHandle As Integer)
            cFile.RunFile(Path.Combine(App.App.Path, "Help.html"))
        End Sub
    End Class

    ''' <summary>
    ''' Addresses on the update server, whose base address is the setting "UpdateServer".
    ''' </summary>
    Public Class clsWWW
        Public Function GenVersionLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return UpdateBase() & ProgName & If(Beta, "Beta", "") & ".txt"
        End Function

        Public Function GenDetailsLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return UpdateBase() & ProgName & If(Beta, "Beta", "") & ".html"
        End Function

        ''' <summary>
        ''' Fetches an address in the background: into the file Target when one is given, else as
        ''' text. Completed is then called on Owner's thread with the text (or Nothing) and the
        ''' error (or Nothing).
        ''' </summary>
        Public Sub Fetch(ByVal Owner As Control, ByVal Address As String, ByVal Target As String, ByVal Completed As Action(Of String, Exception))
            cLog.AddAction("Fetching " & Address)
            ' The handle is made here, on Owner's thread, so that a form not yet shown can be called back.
            If Not Owner.IsHandleCreated Then Owner.Handle.ToString()
            Threading.Tasks.Task.Run(Sub()
                                         Dim Text As String = Nothing
                                         Dim Failure As Exception = Nothing
                                         Try
                                             Using Client As New Net.WebClient
                                                 If Target Is Nothing Then
                                                     Client.Encoding = Encoding.UTF8
                                                     Text = Client.DownloadString(Address)
                                                 Else
                                                     Client.DownloadFile(Address, Target)
                                                 End If
                                             End Using
                                         Catch ex As Exception
                                             Failure = ex
                                         End Try
                                         Owner.BeginInvoke(Completed, Text, Failure)
                                     End Sub)
        End Sub

        Private Function UpdateBase() As String
            Dim Base As String = cSettings.sGet("UpdateServer", "https://update.invalid/")
            If Not Base.EndsWith("/") Then Base &= "/"
            Return Base
        End Function
    End Class

    ''' <summary>
    ''' Finds the folder that holds a program's settings.
    ''' </summary>
    Public Class clsFindSettingsFolder
        ''' <summary>
        ''' With UseProgramFolder, the program's own folder; otherwise a folder named after the
        ''' settings file in the user's application data (under HOME on Linux), made if missing.
        ''' </summary>
        Public Function FindSettingsFolder(ByVal SettingsFile As String, ByVal UseProgramFolder As Boolean) As String
            If UseProgramFolder Then Return App.App.Path
            Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Path.GetFileNameWithoutExtension(SettingsFile))
            Directory.CreateDirectory(Folder)
            Return Folder
        End Function
    End Class
End Namespace

Namespace LibLorbetoWin.App
    ''' <summary>
    ''' The running program: its folder and version. App.App is the same object, for callers that
    ''' import this namespace and then write App.App.
    ''' </summary>
    Public Class App
        Public Shared ReadOnly Property App() As App
            Get
                Return New App
            End Get
        End Property

        Public Shared ReadOnly Property Path() As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory
            End Get
        End Property

        Public Shared ReadOnly Property Version() As String
            Get
                Dim Program As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetExecutingAssembly())
                Return Program.GetName().Version.ToString(3)
            End Get
        End Property
    End Class
End Namespace
