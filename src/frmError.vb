Public Class frmError
    Private bMoving As Boolean = False
    Private xStart, yStart As Int16, LeftStart, TopStart As Int16


    'Hide if ESC Key Pressed
    Private Sub frmError_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If

    End Sub
    'Code to implement moving the form by clicking on the header and dragging
    Private Sub pnlHeader_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseDown
        'Get current mouse position and Form.Left and Form.Top at time of MouseDown

        xStart = MousePosition.X
        ' MousePosition is in screen coordinates, unlike e.X, so it stays valid while the form
        ' moves under the cursor.
        yStart = MousePosition.Y


        LeftStart = Me.Left
        TopStart = Me.Top
        bMoving = True
    End Sub
    Private Sub pnlHeader_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseUp
        bMoving = False
    End Sub

    Private Sub pnlHeader_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHeader.MouseMove
        'Get current mouse position and subtract value at MouseDown
        'i.e. we calculate the distance moved at the Mouse X and Y 
        'then we take away the value of the Form.Left and Form.Top at 
        'the time the MouseDown happened. 
        'Finally we add this to the Form.Left/Form.Top property at the time of MouseDown so the 
        'form is displayed aligned to its' starting point relative to the cursor.

        If bMoving Then
            ' The new position is the start position plus the mouse travel, e.g. Left 100, pressed
            ' at X 150, now at 170 gives 100 - (150 - 170) = 120.
            Me.Left = LeftStart - (xStart - MousePosition.X)
            Me.Top = TopStart - (yStart - MousePosition.Y)
        End If
    End Sub


    ''' <summary>
    ''' The header label covers most of the header panel, so it needs the same drag handling to be
    ''' grabbed by its text.
    ''' </summary>
    Private Sub lblHeader_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeader.MouseDown
        xStart = MousePosition.X
        yStart = MousePosition.Y
        LeftStart = Me.Left
        TopStart = Me.Top
        bMoving = True
    End Sub

    Private Sub lblHeader_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeader.MouseMove
        If bMoving Then
            Me.Left = LeftStart - (xStart - MousePosition.X)
            Me.Top = TopStart - (yStart - MousePosition.Y)
        End If
    End Sub

    Private Sub lblHeader_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeader.MouseUp
        bMoving = False
    End Sub
    'Close button clicked
    Private Sub lblClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClose.Click
        ' A borderless form has no title bar close box, so this label stands in for it.
        Me.Hide()
    End Sub
    'Cancel button clicked
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

End Class
