<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndexCards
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
    Public WithEvents NUDDown As System.Windows.Forms.NumericUpDown
    Public WithEvents NUDAcross As System.Windows.Forms.NumericUpDown
    Public WithEvents NUDMargin As System.Windows.Forms.NumericUpDown
    Public WithEvents cmbFont As System.Windows.Forms.ComboBox
    Public WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.NUDDown = New System.Windows.Forms.NumericUpDown()
        Me.NUDAcross = New System.Windows.Forms.NumericUpDown()
        Me.NUDMargin = New System.Windows.Forms.NumericUpDown()
        Me.cmbFont = New System.Windows.Forms.ComboBox()
        Me.cmbFontSize = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.NUDDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDAcross, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.Text = "Cards down:"
        '
        'NUDDown
        '
        Me.NUDDown.Location = New System.Drawing.Point(138, 12)
        Me.NUDDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDDown.Name = "NUDDown"
        Me.NUDDown.Size = New System.Drawing.Size(70, 25)
        Me.NUDDown.TabIndex = 0
        Me.NUDDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.Text = "Cards across:"
        '
        'NUDAcross
        '
        Me.NUDAcross.Location = New System.Drawing.Point(138, 44)
        Me.NUDAcross.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDAcross.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDAcross.Name = "NUDAcross"
        Me.NUDAcross.Size = New System.Drawing.Size(70, 25)
        Me.NUDAcross.TabIndex = 1
        Me.NUDAcross.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 23)
        Me.Label3.Text = "Margin:"
        '
        'NUDMargin
        '
        Me.NUDMargin.Location = New System.Drawing.Point(138, 76)
        Me.NUDMargin.Name = "NUDMargin"
        Me.NUDMargin.Size = New System.Drawing.Size(70, 25)
        Me.NUDMargin.TabIndex = 2
        Me.NUDMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 23)
        Me.Label4.Text = "Font:"
        '
        'cmbFont
        '
        Me.cmbFont.Location = New System.Drawing.Point(138, 108)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(180, 25)
        Me.cmbFont.TabIndex = 3
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20"})
        Me.cmbFontSize.Location = New System.Drawing.Point(324, 108)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(60, 25)
        Me.cmbFontSize.TabIndex = 4
        Me.cmbFontSize.Text = "10"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(198, 146)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(90, 32)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(294, 146)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(90, 32)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmIndexCards
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(396, 190)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NUDDown)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NUDAcross)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NUDMargin)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbFont)
        Me.Controls.Add(Me.cmbFontSize)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIndexCards"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Index Cards"
        CType(Me.NUDDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDAcross, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDMargin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
