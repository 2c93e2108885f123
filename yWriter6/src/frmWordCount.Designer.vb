<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWordCount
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
    Public WithEvents ListWords As System.Windows.Forms.ListView
    Public WithEvents colWord As System.Windows.Forms.ColumnHeader
    Public WithEvents colCount As System.Windows.Forms.ColumnHeader
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListWords = New System.Windows.Forms.ListView()
        Me.colWord = New System.Windows.Forms.ColumnHeader()
        Me.colCount = New System.Windows.Forms.ColumnHeader()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListWords
        '
        Me.ListWords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListWords.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colWord, Me.colCount})
        Me.ListWords.FullRowSelect = True
        Me.ListWords.Location = New System.Drawing.Point(12, 12)
        Me.ListWords.Name = "ListWords"
        Me.ListWords.Size = New System.Drawing.Size(300, 360)
        Me.ListWords.TabIndex = 0
        Me.ListWords.View = System.Windows.Forms.View.Details
        '
        'colWord
        '
        Me.colWord.Text = "Word"
        Me.colWord.Width = 180
        '
        'colCount
        '
        Me.colCount.Text = "Count"
        Me.colCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colCount.Width = 90
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.Location = New System.Drawing.Point(12, 388)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(200, 23)
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(222, 382)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(90, 32)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmWordCount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(324, 426)
        Me.Controls.Add(Me.ListWords)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.MinimizeBox = False
        Me.Name = "frmWordCount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Word Usage"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
