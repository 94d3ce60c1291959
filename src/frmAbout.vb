''' <summary>
''' Closing is cancelled and the form hidden, so the same instance can be shown again; only an
''' application exit or the end of the Windows session lets it really close.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            Me.rtfAbout.Size = New Size(Me.Width - 24, Me.Height - 80)
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub frmAbout_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso e.CloseReason <> CloseReason.WindowsShutDown Then
                e.Cancel = True
                Me.Hide()
            End If
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.Hide()
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The clicked link text is passed unchanged to the main form's TakeDefaultAction.
    ''' </summary>
    Private Sub rtfAbout_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtfAbout.LinkClicked
        Try
            Call frmGasFinder.TakeDefaultAction(e.LinkText)
        Catch ex As Exception
            Call LogError(ex, Nothing, Nothing)
        End Try
    End Sub
End Class
