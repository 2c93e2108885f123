''' <summary>
''' Edits a variable collection handed in through DisplayVar, which must be called first because
''' cVars is set only there. The list shows each variable by Title, sorted. Selecting one loads its
''' title, rich-text value and export condition into the editors. Add/Update and Okay write the
''' editors back into a listed variable with that title, or else add a new one to cVars. Delete
''' removes the selected variables by ID and rebuilds the list.
''' </summary>
Public Class frmEditVariables

    Private cVars As yW5Lib.clsVars

    Public Sub DisplayVar(ByVal VarClass As yW5Lib.clsVars, ByVal Title As String)
        Me.Text = Title
        cVars = VarClass
        FillList()

    End Sub

    Private Sub FillList()
        ListVar.Items.Clear()
        'fill up the List
        For Each var As yW5Lib.clsVar In cVars
            ListVar.Items.Add(var)
        Next
        'fill up the Combo

        cmbCond.Items.Clear()
        ' These strings are saved as AKA and later matched exactly with FindStringExact, so they
        ' act as the stored condition values.
        cmbCond.Items.Add("N/A")
        cmbCond.Items.Add("Only for custom exports")
        cmbCond.Items.Add("Only when exporting to ebook")
        cmbCond.Items.Add("Only when exporting to LaTeX")
        cmbCond.Items.Add("Only when exporting to Html")
        cmbCond.Items.Add("Only when exporting to Rtf")

    End Sub

    Private Sub ListVar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListVar.SelectedIndexChanged
        Try
            Dim CurVar As yW5Lib.clsVar
            ' When the selection is cleared, SelectedItem is Nothing and CurVar.Title throws; the
            ' outer Try swallows that, so the editors keep their previous contents.
            CurVar = ListVar.SelectedItem

            txtVariable.Text = CurVar.Title
            Try
                ' A value that is not valid RTF makes the Rtf setter throw, so it is shown as
                ' plain text instead.
                txtValue.Rtf = CurVar.DescText
            Catch ex As Exception
                txtValue.Text = CurVar.DescText
            End Try

            ' When Tags is not "1", the combo keeps whatever selection it already had.
            If CurVar.Tags = "1" Then
                chkConditional.Checked = True
                Dim index As Integer
                ' An AKA that is not in the list gives -1, which leaves the current selection
                ' unchanged.
                index = cmbCond.FindStringExact(CurVar.AKA)
                If index >= 0 Then
                    cmbCond.SelectedIndex = index
                End If
            Else
                chkConditional.Checked = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdAddUpdate_Click(sender As Object, e As EventArgs) Handles cmdAddUpdate.Click
        AddUpdate()
    End Sub

    Private Sub AddUpdate()
        If txtVariable.Text.Trim <> "" Then
            Dim bExists As Boolean
            bExists = False
            For Each v As yW5Lib.clsVar In ListVar.Items
                ' The match is exact, so it is case-sensitive and untrimmed: "Name " differs from
                ' "Name". Every item that matches is updated.
                If v.Title = txtVariable.Text Then
                    SaveVar(v)
                    bExists = True
                End If
            Next
            If bExists = False Then
                Dim NewVar As New yW5Lib.clsVar
                NewVar.Title = txtVariable.Text
                SaveVar(NewVar)
                ' The new variable is listed only when Added returns True.
                If cVars.Added(NewVar) Then
                    ListVar.Items.Add(NewVar)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the editor's RTF, "1" or "0" for the conditional box, and the combo text as AKA, even
    ''' when the box is unchecked.
    ''' </summary>
    Private Sub SaveVar(ByRef cVar As yW5Lib.clsVar)
        cVar.DescText = txtValue.Rtf
        If chkConditional.Checked Then
            cVar.Tags = "1"
        Else
            cVar.Tags = "0"
        End If
        cVar.AKA = cmbCond.Text

    End Sub

    Private Sub frmVar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListVar.DisplayMember = "Title"
        ListVar.Sorted = True
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim x As Integer
        Dim cv As yW5Lib.clsVar
        For x = 0 To ListVar.SelectedItems.Count - 1
            cv = ListVar.SelectedItems(x)
            cVars.RemoveByID(cv.ID)
        Next
        ' Rebuilding also clears and refills the combo, which drops its selection.
        FillList()
        txtVariable.Text = ""
        txtValue.Text = ""
    End Sub

    Private Sub cmdOkay_Click(sender As Object, e As EventArgs) Handles cmdOkay.Click
        ' Pending edits are saved before closing, so Okay never loses the current entry.
        AddUpdate()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub chkConditional_CheckedChanged(sender As Object, e As EventArgs) Handles chkConditional.CheckedChanged
        If chkConditional.Checked Then
            cmbCond.Enabled = True
        Else
            cmbCond.Enabled = False
        End If
    End Sub
End Class
