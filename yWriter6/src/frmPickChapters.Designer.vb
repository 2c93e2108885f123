<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPickChapters
#Region "Windows Form Designer generated code "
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
	Public WithEvents cmdAll As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents cmbLastChapter As System.Windows.Forms.ComboBox
	Public WithEvents cmbFirstChapter As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAll = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.txtTags = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmbLastChapter = New System.Windows.Forms.ComboBox()
        Me.cmbFirstChapter = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkUnused = New System.Windows.Forms.CheckBox()
        Me.lblTags = New System.Windows.Forms.Label()
        Me.lblVP = New System.Windows.Forms.Label()
        Me.cmbVP = New System.Windows.Forms.ComboBox()
        Me.lblPrinterPrompt = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optAllPresets = New System.Windows.Forms.RadioButton()
        Me.optPresets = New System.Windows.Forms.RadioButton()
        Me.optChapters = New System.Windows.Forms.RadioButton()
        Me.GroupBoxPresets = New System.Windows.Forms.GroupBox()
        Me.cmdEditPresets = New System.Windows.Forms.Button()
        Me.cmbPresets = New System.Windows.Forms.ComboBox()
        Me.GroupBoxChapters = New System.Windows.Forms.GroupBox()
        Me.chkShowMobiEpubSelect = New System.Windows.Forms.CheckBox()
        Me.fraMobiEpub = New System.Windows.Forms.GroupBox()
        Me.cmdEditMobiEpub = New System.Windows.Forms.Button()
        Me.cmbExporters = New System.Windows.Forms.ComboBox()
        Me.chkExportMobiFormat = New System.Windows.Forms.CheckBox()
        Me.chkExportEpubFormat = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxPresets.SuspendLayout()
        Me.GroupBoxChapters.SuspendLayout()
        Me.fraMobiEpub.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAll
        '
        Me.cmdAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAll.AutoSize = True
        Me.cmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAll.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAll.Location = New System.Drawing.Point(377, 540)
        Me.cmdAll.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAll.Size = New System.Drawing.Size(82, 45)
        Me.cmdAll.TabIndex = 6
        Me.cmdAll.Text = "All"
        Me.ToolTip1.SetToolTip(Me.cmdAll, "Select all files")
        Me.cmdAll.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.AutoSize = True
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(486, 540)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(82, 45)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.cmdOk, "Use the chosen range of files")
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'txtTags
        '
        Me.txtTags.Location = New System.Drawing.Point(109, 56)
        Me.txtTags.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(301, 25)
        Me.txtTags.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtTags, "Only prints scenes with these tags")
        Me.txtTags.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(12, 540)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(87, 45)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmbLastChapter
        '
        Me.cmbLastChapter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLastChapter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbLastChapter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbLastChapter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLastChapter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLastChapter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLastChapter.Location = New System.Drawing.Point(114, 57)
        Me.cmbLastChapter.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbLastChapter.Name = "cmbLastChapter"
        Me.cmbLastChapter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbLastChapter.Size = New System.Drawing.Size(310, 22)
        Me.cmbLastChapter.TabIndex = 1
        '
        'cmbFirstChapter
        '
        Me.cmbFirstChapter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFirstChapter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFirstChapter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFirstChapter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFirstChapter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFirstChapter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFirstChapter.Location = New System.Drawing.Point(114, 27)
        Me.cmbFirstChapter.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbFirstChapter.Name = "cmbFirstChapter"
        Me.cmbFirstChapter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFirstChapter.Size = New System.Drawing.Size(310, 22)
        Me.cmbFirstChapter.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(46, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(61, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Last File:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(52, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(55, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1st File:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUnused
        '
        Me.chkUnused.AutoSize = True
        Me.chkUnused.Location = New System.Drawing.Point(109, 25)
        Me.chkUnused.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkUnused.Name = "chkUnused"
        Me.chkUnused.Size = New System.Drawing.Size(222, 23)
        Me.chkUnused.TabIndex = 7
        Me.chkUnused.Text = "Include unused chapters/scenes"
        Me.chkUnused.UseVisualStyleBackColor = True
        '
        'lblTags
        '
        Me.lblTags.AutoSize = True
        Me.lblTags.BackColor = System.Drawing.SystemColors.Control
        Me.lblTags.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTags.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblTags.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTags.Location = New System.Drawing.Point(65, 59)
        Me.lblTags.Name = "lblTags"
        Me.lblTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTags.Size = New System.Drawing.Size(38, 19)
        Me.lblTags.TabIndex = 3
        Me.lblTags.Text = "Tags:"
        Me.lblTags.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTags.Visible = False
        '
        'lblVP
        '
        Me.lblVP.AutoSize = True
        Me.lblVP.BackColor = System.Drawing.SystemColors.Control
        Me.lblVP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVP.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblVP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVP.Location = New System.Drawing.Point(30, 92)
        Me.lblVP.Name = "lblVP"
        Me.lblVP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVP.Size = New System.Drawing.Size(73, 19)
        Me.lblVP.TabIndex = 3
        Me.lblVP.Text = "Viewpoint:"
        Me.lblVP.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVP.Visible = False
        '
        'cmbVP
        '
        Me.cmbVP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVP.FormattingEnabled = True
        Me.cmbVP.Location = New System.Drawing.Point(109, 89)
        Me.cmbVP.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbVP.Name = "cmbVP"
        Me.cmbVP.Size = New System.Drawing.Size(301, 25)
        Me.cmbVP.TabIndex = 9
        Me.cmbVP.Visible = False
        '
        'lblPrinterPrompt
        '
        Me.lblPrinterPrompt.AutoSize = True
        Me.lblPrinterPrompt.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrinterPrompt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterPrompt.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblPrinterPrompt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterPrompt.Location = New System.Drawing.Point(48, 127)
        Me.lblPrinterPrompt.Name = "lblPrinterPrompt"
        Me.lblPrinterPrompt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterPrompt.Size = New System.Drawing.Size(53, 19)
        Me.lblPrinterPrompt.TabIndex = 3
        Me.lblPrinterPrompt.Text = "Printer:"
        Me.lblPrinterPrompt.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPrinterPrompt.Visible = False
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.SystemColors.Window
        Me.lblPrinter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(107, 127)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinter.Size = New System.Drawing.Size(306, 23)
        Me.lblPrinter.TabIndex = 3
        Me.lblPrinter.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.optAllPresets)
        Me.Panel1.Controls.Add(Me.optPresets)
        Me.Panel1.Controls.Add(Me.optChapters)
        Me.Panel1.Controls.Add(Me.GroupBoxPresets)
        Me.Panel1.Controls.Add(Me.GroupBoxChapters)
        Me.Panel1.Location = New System.Drawing.Point(14, 15)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(554, 512)
        Me.Panel1.TabIndex = 12
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUnused)
        Me.GroupBox1.Controls.Add(Me.lblPrinter)
        Me.GroupBox1.Controls.Add(Me.lblPrinterPrompt)
        Me.GroupBox1.Controls.Add(Me.txtTags)
        Me.GroupBox1.Controls.Add(Me.lblVP)
        Me.GroupBox1.Controls.Add(Me.cmbVP)
        Me.GroupBox1.Controls.Add(Me.lblTags)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 333)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(506, 164)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Common to all exports"
        '
        'optAllPresets
        '
        Me.optAllPresets.AutoSize = True
        Me.optAllPresets.Location = New System.Drawing.Point(13, 291)
        Me.optAllPresets.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.optAllPresets.Name = "optAllPresets"
        Me.optAllPresets.Size = New System.Drawing.Size(412, 23)
        Me.optAllPresets.TabIndex = 13
        Me.optAllPresets.Text = "All Presets (Please ensure you've set a filename for each preset)"
        Me.optAllPresets.UseVisualStyleBackColor = True
        Me.optAllPresets.Visible = False
        '
        'optPresets
        '
        Me.optPresets.AutoSize = True
        Me.optPresets.Location = New System.Drawing.Point(13, 223)
        Me.optPresets.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.optPresets.Name = "optPresets"
        Me.optPresets.Size = New System.Drawing.Size(71, 23)
        Me.optPresets.TabIndex = 13
        Me.optPresets.Text = "Presets"
        Me.optPresets.UseVisualStyleBackColor = True
        '
        'optChapters
        '
        Me.optChapters.AutoSize = True
        Me.optChapters.Checked = True
        Me.optChapters.Location = New System.Drawing.Point(13, 16)
        Me.optChapters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.optChapters.Name = "optChapters"
        Me.optChapters.Size = New System.Drawing.Size(82, 23)
        Me.optChapters.TabIndex = 13
        Me.optChapters.TabStop = True
        Me.optChapters.Text = "Chapters"
        Me.optChapters.UseVisualStyleBackColor = True
        '
        'GroupBoxPresets
        '
        Me.GroupBoxPresets.Controls.Add(Me.cmdEditPresets)
        Me.GroupBoxPresets.Controls.Add(Me.cmbPresets)
        Me.GroupBoxPresets.Location = New System.Drawing.Point(131, 213)
        Me.GroupBoxPresets.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxPresets.Name = "GroupBoxPresets"
        Me.GroupBoxPresets.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxPresets.Size = New System.Drawing.Size(402, 70)
        Me.GroupBoxPresets.TabIndex = 12
        Me.GroupBoxPresets.TabStop = False
        Me.GroupBoxPresets.Text = "Select a preset"
        Me.GroupBoxPresets.Visible = False
        '
        'cmdEditPresets
        '
        Me.cmdEditPresets.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditPresets.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditPresets.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditPresets.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditPresets.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.cmdEditPresets.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditPresets.Location = New System.Drawing.Point(328, 21)
        Me.cmdEditPresets.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdEditPresets.Name = "cmdEditPresets"
        Me.cmdEditPresets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditPresets.Size = New System.Drawing.Size(66, 29)
        Me.cmdEditPresets.TabIndex = 6
        Me.cmdEditPresets.Text = "Edit"
        Me.cmdEditPresets.UseVisualStyleBackColor = True
        '
        'cmbPresets
        '
        Me.cmbPresets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPresets.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPresets.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPresets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPresets.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPresets.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPresets.Location = New System.Drawing.Point(20, 27)
        Me.cmbPresets.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmbPresets.Name = "cmbPresets"
        Me.cmbPresets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPresets.Size = New System.Drawing.Size(291, 22)
        Me.cmbPresets.TabIndex = 1
        '
        'GroupBoxChapters
        '
        Me.GroupBoxChapters.Controls.Add(Me.chkShowMobiEpubSelect)
        Me.GroupBoxChapters.Controls.Add(Me.Label1)
        Me.GroupBoxChapters.Controls.Add(Me.fraMobiEpub)
        Me.GroupBoxChapters.Controls.Add(Me.cmbLastChapter)
        Me.GroupBoxChapters.Controls.Add(Me.cmbFirstChapter)
        Me.GroupBoxChapters.Controls.Add(Me.Label2)
        Me.GroupBoxChapters.Location = New System.Drawing.Point(101, 16)
        Me.GroupBoxChapters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxChapters.Name = "GroupBoxChapters"
        Me.GroupBoxChapters.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxChapters.Size = New System.Drawing.Size(432, 179)
        Me.GroupBoxChapters.TabIndex = 11
        Me.GroupBoxChapters.TabStop = False
        Me.GroupBoxChapters.Text = "Chapters"
        '
        'chkShowMobiEpubSelect
        '
        Me.chkShowMobiEpubSelect.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowMobiEpubSelect.Location = New System.Drawing.Point(9, 101)
        Me.chkShowMobiEpubSelect.Name = "chkShowMobiEpubSelect"
        Me.chkShowMobiEpubSelect.Size = New System.Drawing.Size(126, 64)
        Me.chkShowMobiEpubSelect.TabIndex = 15
        Me.chkShowMobiEpubSelect.Text = "Create Mobi/Epub"
        Me.chkShowMobiEpubSelect.UseVisualStyleBackColor = True
        Me.chkShowMobiEpubSelect.Visible = False
        '
        'fraMobiEpub
        '
        Me.fraMobiEpub.Controls.Add(Me.cmdEditMobiEpub)
        Me.fraMobiEpub.Controls.Add(Me.cmbExporters)
        Me.fraMobiEpub.Controls.Add(Me.chkExportMobiFormat)
        Me.fraMobiEpub.Controls.Add(Me.chkExportEpubFormat)
        Me.fraMobiEpub.Location = New System.Drawing.Point(141, 86)
        Me.fraMobiEpub.Name = "fraMobiEpub"
        Me.fraMobiEpub.Size = New System.Drawing.Size(283, 85)
        Me.fraMobiEpub.TabIndex = 14
        Me.fraMobiEpub.TabStop = False
        Me.fraMobiEpub.Visible = False
        '
        'cmdEditMobiEpub
        '
        Me.cmdEditMobiEpub.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditMobiEpub.Location = New System.Drawing.Point(211, 18)
        Me.cmdEditMobiEpub.Name = "cmdEditMobiEpub"
        Me.cmdEditMobiEpub.Size = New System.Drawing.Size(66, 26)
        Me.cmdEditMobiEpub.TabIndex = 6
        Me.cmdEditMobiEpub.Text = "Edit"
        Me.cmdEditMobiEpub.UseVisualStyleBackColor = True
        '
        'cmbExporters
        '
        Me.cmbExporters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExporters.FormattingEnabled = True
        Me.cmbExporters.Location = New System.Drawing.Point(6, 18)
        Me.cmbExporters.Name = "cmbExporters"
        Me.cmbExporters.Size = New System.Drawing.Size(187, 25)
        Me.cmbExporters.TabIndex = 5
        '
        'chkExportMobiFormat
        '
        Me.chkExportMobiFormat.AutoSize = True
        Me.chkExportMobiFormat.Checked = True
        Me.chkExportMobiFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportMobiFormat.Location = New System.Drawing.Point(6, 56)
        Me.chkExportMobiFormat.Name = "chkExportMobiFormat"
        Me.chkExportMobiFormat.Size = New System.Drawing.Size(120, 23)
        Me.chkExportMobiFormat.TabIndex = 4
        Me.chkExportMobiFormat.Text = "Export to Mobi"
        Me.chkExportMobiFormat.UseVisualStyleBackColor = True
        '
        'chkExportEpubFormat
        '
        Me.chkExportEpubFormat.AutoSize = True
        Me.chkExportEpubFormat.Checked = True
        Me.chkExportEpubFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportEpubFormat.Location = New System.Drawing.Point(149, 56)
        Me.chkExportEpubFormat.Name = "chkExportEpubFormat"
        Me.chkExportEpubFormat.Size = New System.Drawing.Size(119, 23)
        Me.chkExportEpubFormat.TabIndex = 3
        Me.chkExportEpubFormat.Text = "Export to Epub"
        Me.chkExportEpubFormat.UseVisualStyleBackColor = True
        '
        'frmPickChapters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(586, 598)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(602, 537)
        Me.Name = "frmPickChapters"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select the range of files"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxPresets.ResumeLayout(False)
        Me.GroupBoxChapters.ResumeLayout(False)
        Me.GroupBoxChapters.PerformLayout()
        Me.fraMobiEpub.ResumeLayout(False)
        Me.fraMobiEpub.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkUnused As System.Windows.Forms.CheckBox
    Public WithEvents lblTags As System.Windows.Forms.Label
    Friend WithEvents txtTags As System.Windows.Forms.TextBox
    Public WithEvents lblVP As System.Windows.Forms.Label
    Friend WithEvents cmbVP As System.Windows.Forms.ComboBox
    Public WithEvents lblPrinterPrompt As System.Windows.Forms.Label
    Public WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents cmdEditPresets As System.Windows.Forms.Button
    Friend WithEvents GroupBoxPresets As System.Windows.Forms.GroupBox
    Public WithEvents cmbPresets As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxChapters As System.Windows.Forms.GroupBox
    Friend WithEvents optPresets As System.Windows.Forms.RadioButton
    Friend WithEvents optChapters As System.Windows.Forms.RadioButton
    Friend WithEvents optAllPresets As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowMobiEpubSelect As System.Windows.Forms.CheckBox
    Friend WithEvents fraMobiEpub As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEditMobiEpub As System.Windows.Forms.Button
    Friend WithEvents cmbExporters As System.Windows.Forms.ComboBox
    Friend WithEvents chkExportMobiFormat As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportEpubFormat As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
#End Region
End Class
