' Dialog for choosing or deleting a saved search result. The Enter key, a double-click and the OK
' button all go through AcceptEntries, which needs a selected item. It then sets DialogResult to
' OK and hides the form rather than closing it, so lvwResults keeps the selection. Deleting
' removes the file named by the selected item's Tag and then reselects an item by position.
Partial Public Class frmOpenSearch

    Private Sub frmOpenSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    ' Suppressing the key press stops Enter from also reaching the focused
                    ' control.
                    e.SuppressKeyPress = True
                    AcceptEntries()
            End Select

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub lvwResults_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwResults.DoubleClick
        Try
            AcceptEntries()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnDeleteResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteResults.Click
        Dim idx As Short
        Try
            If lvwResults.SelectedItems.Count = 0 Then
                MsgBox("No Saved Results are selected")
            ElseIf Dir(lvwResults.SelectedItems(0).Tag) <> Nothing Then
                idx = lvwResults.SelectedIndices(0)
                Kill(lvwResults.SelectedItems(0).Tag)
                ShowSavedResults(lvwResults)

                ' After ShowSavedResults runs, the same position is reselected, or the new last
                ' item if the deleted one was last: deleting index 2 of 3 leaves 2 items, so index
                ' 1 is selected.
                If idx < lvwResults.Items.Count Then
                    lvwResults.Items(idx).Selected = True
                ElseIf lvwResults.Items.Count > 0 Then
                    lvwResults.Items(lvwResults.Items.Count - 1).Selected = True
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            AcceptEntries()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub AcceptEntries()
        Try
            If lvwResults.SelectedItems.Count = 0 Then
                MsgBox("No Saved Search Results are selected")
                Exit Sub
            End If

            ' The form is hidden rather than closed, so the caller can still read the selected
            ' item after the dialog returns OK.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub
End Class
