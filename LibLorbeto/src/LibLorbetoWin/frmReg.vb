Imports LibLorbetoWin.Globals

Namespace LibLorbetoWin
    ''' <summary>
    ''' Asks for the name and key the program is registered to. OK stores them as the settings
    ''' "RegName" and "RegSer" and saves the program's settings file; the caller then checks them.
    ''' </summary>
    Public Class frmReg
        Private ReadOnly ProgramCode, ProgramName As String

        Public Sub New(ByVal ProgramCode As String, ByVal ProgramName As String)
            InitializeComponent()
            Me.ProgramCode = ProgramCode
            Me.ProgramName = ProgramName
            Me.Text = "Register " & ProgramName
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            Dim SettingsFile As String = ProgramName & ".ini"
            cSettings.sSet("RegName", txtName.Text.Trim)
            cSettings.sSet("RegSer", txtSerial.Text.Trim)
            cSettings.SaveSettings(Path.Combine((New clsFindSettingsFolder).FindSettingsFolder(SettingsFile, False), SettingsFile))
            If Not cReg.PassedReg(ProgramCode, txtName.Text.Trim, txtSerial.Text.Trim) Then
                MsgBox("This name and key were not accepted; " & ProgramName & " stays unregistered.", MsgBoxStyle.OkOnly, Me.Text)
            End If
        End Sub
    End Class
End Namespace
