' Lets the user pick which chapters of a project go into a named custom export, by dragging
' chapters between an export list and a do-not-export list. colExpIDs holds the chosen chapter
' IDs, and every drop adds or removes IDs and then rebuilds both lists from it through FillLists.
' Choosing a saved export in the combo loads its title, filename and ID list, while Save and
' Delete pass the typed name to the project and refill the combo. On load every chapter starts out
' selected.
Imports yW5Lib
Imports BelroZa

Public Class frmExportCustom

	Private cProject As clsProject
	''' <summary>
	''' Starts True so the combo handler ignores selection changes until FillCombo has filled the
	''' combo once.
	''' </summary>
	Private SuppressUpdate As Boolean = True
	''' <summary>
	''' Each ID is stored with its own text as key, which lets the drop handlers test and remove
	''' entries by the dropped string.
	''' </summary>
	Private colExpIDs As New clsCollection(Of Integer)

	Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
		If txtExportName.Text.Length = 0 Then
			MsgBox("Please set the export name first")
			Exit Sub
		End If
		' Saves the current selection under the typed name, then refills the combo so a new name
		' appears in it.
		cProject.StoreCustomExport(txtExportName.Text, colExpIDs, txtExportFilename.Text, "", False, False)
		FillCombo()
	End Sub

	Private Sub cmdDelete_Click(sender As Object, e As System.EventArgs) Handles cmdDelete.Click
		If txtExportName.Text.Length = 0 Then
			MsgBox("Please set the export name first")
			Exit Sub
		End If
		cProject.DeleteCustomExport(txtExportName.Text)
		FillCombo()
	End Sub

	Private Sub cmbSaved_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbSaved.SelectedIndexChanged
		Dim cExp As clsExport
		Dim intExpID As Integer

		If Not SuppressUpdate Then
			' Only an ID above zero counts as a match; any other result leaves the form unchanged.
			intExpID = cProject.cExports.IDByTitle(cmbSaved.SelectedItem.ToString())
			If intExpID > 0 Then
				cExp = cProject.cExports.ByID(intExpID)
				txtExportName.Text = cExp.Title
				txtExportFilename.Text = cExp.Filename
				colExpIDs.Clear()
				' Empty entries are skipped, and each remaining entry is converted with CInt and
				' keyed by its own text, as on a drop.
				For Each strID As String In cExp.AKAArray
					If strID.Length > 0 Then
						colExpIDs.Add(CInt(strID), strID)
					End If
				Next
				FillLists()
			End If
		End If
	End Sub

	Private Sub lstExport_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstExport.DragDrop
		Dim intID As Integer
		Dim arrID As String()

		If e.Effect = DragDropEffects.Move Then
			' The payload is the tab-joined list from StartDrag, so "3<tab>7<tab>" splits into
			' "3", "7" and a trailing empty piece that is skipped.
			arrID = Strings.Split(e.Data.GetData(DataFormats.Text), vbTab)
			For Each strID As String In arrID
				If strID.Length > 0 Then
					If Not Integer.TryParse(strID, intID) Then Continue For
					If cProject.Chapters.Contains(intID) Then
						If Not colExpIDs.Contains(strID) Then
							colExpIDs.Add(intID, strID)
						End If
					End If
				End If
			Next
			FillLists()
		End If
	End Sub

	Private Sub StartDrag(ByRef List As ListView)
		Dim IDList As String = ""
		Dim intID As Integer
		For Each item As ListViewItem In List.SelectedItems
			' Name holds the chapter ID that FillLists stored on the item.
			intID = CType(item.Name, Integer)
			IDList &= intID & vbTab
		Next
		' Move is the effect that both DragOver handlers set and that both drop handlers require
		' before acting.
		DoDragDrop(New DataObject(DataFormats.StringFormat, IDList), DragDropEffects.Move)
	End Sub

	Private Sub frmExportCustom_Load(sender As Object, e As System.EventArgs) Handles Me.Load
		For Each cChapter As yW5Lib.clsChapter In cProject.Chapters
			colExpIDs.Add(cChapter.ID, cChapter.ID)
		Next
		FillCombo()
		FillLists()
	End Sub

	Private Sub FillLists()
		Dim lviTemp As ListViewItem

		lstExport.Items.Clear()
		lstDoNotExport.Items.Clear()
		' Walking the project's chapters keeps both lists in chapter order, whatever order the IDs
		' were added in.
		For Each cChapter As yW5Lib.clsChapter In cProject.Chapters
			If colExpIDs.Contains(cChapter.ID) Then
				lviTemp = lstExport.Items.Add(cChapter.Title)
			Else
				lviTemp = lstDoNotExport.Items.Add(cChapter.Title)
			End If
			lviTemp.Name = cChapter.ID
		Next
	End Sub


	Public Sub New(ByRef Project As yW5Lib.clsProject)
		InitializeComponent()
		cProject = Project
	End Sub

	Private Sub lstExport_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstExport.DragOver
		If (e.Data.GetDataPresent(DataFormats.StringFormat, False)) Then
			e.Effect = DragDropEffects.Move
		End If
	End Sub

	Private Sub lstExport_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lstExport.ItemDrag
		If e.Button = MouseButtons.Left Then StartDrag(lstExport)
	End Sub

	Private Sub lstDoNotExport_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstDoNotExport.DragDrop
		Dim intID As Integer
		Dim arrID As String()

		If e.Effect = DragDropEffects.Move Then
			arrID = Strings.Split(e.Data.GetData(DataFormats.Text), vbTab)
			For Each strID As String In arrID
				If strID.Length > 0 Then
					If Not Integer.TryParse(strID, intID) Then Continue For
					If cProject.Chapters.Contains(intID) Then
						' Removes by the string key, which matches the key used when the ID was
						' added.
						If colExpIDs.Contains(strID) Then
							colExpIDs.Remove(strID)
						End If
					End If
				End If
			Next
			FillLists()
		End If
	End Sub

	Private Sub lstDoNotExport_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lstDoNotExport.DragOver
		If (e.Data.GetDataPresent(DataFormats.StringFormat, False)) Then
			e.Effect = DragDropEffects.Move
		End If
	End Sub

	Private Sub lstDoNotExport_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lstDoNotExport.ItemDrag
		If e.Button = MouseButtons.Left Then StartDrag(lstDoNotExport)
	End Sub

	Private Sub lstExport_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstExport.SelectedIndexChanged
	End Sub

	Private Sub FillCombo()
		' Clearing and refilling the combo raises selection events, which must not load an export.
		SuppressUpdate = True
		cmbSaved.Items.Clear()
		For Each cExp As clsExport In cProject.cExports
			cmbSaved.Items.Add(cExp.Title)
		Next
		SuppressUpdate = False
	End Sub

End Class
