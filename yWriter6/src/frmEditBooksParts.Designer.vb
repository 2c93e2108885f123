<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditBooksParts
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
    Public WithEvents ListBooks As System.Windows.Forms.ListView
    Public WithEvents ListParts As System.Windows.Forms.ListView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdNewBook As System.Windows.Forms.Button
    Public WithEvents cmdDeleteBook As System.Windows.Forms.Button
    Public WithEvents cmdNewPart As System.Windows.Forms.Button
    Public WithEvents cmdDeletePart As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListBooks = New System.Windows.Forms.ListView()
        Me.ListParts = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdNewBook = New System.Windows.Forms.Button()
        Me.cmdDeleteBook = New System.Windows.Forms.Button()
        Me.cmdNewPart = New System.Windows.Forms.Button()
        Me.cmdDeletePart = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 23)
        Me.Label1.Text = "Books:"
        '
        'ListBooks
        '
        Me.ListBooks.HideSelection = False
        Me.ListBooks.LabelEdit = True
        Me.ListBooks.Location = New System.Drawing.Point(12, 35)
        Me.ListBooks.Name = "ListBooks"
        Me.ListBooks.Size = New System.Drawing.Size(220, 240)
        Me.ListBooks.TabIndex = 0
        Me.ListBooks.View = System.Windows.Forms.View.List
        '
        'cmdNewBook
        '
        Me.cmdNewBook.Location = New System.Drawing.Point(12, 281)
        Me.cmdNewBook.Name = "cmdNewBook"
        Me.cmdNewBook.Size = New System.Drawing.Size(90, 32)
        Me.cmdNewBook.TabIndex = 1
        Me.cmdNewBook.Text = "New"
        Me.cmdNewBook.UseVisualStyleBackColor = True
        '
        'cmdDeleteBook
        '
        Me.cmdDeleteBook.Location = New System.Drawing.Point(108, 281)
        Me.cmdDeleteBook.Name = "cmdDeleteBook"
        Me.cmdDeleteBook.Size = New System.Drawing.Size(90, 32)
        Me.cmdDeleteBook.TabIndex = 2
        Me.cmdDeleteBook.Text = "Delete"
        Me.cmdDeleteBook.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(252, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 23)
        Me.Label2.Text = "Parts:"
        '
        'ListParts
        '
        Me.ListParts.HideSelection = False
        Me.ListParts.LabelEdit = True
        Me.ListParts.Location = New System.Drawing.Point(252, 35)
        Me.ListParts.Name = "ListParts"
        Me.ListParts.Size = New System.Drawing.Size(220, 240)
        Me.ListParts.TabIndex = 3
        Me.ListParts.View = System.Windows.Forms.View.List
        '
        'cmdNewPart
        '
        Me.cmdNewPart.Location = New System.Drawing.Point(252, 281)
        Me.cmdNewPart.Name = "cmdNewPart"
        Me.cmdNewPart.Size = New System.Drawing.Size(90, 32)
        Me.cmdNewPart.TabIndex = 4
        Me.cmdNewPart.Text = "New"
        Me.cmdNewPart.UseVisualStyleBackColor = True
        '
        'cmdDeletePart
        '
        Me.cmdDeletePart.Location = New System.Drawing.Point(348, 281)
        Me.cmdDeletePart.Name = "cmdDeletePart"
        Me.cmdDeletePart.Size = New System.Drawing.Size(90, 32)
        Me.cmdDeletePart.TabIndex = 5
        Me.cmdDeletePart.Text = "Delete"
        Me.cmdDeletePart.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(382, 327)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(90, 32)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmEditBooksParts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(484, 371)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBooks)
        Me.Controls.Add(Me.cmdNewBook)
        Me.Controls.Add(Me.cmdDeleteBook)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListParts)
        Me.Controls.Add(Me.cmdNewPart)
        Me.Controls.Add(Me.cmdDeletePart)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditBooksParts"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Books and Parts"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
