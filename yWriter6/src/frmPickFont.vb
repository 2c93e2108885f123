' Lets the user pick a font family and size and stores them under two settings keys supplied by
' the caller. On load the form translates and styles itself, fills the size list and the family
' list, then shows the stored values. OK sets Saved and writes both combo texts back to settings,
' while Cancel only closes.
Option Strict Off
Option Explicit On
Imports Lorbeto
Imports SJVars
Partial Friend Class frmPickFont
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Becomes True only through OK, so a caller can check it after the dialog closes to learn
	''' whether settings were written.
	''' </summary>
	Public Saved As Boolean

    Private mvarFontNameSettingTitle As String = ""
    Private mvarFontSizeSettingTitle As String = ""

    ''' <summary>
    ''' The keys are supplied per instance, so one dialog can edit different name and size setting
    ''' pairs.
    ''' </summary>
    Public Sub New(ByVal FontNameSettingTitle As String, ByVal FontSizeSettingTitle As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mvarFontNameSettingTitle = FontNameSettingTitle
        mvarFontSizeSettingTitle = FontSizeSettingTitle

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Close()
        cDelay.DoEvents()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Saved = True

        Me.Close()
        cDelay.DoEvents()

        ' Writes whatever text each combo holds, which may be typed rather than chosen from the
        ' list.
        Call SaveCurrentFont()

    End Sub

    Private Sub frmPickFont_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        Try

            Me.Icon = My.Resources.yWriter5_Ico

            If SJVars.clsShared.cLang.CurrentLanguage <> "English" Then
                SJVars.clsShared.cLang.TranslateForm(Me)
            End If

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        ' Each setup step has its own Try, so one failure is logged without skipping the remaining
        ' steps.
        Try
            SJVars.clsShared.cFormFont.SetFormFont(Me, SJVars.clsShared.cSettings.sGet("FormFont", DefaultUIFont.Name), SJVars.clsShared.cSettings.sGet("UIFontSize", DefaultUIFont.Size))
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        Try
            cmbFontSize.Items.Clear()
            ' Even sizes only: 8, 10, … 48, giving 21 entries.
            For i = 8 To 48 Step 2
                cmbFontSize.Items.Add(i)
            Next i
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        Try
            cmbFont.Items.Clear()
            For Each FontNode As FontFamily In System.Drawing.FontFamily.Families
                cmbFont.Items.Add(FontNode.Name)
            Next
        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        Try

            ' Setting Text rather than a selected item lets a stored value that is absent from the
            ' lists still appear.
            cmbFontSize.Text = SJVars.clsShared.cSettings.sGet(mvarFontSizeSettingTitle, "12")
            cmbFont.Text = SJVars.clsShared.cSettings.sGet(mvarFontNameSettingTitle, "Segoe UI")

        Catch ex As Exception
            SJVars.clsShared.cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Private Sub SaveCurrentFont()

        SJVars.clsShared.cSettings.sSet(mvarFontSizeSettingTitle, cmbFontSize.Text)
        SJVars.clsShared.cSettings.sSet(mvarFontNameSettingTitle, cmbFont.Text)

    End Sub

End Class
