<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFillList
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public WithEvents ImageList2 As System.Windows.Forms.ImageList

    Public ToolTip1 As System.Windows.Forms.ToolTip

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFillList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.ImageList2.Images.SetKeyName(0, "project")
        Me.ImageList2.Images.SetKeyName(1, "viewpoint")
        Me.ImageList2.Images.SetKeyName(2, "item")
        Me.ImageList2.Images.SetKeyName(3, "location")
        Me.ImageList2.Images.SetKeyName(4, "character")
        Me.ImageList2.Images.SetKeyName(5, "todo")
        Me.ImageList2.Images.SetKeyName(6, "chapter")
        Me.ImageList2.Images.SetKeyName(7, "note")
        Me.ImageList2.Images.SetKeyName(8, "x")
        Me.ImageList2.Images.SetKeyName(9, "scene")
        Me.ImageList2.Images.SetKeyName(10, "chapterunused")
        Me.ImageList2.Images.SetKeyName(11, "sceneunused")
        Me.ImageList2.Images.SetKeyName(12, "edit")
        Me.ImageList2.Images.SetKeyName(13, "outcome")
        Me.ImageList2.Images.SetKeyName(14, "conflict")
        Me.ImageList2.Images.SetKeyName(15, "goal")
        '
        'frmFillList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(250, 165)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(3, 24)
        Me.Name = "frmFillList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Form1"
        Me.ResumeLayout(false)

End Sub

End Class
