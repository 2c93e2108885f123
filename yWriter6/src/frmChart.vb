Option Strict Off
Option Explicit On

Imports yW5Lib
Imports SJVars.clsShared
''' <summary>
''' Draws the tension chart: the tension rating (scene field 2, 1 to 10) of each used scene in
''' project order, as a line from the first scene to the last.
''' </summary>
Friend Class frmChart
    Inherits System.Windows.Forms.Form

    Private Tension As New List(Of Integer)

    Public Sub New(ByRef ProjectClass As yW5Lib.clsProject)
        MyBase.New()
        InitializeComponent()
        Try
            For Each ScID As Integer In ProjectClass.SceneIDsInOrder(False)
                Tension.Add(ProjectClass.SceneByID(ScID).Field(2))
            Next
            Me.Text = ProjectClass.FieldTitle(2) & " - " & ProjectClass.Title
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub picChart_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picChart.Paint
        Const Margin As Integer = 30
        Dim g As Graphics = e.Graphics
        Dim W As Integer = picChart.ClientSize.Width - 2 * Margin
        Dim H As Integer = picChart.ClientSize.Height - 2 * Margin
        If W <= 0 Or H <= 0 Then Exit Sub
        g.Clear(Color.White)
        ' Axes, with the ratings 1 to 10 marked up the left side.
        g.DrawLine(Pens.Black, Margin, Margin, Margin, Margin + H)
        g.DrawLine(Pens.Black, Margin, Margin + H, Margin + W, Margin + H)
        For Rating As Integer = 1 To 10
            Dim y As Single = Margin + H - Rating * H / 10.0F
            g.DrawLine(Pens.LightGray, Margin + 1, y, Margin + W, y)
            g.DrawString(CStr(Rating), picChart.Font, Brushes.Black, 2, y - 7)
        Next
        If Tension.Count = 0 Then Exit Sub
        Dim Points(Tension.Count - 1) As PointF
        For i As Integer = 0 To Tension.Count - 1
            ' A single scene sits in the middle; otherwise the scenes spread over the full width.
            Dim x As Single = Margin + If(Tension.Count = 1, W / 2.0F, i * W / CSng(Tension.Count - 1))
            Points(i) = New PointF(x, Margin + H - Tension(i) * H / 10.0F)
        Next
        If Points.Length > 1 Then g.DrawLines(Pens.Red, Points)
        For Each p As PointF In Points
            g.FillEllipse(Brushes.Red, p.X - 3, p.Y - 3, 6, 6)
        Next
    End Sub

    Private Sub picChart_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles picChart.Resize
        picChart.Invalidate()
    End Sub

    Private Sub frmChart_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
    End Sub
End Class
