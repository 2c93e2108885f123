<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportCustom
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblExport = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbSaved = New System.Windows.Forms.ComboBox()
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
        'cmbSaved
        '
        Me.cmbSaved.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSaved.FormattingEnabled = True
        Me.cmbSaved.Location = New System.Drawing.Point(96, 13)
        Me.cmbSaved.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmbSaved.Name = "cmbSaved"
        Me.cmbSaved.Size = New System.Drawing.Size(228, 25)
        Me.cmbSaved.TabIndex = 2
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(631, 577)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(65, 31)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'txtExportName
        '
        Me.txtExportName.Location = New System.Drawing.Point(470, 581)
        Me.txtExportName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtExportName.Name = "txtExportName"
        Me.txtExportName.Size = New System.Drawing.Size(156, 25)
        Me.txtExportName.TabIndex = 4
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(702, 577)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(38, 31)
        Me.cmdDelete.TabIndex = 3
        Me.cmdDelete.Text = "X"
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
        Me.lstExport.Size = New System.Drawing.Size(352, 468)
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
        Me.lstDoNotExport.Size = New System.Drawing.Size(352, 468)
        Me.lstDoNotExport.TabIndex = 5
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
        Me.Label2.Location = New System.Drawing.Point(384, 583)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Filter Name:"
        '
        'txtExportFilename
        '
        Me.txtExportFilename.Location = New System.Drawing.Point(134, 581)
        Me.txtExportFilename.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtExportFilename.Name = "txtExportFilename"
        Me.txtExportFilename.Size = New System.Drawing.Size(228, 25)
        Me.txtExportFilename.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 583)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 19)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Export Filename:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(122, 607)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(254, 19)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "(Don't include the path or file extension)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 16)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 19)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Choose filter:"
        '
        'frmExportCustom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(755, 647)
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
        Me.Controls.Add(Me.cmbSaved)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblExport)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmExportCustom"
        Me.Text = "Custom Exporter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSaved As System.Windows.Forms.ComboBox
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
End Class
