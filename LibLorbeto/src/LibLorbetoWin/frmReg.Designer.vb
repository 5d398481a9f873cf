Namespace LibLorbetoWin
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmReg
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.lblName = New System.Windows.Forms.Label()
            Me.txtName = New System.Windows.Forms.TextBox()
            Me.lblSerial = New System.Windows.Forms.Label()
            Me.txtSerial = New System.Windows.Forms.TextBox()
            Me.cmdOK = New System.Windows.Forms.Button()
            Me.cmdCancel = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'lblName
            '
            Me.lblName.Location = New System.Drawing.Point(12, 15)
            Me.lblName.Name = "lblName"
            Me.lblName.Size = New System.Drawing.Size(60, 20)
            Me.lblName.Text = "Name:"
            '
            'txtName
            '
            Me.txtName.Location = New System.Drawing.Point(78, 12)
            Me.txtName.Name = "txtName"
            Me.txtName.Size = New System.Drawing.Size(230, 20)
            Me.txtName.TabIndex = 0
            '
            'lblSerial
            '
            Me.lblSerial.Location = New System.Drawing.Point(12, 45)
            Me.lblSerial.Name = "lblSerial"
            Me.lblSerial.Size = New System.Drawing.Size(60, 20)
            Me.lblSerial.Text = "Key:"
            '
            'txtSerial
            '
            Me.txtSerial.Location = New System.Drawing.Point(78, 42)
            Me.txtSerial.Name = "txtSerial"
            Me.txtSerial.Size = New System.Drawing.Size(230, 20)
            Me.txtSerial.TabIndex = 1
            '
            'cmdOK
            '
            Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.cmdOK.Location = New System.Drawing.Point(152, 76)
            Me.cmdOK.Name = "cmdOK"
            Me.cmdOK.Size = New System.Drawing.Size(75, 24)
            Me.cmdOK.TabIndex = 2
            Me.cmdOK.Text = "OK"
            '
            'cmdCancel
            '
            Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdCancel.Location = New System.Drawing.Point(233, 76)
            Me.cmdCancel.Name = "cmdCancel"
            Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
            Me.cmdCancel.TabIndex = 3
            Me.cmdCancel.Text = "Cancel"
            '
            'frmReg
            '
            Me.AcceptButton = Me.cmdOK
            Me.CancelButton = Me.cmdCancel
            Me.ClientSize = New System.Drawing.Size(320, 112)
            Me.Controls.Add(Me.lblName)
            Me.Controls.Add(Me.txtName)
            Me.Controls.Add(Me.lblSerial)
            Me.Controls.Add(Me.txtSerial)
            Me.Controls.Add(Me.cmdOK)
            Me.Controls.Add(Me.cmdCancel)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmReg"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents lblName As System.Windows.Forms.Label
        Friend WithEvents txtName As System.Windows.Forms.TextBox
        Friend WithEvents lblSerial As System.Windows.Forms.Label
        Friend WithEvents txtSerial As System.Windows.Forms.TextBox
        Friend WithEvents cmdOK As System.Windows.Forms.Button
        Friend WithEvents cmdCancel As System.Windows.Forms.Button
    End Class
End Namespace
