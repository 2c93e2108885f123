<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresets
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblExport = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbFilterList = New System.Windows.Forms.ComboBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtExportName = New System.Windows.Forms.TextBox()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lstExport = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstDoNotExport = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExportFilename = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraMobiEpub = New System.Windows.Forms.GroupBox()
        Me.cmdEditMobiEpub = New System.Windows.Forms.Button()
        Me.cmbExporters = New System.Windows.Forms.ComboBox()
        Me.chkExportMobiFormat = New System.Windows.Forms.CheckBox()
        Me.chkExportEpubFormat = New System.Windows.Forms.CheckBox()
        Me.chkShowMobiEpubSelect = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.fraMobiEpub.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblExport
        '
        Me.lblExport.AutoSize = True
        Me.lblExport.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblExport.Location = New System.Drawing.Point(10, 60)
        Me.lblExport.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Size = New System.Drawing.Size(144, 19)
        Me.lblExport.TabIndex = 1
        Me.lblExport.Text = "Export these chapters:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(384, 60)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Do not export these chapters:"
        '
        'cmbFilterList
        '
        Me.cmbFilterList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterList.FormattingEnabled = True
        Me.cmbFilterList.Location = New System.Drawing.Point(123, 23)
        Me.cmbFilterList.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmbFilterList.Name = "cmbFilterList"
        Me.cmbFilterList.Size = New System.Drawing.Size(228, 25)
        Me.cmbFilterList.TabIndex = 2
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(650, 456)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(65, 31)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "If you change the filter name before saving, it will create a new filter")
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'txtExportName
        '
        Me.txtExportName.Location = New System.Drawing.Point(489, 460)
        Me.txtExportName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtExportName.Name = "txtExportName"
        Me.txtExportName.Size = New System.Drawing.Size(156, 25)
        Me.txtExportName.TabIndex = 4
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(387, 23)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(103, 27)
        Me.cmdDelete.TabIndex = 3
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'lstExport
        '
        Me.lstExport.AllowDrop = True
        Me.lstExport.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstExport.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstExport.Location = New System.Drawing.Point(10, 82)
        Me.lstExport.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExport.Name = "lstExport"
        Me.lstExport.Size = New System.Drawing.Size(352, 317)
        Me.lstExport.TabIndex = 5
        Me.lstExport.UseCompatibleStateImageBehavior = False
        Me.lstExport.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 300
        '
        'lstDoNotExport
        '
        Me.lstDoNotExport.AllowDrop = True
        Me.lstDoNotExport.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstDoNotExport.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstDoNotExport.Location = New System.Drawing.Point(387, 82)
        Me.lstDoNotExport.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstDoNotExport.Name = "lstDoNotExport"
        Me.lstDoNotExport.Size = New System.Drawing.Size(352, 317)
        Me.lstDoNotExport.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.lstDoNotExport, "Drag and drop from the other list to add")
        Me.lstDoNotExport.UseCompatibleStateImageBehavior = False
        Me.lstDoNotExport.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 300
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(403, 462)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Filter Name:"
        '
        'txtExportFilename
        '
        Me.txtExportFilename.Location = New System.Drawing.Point(134, 406)
        Me.txtExportFilename.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtExportFilename.Name = "txtExportFilename"
        Me.txtExportFilename.Size = New System.Drawing.Size(228, 25)
        Me.txtExportFilename.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 409)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 19)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Export Filename:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(383, 409)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(254, 19)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "(Don't include the path or file extension)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 26)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 19)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Choose filter:"
        '
        'fraMobiEpub
        '
        Me.fraMobiEpub.Controls.Add(Me.cmdEditMobiEpub)
        Me.fraMobiEpub.Controls.Add(Me.cmbExporters)
        Me.fraMobiEpub.Controls.Add(Me.chkExportMobiFormat)
        Me.fraMobiEpub.Controls.Add(Me.chkExportEpubFormat)
        Me.fraMobiEpub.Location = New System.Drawing.Point(21, 491)
        Me.fraMobiEpub.Name = "fraMobiEpub"
        Me.fraMobiEpub.Size = New System.Drawing.Size(341, 85)
        Me.fraMobiEpub.TabIndex = 15
        Me.fraMobiEpub.TabStop = False
        Me.fraMobiEpub.Visible = False
        '
        'cmdEditMobiEpub
        '
        Me.cmdEditMobiEpub.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditMobiEpub.Location = New System.Drawing.Point(262, 22)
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
        Me.cmbExporters.Location = New System.Drawing.Point(14, 22)
        Me.cmbExporters.Name = "cmbExporters"
        Me.cmbExporters.Size = New System.Drawing.Size(224, 25)
        Me.cmbExporters.TabIndex = 5
        '
        'chkExportMobiFormat
        '
        Me.chkExportMobiFormat.AutoSize = True
        Me.chkExportMobiFormat.Checked = True
        Me.chkExportMobiFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportMobiFormat.Location = New System.Drawing.Point(14, 56)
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
        Me.chkExportEpubFormat.Location = New System.Drawing.Point(157, 56)
        Me.chkExportEpubFormat.Name = "chkExportEpubFormat"
        Me.chkExportEpubFormat.Size = New System.Drawing.Size(119, 23)
        Me.chkExportEpubFormat.TabIndex = 3
        Me.chkExportEpubFormat.Text = "Export to Epub"
        Me.chkExportEpubFormat.UseVisualStyleBackColor = True
        '
        'chkShowMobiEpubSelect
        '
        Me.chkShowMobiEpubSelect.AutoSize = True
        Me.chkShowMobiEpubSelect.Location = New System.Drawing.Point(27, 464)
        Me.chkShowMobiEpubSelect.Name = "chkShowMobiEpubSelect"
        Me.chkShowMobiEpubSelect.Size = New System.Drawing.Size(140, 23)
        Me.chkShowMobiEpubSelect.TabIndex = 16
        Me.chkShowMobiEpubSelect.Text = "Create Mobi/Epub"
        Me.chkShowMobiEpubSelect.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(611, 547)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(114, 29)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmPresets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(755, 586)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.chkShowMobiEpubSelect)
        Me.Controls.Add(Me.fraMobiEpub)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstDoNotExport)
        Me.Controls.Add(Me.lstExport)
        Me.Controls.Add(Me.txtExportFilename)
        Me.Controls.Add(Me.txtExportName)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmbFilterList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblExport)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmPresets"
        Me.Text = "Custom Exporter"
        Me.fraMobiEpub.ResumeLayout(False)
        Me.fraMobiEpub.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbFilterList As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtExportName As System.Windows.Forms.TextBox
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents lstExport As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstDoNotExport As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtExportFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents fraMobiEpub As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEditMobiEpub As System.Windows.Forms.Button
    Friend WithEvents cmbExporters As System.Windows.Forms.ComboBox
    Friend WithEvents chkExportMobiFormat As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportEpubFormat As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowMobiEpubSelect As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
