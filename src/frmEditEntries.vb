''' <summary>
''' Lets the user remove the selected list entries or clear them all, then confirm with OK.
''' </summary>
Public Class frmEditEntries

    'Purpose selects and removes the selected items from search list

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click

        Dim i As Int16, current As Int16

        current = lstEntries.SelectedIndex

        If lstEntries.SelectedItems.Count = 0 Then
            MsgBox("No items have been selected for removal")
        Else
            ' Removing from the highest selected index down keeps the lower indices valid; with 1
            ' and 3 selected out of five items, it removes 3, then 1.
            For i = lstEntries.SelectedIndices.Count - 1 To 0 Step -1
                lstEntries.Items.RemoveAt(lstEntries.SelectedIndices(i))
            Next
        End If

        ' Reselects the old first-selected position (index 1 of the three left here), otherwise
        ' the last item, or -1 once the list is empty.
        If current < lstEntries.Items.Count Then
            lstEntries.SelectedIndex = current
        Else
            lstEntries.SelectedIndex = lstEntries.Items.Count - 1
        End If

    End Sub
    'Purpose clear all entries from List
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click

        lstEntries.Items.Clear()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        DialogResult = DialogResult.OK
        Me.Hide()

    End Sub
End Class
