Option Strict Off
Option Explicit On

Imports yWriter6.modVariables
Imports yW5Lib
Imports BelroZa.XMLClasses
Imports SJVars.clsShared
Imports System.Windows.Forms
''' <summary>
''' Edits an item: its name, alternative names, description, tags, notes and picture. The location
''' editor (frmEditLocation) is this dialog for a location.
''' </summary>
Friend Class frmEditItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saved becomes True only after the fields are copied back and Current.Save() returns without
    ''' throwing, so Cancel and a failed save both leave it False.
    ''' </summary>
    Public Saved As Boolean

    ''' <summary>
    ''' Window layout is stored and read under this name.
    ''' </summary>
    Protected SettingsName As String = "EditItem"

    ''' <summary>
    ''' EditRecord sets Current and cProject before DataToForm and the button handlers read them.
    ''' </summary>
    Private Current As clsBase
    Private cProject As clsProject

    Public Sub Edit(ByRef ProjectClass As clsProject, ByVal ItemID As Integer, ByVal WhichTab As Integer)
        ' Looks the item up by ID. frmEditLocation shadows Edit to look up a location instead and
        ' shares EditRecord.
        EditRecord(ProjectClass, ProjectClass.ItemByID(ItemID), WhichTab)
    End Sub

    ''' <summary>
    ''' WhichTab is a page index from 0 (Name) to 2 (Picture). Blocks until OK or Cancel closes the
    ''' form; callers read Saved after this returns.
    ''' </summary>
    Protected Sub EditRecord(ByRef ProjectClass As clsProject, ByVal Record As clsBase, ByVal WhichTab As Integer)
        Try
            cProject = ProjectClass
            Current = Record
            DataToForm()
            TabControl1.SelectTab(WhichTab)
            ' Saved is reset before the dialog opens, so a result from an earlier call on this
            ' form is not read back.
            Me.Saved = False
            txtName.SelectAll()
            Me.ShowDialog()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub DataToForm()
        txtName.Text = Current.Title
        txtAlternate.Text = Current.AKA
        txtDesc.Text = Current.DescText
        txtTags.Text = Current.Tags
        txtNotes.Text = Current.Notes
        txtImageFile.Text = Current.ImageFile
        ' The caption takes the stored title and does not follow later edits to txtName.
        Me.Text = Current.Title
        DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        Try
            ' Each text box is copied back to the same property that DataToForm read it from.
            Current.Title = txtName.Text
            Current.AKA = txtAlternate.Text
            Current.DescText = txtDesc.Text
            Current.Tags = txtTags.Text
            Current.Notes = txtNotes.Text
            Current.ImageFile = txtImageFile.Text
            Current.Save()
            ' Window layout is stored only when Save succeeds; Cancel and a failed save skip this
            ' step.
            cSettings.StoreWindowSettings(SettingsName, Me)
            Me.Saved = True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        ' Close runs even after a failed save; the new values then stay on Current in memory but
        ' unsaved, and Saved stays False.
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Saved = False
        Me.Close()
    End Sub

    Private Sub cmdSelectImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSelectImage.Click
        Try
            Dim Filename As String = SelectAndCopyImage(cProject)
            ' An empty name means no image was chosen, so the field and the picture are left as
            ' they were.
            If Filename <> "" Then
                txtImageFile.Text = Filename
                DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdClearPic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClearPic.Click
        ' Only the form changes here. Current.ImageFile is emptied only if the user then saves.
        Image2.Image = Nothing
        txtImageFile.Text = ""
    End Sub

    Private Sub frmEditItem_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            cFormFont.SetFormFont(Me, cSettings.sGet("FormFont", DefaultUIFont.Name), cSettings.sGet("UIFontSize", DefaultUIFont.Size))
            If cLang.CurrentLanguage <> "English" Then cLang.TranslateForm(Me)
            ' The layout is read under SettingsName, so frmEditLocation restores its own size and
            ' position rather than the item editor's.
            cSettings.ReadWindowSettings(SettingsName, Me, True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
