<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPickFont
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmbFontSize As System.Windows.Forms.ComboBox
	Public WithEvents cmbFont As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmbFontSize = New System.Windows.Forms.ComboBox
		Me.cmbFont = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(317, 101)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(73, 35)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(16, 101)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 35)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmbFontSize.BackColor = System.Drawing.SystemColors.Window
		Me.cmbFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbFontSize.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.cmbFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbFontSize.Location = New System.Drawing.Point(265, 21)
		Me.cmbFontSize.Name = "cmbFontSize"
		Me.cmbFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbFontSize.Size = New System.Drawing.Size(69, 25)
		Me.cmbFontSize.TabIndex = 1
		Me.cmbFont.BackColor = System.Drawing.SystemColors.Window
		Me.cmbFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbFont.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.cmbFont.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbFont.Location = New System.Drawing.Point(72, 21)
		Me.cmbFont.Name = "cmbFont"
		Me.cmbFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbFont.Size = New System.Drawing.Size(187, 25)
		Me.cmbFont.Sorted = True
		Me.cmbFont.TabIndex = 0
		Me.cmbFont.Text = "cmbFont"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(12, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(54, 21)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Font:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(402, 148)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmbFontSize)
		Me.Controls.Add(cmbFont)
		Me.Controls.Add(Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPickFont"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Choose Editor Font"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
