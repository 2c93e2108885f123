''' <summary>
''' Edits a clsVars collection through a list box and two text boxes. DisplayVar stores the
''' collection, and FillList copies it into the list. Selecting an item loads its title and
''' description into the text boxes. AddUpdate writes the text boxes back, and Delete removes items
''' by ID and rebuilds the list.
''' </summary>
Public Class frmEditVariables

    Private cVars As clsVars

    Public Sub DisplayVar(VarClass As clsVars, Title As String)

        Me.Text = Title
        cVars = VarClass

        FillList()

    End Sub

    Private Sub FillList()
        ListVar.Items.Clear()

        For Each cVar As clsVar In cVars
            ListVar.Items.Add(cVar)
        Next


    End Sub

    Private Sub ListVar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListVar.SelectedIndexChanged
        'the active (selected) variable has been changed

        Dim sVar As clsVar

        ' SelectedItem is Nothing when the selection clears, for example after FillList empties
        ' the list.
        sVar = ListVar.SelectedItem
        If sVar Is Nothing Then Exit Sub
        txtVariable.Text = sVar.Title
        ' A description that is not valid RTF makes the Rtf setter throw, so it is shown as plain
        ' text instead.
        Try
            txtValue.Rtf = sVar.DescText
        Catch ex As Exception
            txtValue.Text = sVar.DescText
        End Try

    End Sub

    Private Sub cmdAddUpdate_Click(sender As Object, e As EventArgs) Handles cmdAddUpdate.Click
        AddUpdate()
    End Sub

    Private Sub AddUpdate()
        'check to see if it exists. if no, add

        Dim Found As Boolean
        Dim cv As clsVar

        ' A title that is blank or only whitespace is ignored, so no nameless variable is added.
        If txtVariable.Text.Trim = "" Then Exit Sub

        ' The loop does not stop at the first match, so every item with this exact, untrimmed
        ' title gets the new description.
        For Each cv In ListVar.Items

            If cv.Title = txtVariable.Text Then
                'found it, so set the description
                cv.DescText = txtValue.Rtf
                Found = True
            End If
        Next


        If Not Found Then
            'Add it
            Dim cvar As New clsVar

            cvar.Title = txtVariable.Text
            cvar.DescText = txtValue.Rtf

            ' The list only shows the new variable when Added returns True, which keeps it in step
            ' with the collection.
            If cVars.Added(cvar) Then ListVar.Items.Add(cvar)
        End If

    End Sub

    Private Sub frmVar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListVar.DisplayMember = "Title"
        ListVar.Sorted = True
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click

        Dim cvar As clsVar
        Dim i As Integer

        ' Items are removed from the collection only, so SelectedItems stays stable during the
        ' loop, and FillList then resyncs the list.
        For i = 0 To ListVar.SelectedItems.Count - 1
            cvar = CType(ListVar.SelectedItems(i), clsVar)
            cVars.RemoveByID(cvar.ID)
        Next

        FillList()

    End Sub

    Private Sub cmdOkay_Click(sender As Object, e As EventArgs) Handles cmdOkay.Click
        ' Pending text box edits are saved before hiding.
        AddUpdate()
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Hide()

    End Sub

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged

    End Sub
End Class
