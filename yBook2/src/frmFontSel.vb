' A modal font picker. PickFont takes the caller's font, preselects its name in the list, draws a
' preview and shows the dialog. It returns the name chosen on OK, or the incoming name otherwise.
' The list holds either every font via cFonts or the installed families matching the recommended
' prefixes. The radio buttons switch between the two and refill the list. The mode is read from
' settings on Load and saved only on OK.
Imports System.Windows.Forms
Imports LibLorbeto
Imports LibLorbetoControls
Imports LibLorbetoControls.CustomControls
Imports LibLorbeto.Globals.modGlobals
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals.modGlobals

Friend Class frmFontSel
	Inherits System.Windows.Forms.Form
#Region "Vars"
	Private SelectedFont As String
	Private ShowAllFonts As Boolean
	Private CurrentFontSize As Integer
	''' <summary>
	''' Prefixes, not full names: StartsWith makes "Times New" match "Times New Roman" and "Garam"
	''' match "Garamond".
	''' </summary>
	Dim RecommendedFonts() As String = {"Arial", "Times New", "Tahoma", "Verdana", "Palatino", "Bookman Old", "Georgia", "Goudy Sans", "Trebuch", "Atlantea", "Comic Sans", "Schoolbook", "Garam", "Garm", "News7", "Technical"}
#End Region

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' A dialog shown with ShowDialog is only hidden when it closes, so the form and its filled
		' list survive for the next call, and PickFont returns the font name it was given.
		Me.Close()
		cDelay.DoEvents()
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		SelectedFont = lstFonts.Text
		cSettings.sSet("ShowAllFonts", ShowAllFonts)
		Me.Close()
		cDelay.DoEvents()
	End Sub
	
	
	Public Function PickFont(ByVal CurrentFont As Font) As String
		On Error GoTo ErrHandler
		SelectedFont = CurrentFont.Name
		' SizeInPoints is a Single and is rounded into an Integer with banker's rounding, so 10.5
		' becomes 10 and 11.5 becomes 12.
		CurrentFontSize = CurrentFont.SizeInPoints
		' Load has not run before the first ShowDialog, so ShowAllFonts is still False here on the
		' first call. In that case an empty list stays empty until an option handler fills it.
		If ShowAllFonts And lstFonts.Items.Count = 0 Then FillFontList()
		Dim idx As Integer = lstFonts.FindStringExact(CurrentFont.Name)
		If idx >= 0 Then lstFonts.SelectedIndex = idx
		ShowPreview()
		Me.ShowDialog()
		PickFont = SelectedFont
		Exit Function
		' Resume Next skips only the failing statement, so the dialog is still shown and
		' SelectedFont is still returned.
		ErrHandler: cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod)
		Resume Next
	End Function
	
	Private Sub cmdRescan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRescan.Click
		FillFontList()
	End Sub
	
	Private Sub frmFontSel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		On Error GoTo ErrHandler

		Me.Icon = frmMain.Icon
		cLang.TranslateForm(Me)
		If cSettings.sGet("ShowAllFonts", False) Then
			ShowAllFonts = True
			optShowAll.Checked = True
		Else
			ShowAllFonts = False
			optShowRecommended.Checked = True
		End If
		Exit Sub
		' Settings or translation failures are ignored and loading carries on with the next
		' statement.
		ErrHandler: Resume Next
	End Sub
	
	Private Sub FillFontList()
		If ShowAllFonts Then
            cFonts.FillListbox(lstFonts.Items)
        Else
            lstFonts.Items.Clear()
            ' Entries follow the order of FontFamily.Families, not the order of the prefix array.
            For Each Family As FontFamily In FontFamily.Families
                For Each Prefix As String In RecommendedFonts
                    If Family.Name.StartsWith(Prefix) Then lstFonts.Items.Add(Family.Name)
                Next
            Next
        End If
	End Sub

    Private Sub lstFonts_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles lstFonts.SelectedIndexChanged
        ShowPreview()
    End Sub

    Private Sub lstFonts_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles lstFonts.KeyPress
        ShowPreview()
        ' Marking the key handled keeps it from the list's own processing, while the preview is
        ' still redrawn on every key.
        eventArgs.Handled = True
    End Sub

    Private Sub optShowAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optShowAll.CheckedChanged
        If optShowAll.Checked Then
            ShowAllFonts = True
            FillFontList()
        End If

    End Sub

    Private Sub optShowRecommended_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optShowRecommended.CheckedChanged
        If optShowRecommended.Checked Then
            ShowAllFonts = False
            FillFontList()
        End If

    End Sub

    Private Sub ShowPreview()
        Dim Sample As New clsDrawSample
        Dim f As Font
        If lstFonts.SelectedIndex >= 0 Then
            ' A size that rounded to 0 falls back to 10 points.
            If CurrentFontSize = 0 Then CurrentFontSize = 10
            f = New Font(lstFonts.Text, CurrentFontSize)
            Sample.DrawSample(PicPreview, f, SystemColors.WindowText, SystemColors.Window, lstFonts.Text)
        Else
            f = New Font(Me.Font.FontFamily, Me.Font.Size)
            Sample.DrawSample(PicPreview, f, SystemColors.WindowText, SystemColors.Window, cLang.GetTranslation("No font selected"))
        End If
        ' The font is released once drawn, in both branches.
        f.Dispose()
    End Sub

End Class
