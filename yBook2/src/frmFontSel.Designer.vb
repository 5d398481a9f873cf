<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFontSel
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents PicPreview As System.Windows.Forms.PictureBox
	Public WithEvents optShowRecommended As System.Windows.Forms.RadioButton
	Public WithEvents optShowAll As System.Windows.Forms.RadioButton
	Public WithEvents cmdRescan As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lstFonts As System.Windows.Forms.ListBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.PicPreview = New System.Windows.Forms.PictureBox()
		Me.optShowRecommended = New System.Windows.Forms.RadioButton()
		Me.optShowAll = New System.Windows.Forms.RadioButton()
		Me.cmdRescan = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.lstFonts = New System.Windows.Forms.ListBox()
		CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PicPreview
		'
		Me.PicPreview.BackColor = System.Drawing.SystemColors.Window
		Me.PicPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PicPreview.Cursor = System.Windows.Forms.Cursors.Default
		Me.PicPreview.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PicPreview.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PicPreview.Location = New System.Drawing.Point(12, 196)
		Me.PicPreview.Name = "PicPreview"
		Me.PicPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PicPreview.Size = New System.Drawing.Size(285, 33)
		Me.PicPreview.TabIndex = 6
		'
		'optShowRecommended
		'
		Me.optShowRecommended.BackColor = System.Drawing.SystemColors.Control
		Me.optShowRecommended.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optShowRecommended.Checked = True
		Me.optShowRecommended.Cursor = System.Windows.Forms.Cursors.Default
		Me.optShowRecommended.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optShowRecommended.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optShowRecommended.Location = New System.Drawing.Point(127, 248)
		Me.optShowRecommended.Name = "optShowRecommended"
		Me.optShowRecommended.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optShowRecommended.Size = New System.Drawing.Size(166, 21)
		Me.optShowRecommended.TabIndex = 5
		Me.optShowRecommended.TabStop = True
		Me.optShowRecommended.Text = "Show Recommended"
		Me.optShowRecommended.UseVisualStyleBackColor = False
		'
		'optShowAll
		'
		Me.optShowAll.BackColor = System.Drawing.SystemColors.Control
		Me.optShowAll.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.optShowAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.optShowAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optShowAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optShowAll.Location = New System.Drawing.Point(16, 248)
		Me.optShowAll.Name = "optShowAll"
		Me.optShowAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optShowAll.Size = New System.Drawing.Size(85, 21)
		Me.optShowAll.TabIndex = 4
		Me.optShowAll.TabStop = True
		Me.optShowAll.Text = "Show All"
		Me.optShowAll.UseVisualStyleBackColor = False
		'
		'cmdRescan
		'
		Me.cmdRescan.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRescan.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRescan.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRescan.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRescan.Location = New System.Drawing.Point(111, 284)
		Me.cmdRescan.Name = "cmdRescan"
		Me.cmdRescan.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRescan.Size = New System.Drawing.Size(85, 25)
		Me.cmdRescan.TabIndex = 3
		Me.cmdRescan.Text = "Rescan"
		Me.cmdRescan.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(12, 284)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(224, 284)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(73, 25)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'lstFonts
		'
		Me.lstFonts.BackColor = System.Drawing.SystemColors.Window
		Me.lstFonts.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstFonts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFonts.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstFonts.ItemHeight = 16
		Me.lstFonts.Location = New System.Drawing.Point(12, 20)
		Me.lstFonts.Name = "lstFonts"
		Me.lstFonts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstFonts.Size = New System.Drawing.Size(285, 148)
		Me.lstFonts.Sorted = True
		Me.lstFonts.TabIndex = 0
		'
		'frmFontSel
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(312, 317)
		Me.Controls.Add(Me.PicPreview)
		Me.Controls.Add(Me.optShowRecommended)
		Me.Controls.Add(Me.optShowAll)
		Me.Controls.Add(Me.cmdRescan)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lstFonts)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "frmFontSel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Select your font and click OK"
		CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
