' Asks for a name to save search results under, and accepts it only if it is usable. Pressing
' Enter and clicking OK both run the same check, which rejects blank names and names whose .xml
' file already exists in the searches folder.
Imports System.Windows.Forms

Public Class frmSaveSearch

    Private Sub frmSaveSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try

            Select Case e.KeyCode
                Case Windows.Forms.Keys.Enter
                    ' Suppressing the key stops the focused control from also acting on Enter.
                    e.Handled = True
                    e.SuppressKeyPress = True
                    TestExit()

            End Select
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            TestExit()

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub TestExit()
        Try

            Dim sFileName As String
            sFileName = Trim(txtName.Text)
            ' A name of only spaces trims to empty and is rejected here.
            If Len(sFileName) = 0 Then
                MsgBox("The Search Results cannot be saved without a name")
                Exit Sub
            Else
                sFileName = sSearchesPath & FixFileName(sFileName) & ".xml"
                ' Dir returns an empty string when no file matches, so any other result means the
                ' name is taken.
                If Dir(sFileName) <> vbNullString Then
                    MsgBox("That name is already in use")
                    Exit Sub
                Else
                    ' DialogResult is set only on success, so after a rejection the dialog stays
                    ' open for another try.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Hide()
                End If

            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub


End Class
