Namespace LibLorbetoWin
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmUpdater
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.lblStatus = New System.Windows.Forms.Label()
            Me.lnkDetails = New System.Windows.Forms.LinkLabel()
            Me.cmdDownload = New System.Windows.Forms.Button()
            Me.cmdClose = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lblStatus
            '
            Me.lblStatus.Location = New System.Drawing.Point(12, 12)
            Me.lblStatus.Name = "lblStatus"
            Me.lblStatus.Size = New System.Drawing.Size(396, 60)
            '
            'lnkDetails
            '
            Me.lnkDetails.Location = New System.Drawing.Point(12, 80)
            Me.lnkDetails.Name = "lnkDetails"
            Me.lnkDetails.Size = New System.Drawing.Size(150, 20)
            Me.lnkDetails.TabIndex = 0
            Me.lnkDetails.TabStop = True
            Me.lnkDetails.Text = "What's new"
            '
            'cmdDownload
            '
            Me.cmdDownload.Location = New System.Drawing.Point(252, 104)
            Me.cmdDownload.Name = "cmdDownload"
            Me.cmdDownload.Size = New System.Drawing.Size(75, 24)
            Me.cmdDownload.TabIndex = 1
            Me.cmdDownload.Text = "Download"
            '
            'cmdClose
            '
            Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdClose.Location = New System.Drawing.Point(333, 104)
            Me.cmdClose.Name = "cmdClose"
            Me.cmdClose.Size = New System.Drawing.Size(75, 24)
            Me.cmdClose.TabIndex = 2
            Me.cmdClose.Text = "Close"
            '
            'frmUpdater
            '
            Me.CancelButton = Me.cmdClose
            Me.ClientSize = New System.Drawing.Size(420, 140)
            Me.Controls.Add(Me.lblStatus)
            Me.Controls.Add(Me.lnkDetails)
            Me.Controls.Add(Me.cmdDownload)
            Me.Controls.Add(Me.cmdClose)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmUpdater"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Update"
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents lblStatus As System.Windows.Forms.Label
        Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
        Friend WithEvents cmdDownload As System.Windows.Forms.Button
        Friend WithEvents cmdClose As System.Windows.Forms.Button
    End Class
End Namespace
