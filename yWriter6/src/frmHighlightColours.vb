Imports SJVars

Public Class frmHighlightColours

    Private Sub frmHighlightColours_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillList()
    End Sub

    ''' <summary>
    ''' Reads the saved colours in order from keys HighlightColour1, HighlightColour2 and so on,
    ''' stopping at the first key that returns Color.Empty, so numbering must stay unbroken for
    ''' later colours to load.
    ''' </summary>
    Private Sub FillList()
        ListView1.Items.Clear()
        Dim HighlightColour As Color
        Dim Count As Integer = 0
        Do
            Count += 1
            HighlightColour = clsShared.cSettings.sGet("HighlightColour" & Count, Color.Empty)
            If HighlightColour <> Color.Empty Then
                AddColourToList(HighlightColour)
            End If
        Loop Until HighlightColour = Color.Empty

        ' With nothing saved, yellow is offered as the single default so the list is never empty
        ' when shown.
        If ListView1.Items.Count = 0 Then
            AddColourToList(Color.Yellow)
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing anything, so changes made in the list are dropped.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
        Application.DoEvents()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        SaveHighlightColours()
        Me.Close()
        Application.DoEvents()
    End Sub

    Private Sub SaveHighlightColours()
        ' Clearing every HighlightColour key first stops stale higher-numbered entries from a
        ' longer earlier list being read back by FillList.
        clsShared.cSettings.DeleteSettingsStartingWith("HighlightColour")
        Dim Count As Integer = 0
        For Each ListItem As ListViewItem In ListView1.Items
            Count += 1
            clsShared.cSettings.sSet("HighlightColour" & Count, ListItem.BackColor)
        Next
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim NewColour As Color = ColorDialog1.Color
            AddColourToList(NewColour)
        End If
    End Sub

    Private Sub AddColourToList(ByVal NewColour As Color)
        Dim lvi As ListViewItem
        ' The label number is the item count plus one, e.g. adding to two items gives "Highlight
        ' Colour 3".
        lvi = ListView1.Items.Add("Highlight Colour " & ListView1.Items.Count + 1)
        lvi.BackColor = NewColour
        lvi.Tag = NewColour.ToArgb
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If
        ColorDialog1.Color = ListView1.FocusedItem.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Editing removes the item and appends the new colour, so an edited colour moves to
            ' the end of the list and takes the next label.
            ListView1.Items.RemoveAt(ListView1.FocusedItem.Index)
            Dim NewColour As Color = ColorDialog1.Color
            AddColourToList(NewColour)
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If ListView1.FocusedItem Is Nothing Then
            Exit Sub
        End If
        ListView1.Items.RemoveAt(ListView1.FocusedItem.Index)
    End Sub

End Class
