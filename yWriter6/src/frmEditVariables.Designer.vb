<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditVariables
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
        Me.components = New System.ComponentModel.Container()
        Me.ListVar = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtVariable = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdAddUpdate = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOkay = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.RichTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkConditional = New System.Windows.Forms.CheckBox()
        Me.cmbCond = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ListVar
        '
        Me.ListVar.FormattingEnabled = True
        Me.ListVar.ItemHeight = 17
        Me.ListVar.Location = New System.Drawing.Point(11, 64)
        Me.ListVar.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ListVar.Name = "ListVar"
        Me.ListVar.Size = New System.Drawing.Size(177, 429)
        Me.ListVar.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(193, 64)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Variable Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVariable
        '
        Me.txtVariable.Location = New System.Drawing.Point(303, 64)
        Me.txtVariable.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtVariable.Name = "txtVariable"
        Me.txtVariable.Size = New System.Drawing.Size(168, 25)
        Me.txtVariable.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(219, 173)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 19)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Value/Text:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAddUpdate
        '
        Me.cmdAddUpdate.Location = New System.Drawing.Point(486, 59)
        Me.cmdAddUpdate.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAddUpdate.Name = "cmdAddUpdate"
        Me.cmdAddUpdate.Size = New System.Drawing.Size(117, 35)
        Me.cmdAddUpdate.TabIndex = 4
        Me.cmdAddUpdate.Text = "Add/Update"
        Me.cmdAddUpdate.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(203, 429)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(82, 64)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete Selected"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(11, 500)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 39)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOkay
        '
        Me.cmdOkay.Location = New System.Drawing.Point(538, 500)
        Me.cmdOkay.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdOkay.Name = "cmdOkay"
        Me.cmdOkay.Size = New System.Drawing.Size(65, 39)
        Me.cmdOkay.TabIndex = 6
        Me.cmdOkay.Text = "Okay"
        Me.cmdOkay.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(303, 170)
        Me.txtValue.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(300, 323)
        Me.txtValue.TabIndex = 7
        Me.txtValue.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(221, 135)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Condition:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkConditional
        '
        Me.chkConditional.AutoSize = True
        Me.chkConditional.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConditional.Location = New System.Drawing.Point(213, 98)
        Me.chkConditional.Name = "chkConditional"
        Me.chkConditional.Size = New System.Drawing.Size(98, 23)
        Me.chkConditional.TabIndex = 8
        Me.chkConditional.Text = "Conditional"
        Me.chkConditional.UseVisualStyleBackColor = True
        '
        'cmbCond
        '
        Me.cmbCond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCond.FormattingEnabled = True
        Me.cmbCond.Location = New System.Drawing.Point(303, 129)
        Me.cmbCond.Name = "cmbCond"
        Me.cmbCond.Size = New System.Drawing.Size(298, 25)
        Me.cmbCond.TabIndex = 9
        '
        'ToolTip1
        '
        Me.ToolTip1.ToolTipTitle = "You can include project level vars inside global vars."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(576, 32)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Global variables can contain project variables (define in value/text with [varnam" &
    "e])"
        '
        'frmEditVariables
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 550)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbCond)
        Me.Controls.Add(Me.chkConditional)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.cmdOkay)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAddUpdate)
        Me.Controls.Add(Me.txtVariable)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListVar)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmEditVariables"
        Me.Text = "Variables"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListVar As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtVariable As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmdAddUpdate As Button
    Friend WithEvents cmdDelete As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOkay As Button
    Friend WithEvents txtValue As RichTextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chkConditional As CheckBox
    Friend WithEvents cmbCond As ComboBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label3 As Label
End Class
