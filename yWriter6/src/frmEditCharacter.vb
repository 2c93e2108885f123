' A modal dialog for editing one character of a project. Edit looks up the character by ID, copies
' its fields into the controls, selects the requested tab and blocks in ShowDialog. OK copies the
' controls back into that same character object, calls its Save and stores the window layout.
' Cancel closes without writing anything. Callers learn the outcome from Saved once Edit returns.
Option Strict Off
Option Explicit On

Imports yWriter6.modVariables
Imports yw5Lib
Imports SJVars.clsShared
Imports System.Windows.Forms
Friend Class frmEditCharacter
    Inherits System.Windows.Forms.Form


    Public Event Finished(ByVal Cancelled As Boolean)
    ''' <summary>
    ''' Reset to False on load and in Edit. Only the OK handler sets it True.
    ''' </summary>
    Public Saved As Boolean

    ''' <summary>
    ''' Set in Edit from CharByID. FormToData writes into this same reference, so Edit must run
    ''' before OK is pressed.
    ''' </summary>
    Private CurrentChar As clsCharacter
    Private cProject As clsProject


    ''' <summary>
    ''' WhichTab is a tab index for SelectTab. Each Focus call has its own Try, so a focus failure
    ''' cannot skip ShowDialog.
    ''' </summary>
    Public Sub Edit(ByRef ProjectClass As clsProject, ByVal CharID As Integer, ByVal WhichTab As Integer)
        Try
            cProject = ProjectClass
            CurrentChar = cProject.CharByID(CharID)

            DataToForm(CurrentChar)
            TabControl1.SelectTab(WhichTab)
            Try
                txtShortName.SelectAll()
                txtShortName.Focus()
            Catch ex As Exception

            End Try

            ' Cleared again here so a reused instance does not report an earlier save.
            Me.Saved = False
            txtShortName.SelectAll()
            Try
                txtShortName.Focus()
            Catch ex As Exception

            End Try

            ' Blocks until OK or Cancel closes the form; callers read Saved after this returns.
            Me.ShowDialog()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Saved = False
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

        ' FormToData logs failures and resumes, so Saved still becomes True even if one field
        ' assignment failed.
        FormToData(CurrentChar)
        Me.Saved = True

        Me.Close()

    End Sub

    Private Sub cmdSelectImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectImage.Click
        Dim Filename As String
        Try
            ' An empty result means nothing was chosen; the path box and preview then stay
            ' unchanged.
            Filename = SelectAndCopyImage(cProject)
            If Filename <> "" Then
                txtImageFile.Text = Filename
                Call DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)
            End If


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub frmEditCharacter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Font name and size come from settings, falling back to the default UI font.
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))

            If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
            Me.Saved = False
            ' Uses the "EditChar" key, the same one FormToData stores under. Layout changes
            ' therefore persist only when OK is pressed.
            cSettings.ReadWindowSettings("EditChar", Me, True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DataToForm(ByRef cChr As clsCharacter)
        ' With Resume Next, a failing assignment is logged and the next field is still loaded, so
        ' one bad property does not leave the rest of the form blank.
        On Error GoTo L0
        txtShortName.Text = cChr.Title
        txtBio.Text = cChr.Bio
        txtGoals.Text = cChr.Goals
        txtNotes.Text = cChr.Notes
        txtImageFile.Text = cChr.ImageFile
        txtFullname.Text = cChr.FullName
        txtAlternate.Text = cChr.AKA
        txtDesc.Text = cChr.DescText
        txtTags.Text = cChr.Tags
        txtShortName.SelectionStart = Len(txtShortName.Text)
        ' Exactly one of the two options is checked, since Major is either True or not.
        If cChr.Major = True Then
            optMajor.Checked = True
        Else
            optMinor.Checked = True
        End If
        Call DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)
        ' For example, Title "Ann" with FullName "Ann Lee" gives the caption "Ann (Ann Lee)". A
        ' blank or whitespace-only FullName gives just "Ann".
        If cChr.FullName.Trim = "" Then
            Me.Text = cChr.Title
        Else
            Me.Text = cChr.Title & " (" & cChr.FullName & ")"
        End If
        Exit Sub
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub FormToData(ByRef cChr As clsCharacter)
        On Error GoTo L0
        cChr.Title = txtShortName.Text
        cChr.Bio = txtBio.Text
        cChr.Goals = txtGoals.Text
        cChr.FullName = txtFullname.Text
        cChr.Notes = txtNotes.Text
        cChr.ImageFile = txtImageFile.Text
        cChr.DescText = txtDesc.Text
        cChr.AKA = txtAlternate.Text
        cChr.Tags = txtTags.Text
        If optMajor.Checked = True Then
            cChr.Major = True
        Else
            cChr.Major = False
        End If
        ' Save runs only after every field, including Major, has been copied in.
        cChr.Save()
        cSettings.StoreWindowSettings("EditChar", Me)
        Exit Sub
L0:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub cmdClearPic_Click(sender As Object, e As EventArgs) Handles cmdClearPic.Click
        ' Only the preview and path box are cleared. The character keeps its old ImageFile until
        ' OK saves the empty path.
        Image2.Image = Nothing
        txtImageFile.Text = ""
    End Sub

    Private Sub Image2_Click(sender As Object, e As EventArgs) Handles Image2.Click

    End Sub
End Class
