' Handles the reader form's menu and keyboard commands and lays out its page controls for one-page
' or two-page display. frmMain_KeyUp sends key presses to page turning, search, the blank desktop,
' reloading and mode switching. Mode keys save the choice with cSettings, set BarHidden and call
' UpdateBookMode. SetupBook runs pending UI events, picks the single-page or double-page layout
' from modGlobals.SinglePageMode, then runs pending events again. Each layout applies the
' blank-desktop state, re-parents and docks the Page controls and SplitContainer1, and then calls
' SetupTexture.
Imports LibLorbetoWin
Imports LibLorbetoWin.Globals

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents Updater As LibLorbetoWin.frmUpdater

    Private WithEvents PagePrinter As clsPrintPage

    ''' <summary>
    ''' Only copies the flag to the Justify menu item's check mark.
    ''' </summary>
    Private Sub SetJustify(ByVal NewValue As Boolean)
        If NewValue Then
            tsmJustify.Checked = True
        Else
            tsmJustify.Checked = False
        End If
    End Sub

    Private Sub SetIndent(ByVal NewValue As Boolean)
        If NewValue Then
            tsmIndentPara.Checked = True
        Else
            tsmIndentPara.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Gives the page a new empty bitmap the size of its client area, so anything drawn before is
    ''' dropped and the texture shows as the background. A zero-size client area makes the Bitmap
    ''' constructor throw; that is logged and not raised.
    ''' </summary>
    Private Sub ClearPage(ByVal PageIndex As ePages)

        Try

            With Page(PageIndex)
                .Image = New Bitmap(.ClientRectangle.Width, .ClientRectangle.Height)

                .BackgroundImage = picTexture.BackgroundImage

            End With
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Sub mnuGutenberg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmGut.Click


        Gut.ResetPick()



        Try
            If Gut.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim s As String = Gut.FileToRead
                ' An empty path means nothing was picked. The bookmark is saved before LoadFile so
                ' the current book's place is stored before another book replaces it.
                If s <> "" Then
                    SaveBookMark()
                    cRecent.AddToRecentFileList(s)
                    LoadFile(s)
                End If
            End If

        Catch ex As Exception

            ' Errors here are shown to the user instead of being logged.
            MsgBox(ex.Message)

        End Try


    End Sub

    Private Sub frmMain_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        ' Acts only once a book is loaded. When maximized it just sets DoMax instead of resizing
        ' at once. When minimized it does nothing, so no layout is done at a tiny size.
        If FileLoaded Then
            If Me.WindowState = Windows.Forms.FormWindowState.Maximized Then
                DoMax = True
            ElseIf Me.WindowState <> Windows.Forms.FormWindowState.Minimized Then
                ResizeBook()
            End If
        End If
    End Sub

    Sub mnuMyBooks_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmMyBooks.Click

        ' Created on first use and then reused for later openings.
        If MyBooks Is Nothing Then
            MyBooks = New frmMyBooks
        End If

        ' Mono keeps the last dialog result across ShowDialog calls; the form reads it on closing.
        MyBooks.DialogResult = Windows.Forms.DialogResult.None
        MyBooks.ShowDialog()

        Dim s As String = MyBooks.SelectedFile
        ' A blank or whitespace-only selection counts as no choice. This path loads without
        ' calling SaveBookMark first.
        If Trim(s) <> "" Then
            LoadFile(s)
        End If

    End Sub

    Sub mnuSetLang_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub frmMain_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Key presses are ignored while reindexing is under way.
        If Reindexing Then Exit Sub

        ' Space is handled here and the method exits, so the Keys.Space entry in the paging Case
        ' below is never reached.
        If eventArgs.KeyCode = Keys.Space Then
            eventArgs.Handled = True
            ShowPrevPage()
            Exit Sub
        End If

        Select Case eventArgs.KeyCode
            Case Keys.H
                eventArgs.Handled = True

                ' With BlankDesktop on, H toggles the blank window by its visibility. With it off,
                ' H shows the window and turns the flag on. Hiding leaves BlankDesktop set.
                If BlankDesktop = True And fBlank.Visible = False Then
                    ShowBlankDesktop()
                ElseIf BlankDesktop = True And fBlank.Visible = True Then
                    HideBlankDesktop()
                ElseIf BlankDesktop = False Then
                    ShowBlankDesktop()
                    BlankDesktop = True
                End If

        End Select

        Select Case eventArgs.KeyCode
            Case Keys.D1
                eventArgs.Handled = True
                ' Acts only when switching from two-page mode. It also hides the bar and saves the
                ' mode so later sessions use it.
                If SinglePageMode = False Then
                    SinglePageMode = True


                    BarHidden = True
                    UpdateBookMode()

                    ' The hint appears once, because the WarnedSinglePage setting records that it
                    ' was shown.
                    If cSettings.sGet("WarnedSinglePage", False) = False Then
                        MsgBox("Press '2' to return to two-page mode. Press 'B' to toggle the menu bar")
                        cSettings.sSet("WarnedSinglePage", True)

                    End If


                    cSettings.sSet("SinglePageMode", True)

                End If
            Case Keys.D2
                eventArgs.Handled = True
                If SinglePageMode = True Then
                    SinglePageMode = False
                    cSettings.sSet("SinglePageMode", False)

                    BarHidden = False

                    UpdateBookMode()
                End If


            Case Keys.Q
                eventArgs.Handled = True
                Quit()
            Case Keys.G
                eventArgs.Handled = True
                GotoPage()
            Case Keys.B
                eventArgs.Handled = True
                ToggleBar()
            Case Keys.S
                eventArgs.Handled = True
                GetSearchTerm()
            Case Keys.N
                eventArgs.Handled = True
                FindNext()
            Case Keys.P
                eventArgs.Handled = True
                FindPrev()
            Case Keys.F1
                eventArgs.Handled = True
                Help()
            Case Keys.L
                eventArgs.Handled = True
                ' Ctrl+L reloads the open file after saving its bookmark. Plain L, or L with no
                ' file open, goes to LoadClick instead.
                If eventArgs.Control = True And CurrentFilename <> "" Then

                    SaveBookMark()
                    LoadFile(CurrentFilename)

                Else
                    LoadClick()

                End If

            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageDown, _
                 Keys.PageUp, Keys.Z, Keys.M, Keys.Space

                eventArgs.Handled = True

                ' Up, Left, PageUp and Z go back one page. Down, Right, PageDown and M go forward.
                If eventArgs.KeyCode = Keys.Up Or _
                    eventArgs.KeyCode = Keys.Left Or _
                    eventArgs.KeyCode = Keys.PageUp Or _
                eventArgs.KeyCode = Keys.Z Then
                    ShowPrevPage()
                Else
                    ShowNextPage()
                End If

            Case Else

                ' Any other key only logs a pending Err description, if there is one.
                If Err.Description <> "" Then
                    cLog.AddAction(Err.Description, System.Reflection.MethodBase.GetCurrentMethod)
                End If

        End Select

    End Sub

    Sub mnuGetSearchTerm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmEnterSearchTerm.Click

        GetSearchTerm()

    End Sub


    Private Sub SetupBook()


        ' Pending UI events are processed before and after the layout change so the controls can
        ' settle.
        cDelay.DoEventsForced()

        If modGlobals.SinglePageMode Then
            SetupSinglePageBook()
        Else
            SetupDoublePageBook()
        End If

        cDelay.DoEventsForced()

    End Sub

    Private Sub SetupSinglePageBook()

        Try


            If BlankDesktop = True Then
                ShowBlankDesktop()
            Else
                HideBlankDesktop()
            End If

            ' In single-page mode the left page is moved onto the form itself, fills it and is
            ' brought to the front. The right page and the split container are hidden.
            Page(0).Parent = Me
            Page(0).Dock = DockStyle.Fill
            Page(0).BringToFront()

            Page(1).Dock = DockStyle.None
            Page(1).Visible = False

            SplitContainer1.Dock = DockStyle.None
            SplitContainer1.Visible = False

            cLog.AddAction("Setting up page textures")

            SetupTexture()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Sub

    Private Sub SetupDoublePageBook()
        Try
            If BlankDesktop = True Then
                ShowBlankDesktop()
            Else
                HideBlankDesktop()
            End If

            ' In two-page mode the toolbar's visibility follows BarHidden.
            If BarHidden = True Then
                ToolStrip1.Visible = False
            Else

                ToolStrip1.Visible = True
            End If


            ' Page(0) is moved back into fraLeft, undoing the re-parenting done by the single-page
            ' layout.
            Page(0).Parent = fraLeft
            SplitContainer1.Dock = DockStyle.Fill

            Page(0).Dock = DockStyle.Fill
            Page(1).Dock = DockStyle.Fill

            Page(1).Visible = True
            SplitContainer1.Visible = True

            cLog.AddAction("Setting up page textures")

            SetupTexture()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Sub mnuPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

End Class
