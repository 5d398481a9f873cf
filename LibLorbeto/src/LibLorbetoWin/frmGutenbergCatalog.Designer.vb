Namespace LibLorbetoWin
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmGutenbergCatalog
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.lblFilter = New System.Windows.Forms.Label()
            Me.txtFilter = New System.Windows.Forms.TextBox()
            Me.lstBooks = New System.Windows.Forms.ListBox()
            Me.lblStatus = New System.Windows.Forms.Label()
            Me.cmdRead = New System.Windows.Forms.Button()
            Me.cmdCancel = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lblFilter
            '
            Me.lblFilter.Location = New System.Drawing.Point(12, 15)
            Me.lblFilter.Name = "lblFilter"
            Me.lblFilter.Size = New System.Drawing.Size(110, 20)
            Me.lblFilter.Text = "Title or author:"
            '
            'txtFilter
            '
            Me.txtFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtFilter.Location = New System.Drawing.Point(128, 12)
            Me.txtFilter.Name = "txtFilter"
            Me.txtFilter.Size = New System.Drawing.Size(420, 20)
            Me.txtFilter.TabIndex = 0
            '
            'lstBooks
            '
            Me.lstBooks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lstBooks.IntegralHeight = False
            Me.lstBooks.Location = New System.Drawing.Point(12, 40)
            Me.lstBooks.Name = "lstBooks"
            Me.lstBooks.Size = New System.Drawing.Size(536, 330)
            Me.lstBooks.TabIndex = 1
            '
            'lblStatus
            '
            Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblStatus.Location = New System.Drawing.Point(12, 383)
            Me.lblStatus.Name = "lblStatus"
            Me.lblStatus.Size = New System.Drawing.Size(370, 20)
            '
            'cmdRead
            '
            Me.cmdRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdRead.Location = New System.Drawing.Point(392, 380)
            Me.cmdRead.Name = "cmdRead"
            Me.cmdRead.Size = New System.Drawing.Size(75, 24)
            Me.cmdRead.TabIndex = 2
            Me.cmdRead.Text = "Read"
            '
            'cmdCancel
            '
            Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdCancel.Location = New System.Drawing.Point(473, 380)
            Me.cmdCancel.Name = "cmdCancel"
            Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
            Me.cmdCancel.TabIndex = 3
            Me.cmdCancel.Text = "Cancel"
            '
            'frmGutenbergCatalog
            '
            Me.AcceptButton = Me.cmdRead
            Me.CancelButton = Me.cmdCancel
            Me.ClientSize = New System.Drawing.Size(560, 416)
            Me.Controls.Add(Me.lblFilter)
            Me.Controls.Add(Me.txtFilter)
            Me.Controls.Add(Me.lstBooks)
            Me.Controls.Add(Me.lblStatus)
            Me.Controls.Add(Me.cmdRead)
            Me.Controls.Add(Me.cmdCancel)
            Me.MinimizeBox = False
            Me.Name = "frmGutenbergCatalog"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Gutenberg Books"
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents lblFilter As System.Windows.Forms.Label
        Friend WithEvents txtFilter As System.Windows.Forms.TextBox
        Friend WithEvents lstBooks As System.Windows.Forms.ListBox
        Friend WithEvents lblStatus As System.Windows.Forms.Label
        Friend WithEvents cmdRead As System.Windows.Forms.Button
        Friend WithEvents cmdCancel As System.Windows.Forms.Button
    End Class
End Namespace
