''' <summary>
''' Lists the URL entries of the current search form's second pane (Panes(1)) as rows of a checked
''' list view, so the user can untick providers before SaveSearchProviders runs. Init clears and
''' rebuilds the rows each time it is called, ticks every row and selects the first, so it must run
''' before each showing. ProviderChecked reads a row's tick back by the provider name held in the
''' row's second column.
''' </summary>
Public Class frmChooseProviders

    Public Sub Init()
        Dim oItem As ListViewItem
        Dim oURL As SearchForms.URLEntry
        Try
            Me.lvwProviders.Items.Clear()
            For Each oURL In CurrentSearchForm.Panes(1).URLs
                ' The first column is left empty, so the name goes into subitem 1, which is where
                ' ProviderChecked looks for it.
                oItem = Me.lvwProviders.Items.Add("")
                oItem.SubItems.Add(oURL.Name)
                oItem.Checked = True
            Next
            If Me.lvwProviders.Items.Count > 0 Then Me.lvwProviders.Items.Item(0).Selected = True
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub frmChooseProviders_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            Me.pnlProviders.Size = New Size(Me.Width - 16, Me.Height - 78)
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Function ProviderChecked(ByVal ProviderName As String)
        Dim oItem As ListViewItem
        Try
            For Each oItem In Me.lvwProviders.Items
                ' Names must match exactly, and with duplicate names the first row wins. If no row
                ' matches, or an error is logged, the function falls through to False.
                If oItem.SubItems.Item(1).Text = ProviderName Then
                    Return oItem.Checked
                End If
            Next
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
        Return False
    End Function

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Try
            ' Saving runs before the dialog ends, so if it throws, the dialog stays open. Setting
            ' DialogResult ends ShowDialog and enables the main window again; Hide alone does not.
            Call SaveSearchProviders()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub

End Class
