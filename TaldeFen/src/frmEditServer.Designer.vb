<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditServer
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkAuth = New System.Windows.Forms.CheckBox()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.panelAuth = New System.Windows.Forms.Panel()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.chkStopAtLast = New System.Windows.Forms.CheckBox()
        Me.chkDeleteOnRetrieve = New System.Windows.Forms.CheckBox()
        Me.panelAuth.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 60)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Address:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(66, 98)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 25)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Port:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 25)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Username:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 48)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 25)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Password:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(64, 26)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 25)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Title:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkAuth
        '
        Me.chkAuth.AutoSize = True
        Me.chkAuth.Location = New System.Drawing.Point(135, 137)
        Me.chkAuth.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkAuth.Name = "chkAuth"
        Me.chkAuth.Size = New System.Drawing.Size(169, 23)
        Me.chkAuth.TabIndex = 4
        Me.chkAuth.Text = "Authorisation Required"
        Me.chkAuth.UseVisualStyleBackColor = True
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Location = New System.Drawing.Point(213, 97)
        Me.chkSSL.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(76, 23)
        Me.chkSSL.TabIndex = 3
        Me.chkSSL.Text = "Use SSL"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'panelAuth
        '
        Me.panelAuth.Controls.Add(Me.txtPassword)
        Me.panelAuth.Controls.Add(Me.txtUsername)
        Me.panelAuth.Controls.Add(Me.Label3)
        Me.panelAuth.Controls.Add(Me.Label4)
        Me.panelAuth.Location = New System.Drawing.Point(79, 175)
        Me.panelAuth.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.panelAuth.Name = "panelAuth"
        Me.panelAuth.Size = New System.Drawing.Size(294, 84)
        Me.panelAuth.TabIndex = 2
        Me.panelAuth.Visible = False
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(100, 46)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(179, 25)
        Me.txtPassword.TabIndex = 6
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(100, 16)
        Me.txtUsername.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(179, 25)
        Me.txtUsername.TabIndex = 5
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(135, 22)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(235, 25)
        Me.txtTitle.TabIndex = 0
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(135, 58)
        Me.txtAddress.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(235, 25)
        Me.txtAddress.TabIndex = 1
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(135, 94)
        Me.txtPort.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(66, 25)
        Me.txtPort.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(10, 370)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(98, 43)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(337, 370)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(98, 43)
        Me.cmdOk.TabIndex = 10
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'chkStopAtLast
        '
        Me.chkStopAtLast.BackColor = System.Drawing.Color.Transparent
        Me.chkStopAtLast.Checked = True
        Me.chkStopAtLast.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStopAtLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStopAtLast.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStopAtLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStopAtLast.Location = New System.Drawing.Point(93, 276)
        Me.chkStopAtLast.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkStopAtLast.Name = "chkStopAtLast"
        Me.chkStopAtLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStopAtLast.Size = New System.Drawing.Size(276, 27)
        Me.chkStopAtLast.TabIndex = 7
        Me.chkStopAtLast.Text = "This account times out after last message"
        Me.chkStopAtLast.UseVisualStyleBackColor = False
        Me.chkStopAtLast.Visible = False
        '
        'chkDeleteOnRetrieve
        '
        Me.chkDeleteOnRetrieve.BackColor = System.Drawing.Color.Transparent
        Me.chkDeleteOnRetrieve.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDeleteOnRetrieve.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeleteOnRetrieve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeleteOnRetrieve.Location = New System.Drawing.Point(93, 310)
        Me.chkDeleteOnRetrieve.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkDeleteOnRetrieve.Name = "chkDeleteOnRetrieve"
        Me.chkDeleteOnRetrieve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDeleteOnRetrieve.Size = New System.Drawing.Size(265, 30)
        Me.chkDeleteOnRetrieve.TabIndex = 8
        Me.chkDeleteOnRetrieve.Text = "Delete Mail from Server when retrieving"
        Me.chkDeleteOnRetrieve.UseVisualStyleBackColor = False
        '
        'frmEditServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 426)
        Me.Controls.Add(Me.chkDeleteOnRetrieve)
        Me.Controls.Add(Me.chkStopAtLast)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.panelAuth)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.chkSSL)
        Me.Controls.Add(Me.chkAuth)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MaximizeBox = False
        Me.Name = "frmEditServer"
        Me.Text = "Edit Server"
        Me.panelAuth.ResumeLayout(False)
        Me.panelAuth.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents chkAuth As CheckBox
    Friend WithEvents chkSSL As CheckBox
    Friend WithEvents panelAuth As Panel
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents txtUsername As TextBox
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents txtAddress As TextBox
    Friend WithEvents txtPort As TextBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOk As Button
    Public WithEvents chkStopAtLast As CheckBox
    Public WithEvents chkDeleteOnRetrieve As CheckBox
End Class
