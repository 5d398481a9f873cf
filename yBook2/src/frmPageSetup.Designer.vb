<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPageSetup
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cmdPaper = New System.Windows.Forms.Button()
        Me.cmdInk = New System.Windows.Forms.Button()
        Me.cmdHighlight = New System.Windows.Forms.Button()
        Me.cmdPageNum = New System.Windows.Forms.Button()
        Me.optPlain = New System.Windows.Forms.RadioButton()
        Me.optTexture1 = New System.Windows.Forms.RadioButton()
        Me.optTexture2 = New System.Windows.Forms.RadioButton()
        Me.optTexture3 = New System.Windows.Forms.RadioButton()
        Me.optTexture4 = New System.Windows.Forms.RadioButton()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.nudLeft = New System.Windows.Forms.NumericUpDown()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.nudRight = New System.Windows.Forms.NumericUpDown()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.nudTop = New System.Windows.Forms.NumericUpDown()
        Me.lblBottom = New System.Windows.Forms.Label()
        Me.nudBottom = New System.Windows.Forms.NumericUpDown()
        Me.lblSpacing = New System.Windows.Forms.Label()
        Me.nudSpacing = New System.Windows.Forms.NumericUpDown()
        Me.chkSinglePage = New System.Windows.Forms.CheckBox()
        Me.chkBlankDesktop = New System.Windows.Forms.CheckBox()
        Me.chkNoLocation = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSpacing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdPaper
        '
        Me.cmdPaper.Location = New System.Drawing.Point(12, 20)
        Me.cmdPaper.Name = "cmdPaper"
        Me.cmdPaper.Size = New System.Drawing.Size(120, 24)
        Me.cmdPaper.TabIndex = 0
        Me.cmdPaper.Text = "Paper"
        Me.cmdPaper.UseVisualStyleBackColor = False
        '
        'cmdInk
        '
        Me.cmdInk.Location = New System.Drawing.Point(12, 50)
        Me.cmdInk.Name = "cmdInk"
        Me.cmdInk.Size = New System.Drawing.Size(120, 24)
        Me.cmdInk.TabIndex = 1
        Me.cmdInk.Text = "Ink"
        Me.cmdInk.UseVisualStyleBackColor = False
        '
        'cmdHighlight
        '
        Me.cmdHighlight.Location = New System.Drawing.Point(12, 80)
        Me.cmdHighlight.Name = "cmdHighlight"
        Me.cmdHighlight.Size = New System.Drawing.Size(120, 24)
        Me.cmdHighlight.TabIndex = 2
        Me.cmdHighlight.Text = "Highlight"
        Me.cmdHighlight.UseVisualStyleBackColor = False
        '
        'cmdPageNum
        '
        Me.cmdPageNum.Location = New System.Drawing.Point(12, 110)
        Me.cmdPageNum.Name = "cmdPageNum"
        Me.cmdPageNum.Size = New System.Drawing.Size(120, 24)
        Me.cmdPageNum.TabIndex = 3
        Me.cmdPageNum.Text = "Page numbers"
        Me.cmdPageNum.UseVisualStyleBackColor = False
        '
        'optPlain
        '
        Me.optPlain.Appearance = System.Windows.Forms.Appearance.Button
        Me.optPlain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.optPlain.Location = New System.Drawing.Point(160, 20)
        Me.optPlain.Name = "optPlain"
        Me.optPlain.Size = New System.Drawing.Size(120, 24)
        Me.optPlain.TabIndex = 4
        Me.optPlain.Text = "Plain paper"
        Me.optPlain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optTexture1
        '
        Me.optTexture1.Appearance = System.Windows.Forms.Appearance.Button
        Me.optTexture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.optTexture1.Location = New System.Drawing.Point(160, 48)
        Me.optTexture1.Name = "optTexture1"
        Me.optTexture1.Size = New System.Drawing.Size(120, 24)
        Me.optTexture1.TabIndex = 5
        Me.optTexture1.Text = "Texture 1"
        Me.optTexture1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optTexture2
        '
        Me.optTexture2.Appearance = System.Windows.Forms.Appearance.Button
        Me.optTexture2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.optTexture2.Location = New System.Drawing.Point(160, 76)
        Me.optTexture2.Name = "optTexture2"
        Me.optTexture2.Size = New System.Drawing.Size(120, 24)
        Me.optTexture2.TabIndex = 6
        Me.optTexture2.Text = "Texture 2"
        Me.optTexture2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optTexture3
        '
        Me.optTexture3.Appearance = System.Windows.Forms.Appearance.Button
        Me.optTexture3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.optTexture3.Location = New System.Drawing.Point(160, 104)
        Me.optTexture3.Name = "optTexture3"
        Me.optTexture3.Size = New System.Drawing.Size(120, 24)
        Me.optTexture3.TabIndex = 7
        Me.optTexture3.Text = "Texture 3"
        Me.optTexture3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optTexture4
        '
        Me.optTexture4.Appearance = System.Windows.Forms.Appearance.Button
        Me.optTexture4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.optTexture4.Location = New System.Drawing.Point(160, 132)
        Me.optTexture4.Name = "optTexture4"
        Me.optTexture4.Size = New System.Drawing.Size(120, 24)
        Me.optTexture4.TabIndex = 8
        Me.optTexture4.Text = "Texture 4"
        Me.optTexture4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLeft
        '
        Me.lblLeft.Location = New System.Drawing.Point(300, 22)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(100, 20)
        Me.lblLeft.TabIndex = 9
        Me.lblLeft.Text = "Left border"
        '
        'nudLeft
        '
        Me.nudLeft.Location = New System.Drawing.Point(400, 20)
        Me.nudLeft.Maximum = New Decimal(300)
        Me.nudLeft.Minimum = New Decimal(0)
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.Size = New System.Drawing.Size(60, 20)
        Me.nudLeft.TabIndex = 10
        '
        'lblRight
        '
        Me.lblRight.Location = New System.Drawing.Point(300, 50)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(100, 20)
        Me.lblRight.TabIndex = 11
        Me.lblRight.Text = "Right border"
        '
        'nudRight
        '
        Me.nudRight.Location = New System.Drawing.Point(400, 48)
        Me.nudRight.Maximum = New Decimal(300)
        Me.nudRight.Minimum = New Decimal(0)
        Me.nudRight.Name = "nudRight"
        Me.nudRight.Size = New System.Drawing.Size(60, 20)
        Me.nudRight.TabIndex = 12
        '
        'lblTop
        '
        Me.lblTop.Location = New System.Drawing.Point(300, 78)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(100, 20)
        Me.lblTop.TabIndex = 13
        Me.lblTop.Text = "Top border"
        '
        'nudTop
        '
        Me.nudTop.Location = New System.Drawing.Point(400, 76)
        Me.nudTop.Maximum = New Decimal(300)
        Me.nudTop.Minimum = New Decimal(0)
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(60, 20)
        Me.nudTop.TabIndex = 14
        '
        'lblBottom
        '
        Me.lblBottom.Location = New System.Drawing.Point(300, 106)
        Me.lblBottom.Name = "lblBottom"
        Me.lblBottom.Size = New System.Drawing.Size(100, 20)
        Me.lblBottom.TabIndex = 15
        Me.lblBottom.Text = "Bottom border"
        '
        'nudBottom
        '
        Me.nudBottom.Location = New System.Drawing.Point(400, 104)
        Me.nudBottom.Maximum = New Decimal(300)
        Me.nudBottom.Minimum = New Decimal(0)
        Me.nudBottom.Name = "nudBottom"
        Me.nudBottom.Size = New System.Drawing.Size(60, 20)
        Me.nudBottom.TabIndex = 16
        '
        'lblSpacing
        '
        Me.lblSpacing.Location = New System.Drawing.Point(300, 134)
        Me.lblSpacing.Name = "lblSpacing"
        Me.lblSpacing.Size = New System.Drawing.Size(100, 20)
        Me.lblSpacing.TabIndex = 17
        Me.lblSpacing.Text = "Line spacing %"
        '
        'nudSpacing
        '
        Me.nudSpacing.Location = New System.Drawing.Point(400, 132)
        Me.nudSpacing.Maximum = New Decimal(250)
        Me.nudSpacing.Minimum = New Decimal(-50)
        Me.nudSpacing.Name = "nudSpacing"
        Me.nudSpacing.Size = New System.Drawing.Size(60, 20)
        Me.nudSpacing.TabIndex = 18
        '
        'chkSinglePage
        '
        Me.chkSinglePage.Location = New System.Drawing.Point(12, 170)
        Me.chkSinglePage.Name = "chkSinglePage"
        Me.chkSinglePage.Size = New System.Drawing.Size(150, 22)
        Me.chkSinglePage.TabIndex = 19
        Me.chkSinglePage.Text = "Single page"
        '
        'chkBlankDesktop
        '
        Me.chkBlankDesktop.Location = New System.Drawing.Point(12, 194)
        Me.chkBlankDesktop.Name = "chkBlankDesktop"
        Me.chkBlankDesktop.Size = New System.Drawing.Size(150, 22)
        Me.chkBlankDesktop.TabIndex = 20
        Me.chkBlankDesktop.Text = "Blank desktop"
        '
        'chkNoLocation
        '
        Me.chkNoLocation.Location = New System.Drawing.Point(12, 218)
        Me.chkNoLocation.Name = "chkNoLocation"
        Me.chkNoLocation.Size = New System.Drawing.Size(150, 22)
        Me.chkNoLocation.TabIndex = 21
        Me.chkNoLocation.Text = "Hide location indicator"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(304, 220)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 24)
        Me.cmdOK.TabIndex = 22
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(385, 220)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "Cancel"
        '
        'frmPageSetup
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(472, 256)
        Me.Controls.Add(Me.cmdPaper)
        Me.Controls.Add(Me.cmdInk)
        Me.Controls.Add(Me.cmdHighlight)
        Me.Controls.Add(Me.cmdPageNum)
        Me.Controls.Add(Me.optPlain)
        Me.Controls.Add(Me.optTexture1)
        Me.Controls.Add(Me.optTexture2)
        Me.Controls.Add(Me.optTexture3)
        Me.Controls.Add(Me.optTexture4)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.nudLeft)
        Me.Controls.Add(Me.lblRight)
        Me.Controls.Add(Me.nudRight)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.nudTop)
        Me.Controls.Add(Me.lblBottom)
        Me.Controls.Add(Me.nudBottom)
        Me.Controls.Add(Me.lblSpacing)
        Me.Controls.Add(Me.nudSpacing)
        Me.Controls.Add(Me.chkSinglePage)
        Me.Controls.Add(Me.chkBlankDesktop)
        Me.Controls.Add(Me.chkNoLocation)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPageSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page Setup"
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSpacing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdPaper As System.Windows.Forms.Button
    Friend WithEvents cmdInk As System.Windows.Forms.Button
    Friend WithEvents cmdHighlight As System.Windows.Forms.Button
    Friend WithEvents cmdPageNum As System.Windows.Forms.Button
    Friend WithEvents optPlain As System.Windows.Forms.RadioButton
    Friend WithEvents optTexture1 As System.Windows.Forms.RadioButton
    Friend WithEvents optTexture2 As System.Windows.Forms.RadioButton
    Friend WithEvents optTexture3 As System.Windows.Forms.RadioButton
    Friend WithEvents optTexture4 As System.Windows.Forms.RadioButton
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents nudRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBottom As System.Windows.Forms.Label
    Friend WithEvents nudBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSpacing As System.Windows.Forms.Label
    Friend WithEvents nudSpacing As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkSinglePage As System.Windows.Forms.CheckBox
    Friend WithEvents chkBlankDesktop As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoLocation As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
