Imports GasFinder

''' <summary>
''' Jobs 14 and 18: the About box, and moving and resizing the borderless window by its own
''' mouse handlers.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub AboutShowsTheProgramsTextWithTheSitesAddresses()
        Dim Form As frmGasFinder = Main()
        Dim Shown As String = OnUI(Function()
                                       Form.tsmAbout.PerformClick()
                                       ' frmAbout is the default instance from My.Forms, the same
                                       ' instance the menu item shows.
                                       Dim About As frmAbout = Global.GasFinder.My.MyProject.Forms.frmAbout
                                       Assert.True(About.Visible)
                                       Dim Text As String = About.rtfAbout.Text
                                       ' OK is clicked before returning, so the box is hidden
                                       ' again when the lambda ends.
                                       About.btnOK.PerformClick()
                                       Return Text
                                   End Function)
        Assert.Contains("GasFinder looks up gas prices near a zip code", Shown)
        ' The site addresses are part of the text the box shows.
        Assert.Contains("Pump Prices: http://localhost:8077/pump/", Shown)

        ' A link keeps the window on top while the outside browser opens (here it cannot start),
        ' and only for a while.
        OnUI(Sub() Raise(Global.GasFinder.My.MyProject.Forms.frmAbout.rtfAbout, "OnLinkClicked", New LinkClickedEventArgs("http://localhost:8077/pump/")))
        ' TopMost is read right after the link event, while it is still set.
        Assert.True(OnUI(Function() Form.TopMost))
        ' WaitFor's second argument sets the polling limit within which TopMost must clear again.
        Assert.True(WaitFor(Function() Not Form.TopMost, 5), "The window stayed on top.")

        ' Closing only hides the box, but it lets the Windows session end.
        Dim Close = Function(Reason As CloseReason) OnUI(Function()
                                                             Dim About As frmAbout = Global.GasFinder.My.MyProject.Forms.frmAbout
                                                             About.Show()
                                                             ' The result reads as cancelled, then visible: a
                                                             ' user close must be cancelled and hide the box,
                                                             ' while a Windows shutdown must not be cancelled.
                                                             Return CloseCancelled(About, Reason) & " " & About.Visible
                                                         End Function)
        Assert.Equal("True False", Close(CloseReason.UserClosing))
        Assert.Equal("False True", Close(CloseReason.WindowsShutDown))
        ' The box is hidden so it does not stay up during later tests.
        OnUI(Sub() Global.GasFinder.My.MyProject.Forms.frmAbout.Hide())
    End Sub

    <Fact>
    Public Sub DraggingTheTopBarMovesTheWindowAndDraggingTheGripResizesIt()
        Dim Form As frmGasFinder = Main()
        ' The starting bounds, compared against below and restored in Finally.
        Dim Start As Drawing.Rectangle = OnUI(Function() Form.Bounds)
        Dim Drag = Sub(Target As Control, Across As Integer, Down As Integer)
                       OnUI(Sub()
                                ' The cursor's screen position is set before mouse down and moved
                                ' before mouse move. The drag distance comes from that position,
                                ' not from coordinates in the events.
                                Cursor.Position = New Drawing.Point(300, 300)
                                Mouse(Target, "OnMouseDown", MouseButtons.Left)
                                Cursor.Position = New Drawing.Point(300 + Across, 300 + Down)
                                Mouse(Target, "OnMouseMove", MouseButtons.Left)
                                Mouse(Target, "OnMouseUp", MouseButtons.Left)
                            End Sub)
                   End Sub
        Try
            ' Dragging the top bar 30 across and 20 down must move the window by exactly that,
            ' leaving its size unchanged.
            Drag(Form.pbTop, 30, 20)
            Assert.Equal(New Drawing.Rectangle(Start.X + 30, Start.Y + 20, Start.Width, Start.Height), OnUI(Function() Form.Bounds))
            ' Dragging the grip 50 across and 40 down must grow the window by that much, keeping
            ' the position from the earlier move.
            Drag(Form.pnlResizer, 50, 40)
            Assert.Equal(New Drawing.Rectangle(Start.X + 30, Start.Y + 20, Start.Width + 50, Start.Height + 40), OnUI(Function() Form.Bounds))
            ' The grip keeps to the new right edge.
            Assert.Equal(Start.Width + 50 - 4, OnUI(Function() Form.pnlResizer.Right))
        Finally
            ' The window is put back at its starting place and size for later tests.
            OnUI(Sub() Form.Bounds = Start)
        End Try
    End Sub

End Class
