<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectWizard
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
    Public WithEvents txtProjTitle As System.Windows.Forms.TextBox
    Public WithEvents txtAuthor As System.Windows.Forms.TextBox
    Public WithEvents txtProjectpath As System.Windows.Forms.TextBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents optyw5 As System.Windows.Forms.RadioButton
    Public WithEvents optyw6 As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtProjTitle = New System.Windows.Forms.TextBox()
        Me.txtAuthor = New System.Windows.Forms.TextBox()
        Me.txtProjectpath = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.optyw5 = New System.Windows.Forms.RadioButton()
        Me.optyw6 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 23)
        Me.Label1.Text = "Project title:"
        '
        'txtProjTitle
        '
        Me.txtProjTitle.Location = New System.Drawing.Point(128, 12)
        Me.txtProjTitle.Name = "txtProjTitle"
        Me.txtProjTitle.Size = New System.Drawing.Size(340, 25)
        Me.txtProjTitle.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 23)
        Me.Label2.Text = "Author:"
        '
        'txtAuthor
        '
        Me.txtAuthor.Location = New System.Drawing.Point(128, 46)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(340, 25)
        Me.txtAuthor.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 23)
        Me.Label3.Text = "Folder:"
        '
        'txtProjectpath
        '
        Me.txtProjectpath.Location = New System.Drawing.Point(128, 80)
        Me.txtProjectpath.Name = "txtProjectpath"
        Me.txtProjectpath.Size = New System.Drawing.Size(300, 25)
        Me.txtProjectpath.TabIndex = 2
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(434, 79)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(34, 27)
        Me.cmdBrowse.TabIndex = 3
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'optyw6
        '
        Me.optyw6.Checked = True
        Me.optyw6.Location = New System.Drawing.Point(128, 114)
        Me.optyw6.Name = "optyw6"
        Me.optyw6.Size = New System.Drawing.Size(160, 24)
        Me.optyw6.TabIndex = 4
        Me.optyw6.TabStop = True
        Me.optyw6.Text = "Single file (.yw6)"
        '
        'optyw5
        '
        Me.optyw5.Location = New System.Drawing.Point(294, 114)
        Me.optyw5.Name = "optyw5"
        Me.optyw5.Size = New System.Drawing.Size(174, 24)
        Me.optyw5.TabIndex = 5
        Me.optyw5.Text = "File and RTF5 folder (.yw5)"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(282, 152)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(90, 32)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(378, 152)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(90, 32)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmProjectWizard
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(480, 196)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProjTitle)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtProjectpath)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.optyw6)
        Me.Controls.Add(Me.optyw5)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Project"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
