<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGlobalReplace
#Region "Windows Form Designer generated code "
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
	Public WithEvents txtLookfor As System.Windows.Forms.TextBox
	Public WithEvents txtReplaceWith As System.Windows.Forms.TextBox
	Public WithEvents chkCaseSensitive As System.Windows.Forms.CheckBox
	Public WithEvents chkWholeWordOnly As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtLookfor = New System.Windows.Forms.TextBox()
        Me.txtReplaceWith = New System.Windows.Forms.TextBox()
        Me.chkCaseSensitive = New System.Windows.Forms.CheckBox()
        Me.chkWholeWordOnly = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.txtLookfor)
        Me.Frame1.Controls.Add(Me.txtReplaceWith)
        Me.Frame1.Controls.Add(Me.chkCaseSensitive)
        Me.Frame1.Controls.Add(Me.chkWholeWordOnly)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(34, 55)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(511, 187)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        '
        'txtLookfor
        '
        Me.txtLookfor.AcceptsReturn = True
        Me.txtLookfor.BackColor = System.Drawing.SystemColors.Window
        Me.txtLookfor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLookfor.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtLookfor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLookfor.Location = New System.Drawing.Point(144, 24)
        Me.txtLookfor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtLookfor.MaxLength = 0
        Me.txtLookfor.Name = "txtLookfor"
        Me.txtLookfor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLookfor.Size = New System.Drawing.Size(349, 25)
        Me.txtLookfor.TabIndex = 0
        '
        'txtReplaceWith
        '
        Me.txtReplaceWith.AcceptsReturn = True
        Me.txtReplaceWith.BackColor = System.Drawing.SystemColors.Window
        Me.txtReplaceWith.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReplaceWith.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtReplaceWith.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReplaceWith.Location = New System.Drawing.Point(144, 70)
        Me.txtReplaceWith.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtReplaceWith.MaxLength = 0
        Me.txtReplaceWith.Name = "txtReplaceWith"
        Me.txtReplaceWith.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReplaceWith.Size = New System.Drawing.Size(349, 25)
        Me.txtReplaceWith.TabIndex = 1
        '
        'chkCaseSensitive
        '
        Me.chkCaseSensitive.BackColor = System.Drawing.SystemColors.Control
        Me.chkCaseSensitive.Checked = True
        Me.chkCaseSensitive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCaseSensitive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCaseSensitive.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkCaseSensitive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCaseSensitive.Location = New System.Drawing.Point(78, 115)
        Me.chkCaseSensitive.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkCaseSensitive.Name = "chkCaseSensitive"
        Me.chkCaseSensitive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCaseSensitive.Size = New System.Drawing.Size(147, 26)
        Me.chkCaseSensitive.TabIndex = 2
        Me.chkCaseSensitive.Text = "Case Sensitive"
        Me.chkCaseSensitive.UseVisualStyleBackColor = True
        '
        'chkWholeWordOnly
        '
        Me.chkWholeWordOnly.BackColor = System.Drawing.SystemColors.Control
        Me.chkWholeWordOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWholeWordOnly.Enabled = False
        Me.chkWholeWordOnly.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkWholeWordOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWholeWordOnly.Location = New System.Drawing.Point(294, 115)
        Me.chkWholeWordOnly.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkWholeWordOnly.Name = "chkWholeWordOnly"
        Me.chkWholeWordOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWholeWordOnly.Size = New System.Drawing.Size(180, 26)
        Me.chkWholeWordOnly.TabIndex = 3
        Me.chkWholeWordOnly.Text = "Whole words only"
        Me.chkWholeWordOnly.UseVisualStyleBackColor = True
        Me.chkWholeWordOnly.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(3, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(477, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "EXAMPLE: Replacing Hal with Bal will also turn Half into Balf"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(63, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(65, 26)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Find:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(33, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(95, 22)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Replace With:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(450, 254)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(94, 50)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(34, 254)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(94, 50)
        Me.cmdExit.TabIndex = 4
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Label4.Location = New System.Drawing.Point(28, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(435, 19)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "I recommend you take a full backup before using this (Tools - Backup)"
        '
        'frmGlobalReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(591, 317)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdExit)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGlobalReplace"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Global Search and Replace"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
#End Region 
End Class
