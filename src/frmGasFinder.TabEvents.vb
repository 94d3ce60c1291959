' Drives a custom tab strip on the results area: standard tabs show a scrolled window of the
' 1-based AllTabs collection, bounded by FirstTab and LastTab, and list and left/right scroll
' buttons live in OuterTabs. Each tab panel is matched to its Tab by the name stored in the
' control's Tag, and ActiveTab holds the selected tab's name. Scrolling moves FirstTab, then
' MakeInnerTabs rebuilds InnerTabs and PaintTabs redraws every button and tab. Holding a scroll
' button repeats through tmrScrollTab. The list button opens a drop-down of all tabs that closes
' through tmrCloseTabList, and picking a hidden tab shifts the window to show it before it is
' activated.
Option Strict Off
Option Explicit On
Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

#Region "Tab Variables/Constants"
#End Region

    ''' <summary>
    ''' Restores a tab's look when the mouse leaves it; the active standard tab is left untouched so
    ''' it keeps its selected appearance.
    ''' </summary>
    Private Sub TabPanelMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' FindTab returns Nothing for an unknown tag, and reading TabType on Nothing then
            ' throws into the Catch below.
            Dim SelectedTab As frmGasFinder.Tab = FindTab(sender.tag)

            Select Case SelectedTab.TabType
                Case TabTypes.TT_STD
                    If SelectedTab.Name <> ActiveTab Then PaintTab(SelectedTab, False, False)
                    ' A new ToolTip is attached on each leave, carrying the full tab text on the
                    ' tab's first child control; the one before it is disposed.
                    SelectedTab.ToolTip.Dispose()
                    SelectedTab.ToolTip = Nothing
                    SelectedTab.ToolTip = New ToolTip
                    SelectedTab.ToolTip.SetToolTip(SelectedTab.Panel.Controls(0), SelectedTab.Text)
                Case TabTypes.TT_LIST
                    ' The list button is dimmed only when there are no tabs at all.
                    PaintScrollTab(ListName, False, AllTabs.Count = 0)
                Case TabTypes.TT_SCROLL_LEFT
                    ' The left scroll button is dimmed when the window already starts at the first
                    ' tab, e.g. FirstTab = 1 gives 1 < 2.
                    PaintScrollTab(ScrollLeftName, False, ((AllTabs.Count = 0) Or (FirstTab < 2)))
                Case TabTypes.TT_SCROLL_RIGHT
                    ' The right scroll button is dimmed once the window's last tab is the last tab
                    ' in AllTabs.
                    PaintScrollTab(ScrollRightName, False, ((AllTabs.Count = 0) Or (LastTab >= AllTabs.Count)))
            End Select
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mouse-down acts on tabs and buttons: it opens the list, scrolls one step, or activates a
    ''' standard tab.
    ''' </summary>
    Private Sub TabPanelMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try
            Dim SelectedTab As frmGasFinder.Tab = FindTab(sender.tag)

            Select Case SelectedTab.TabType
                Case TabTypes.TT_LIST
                    ' A single tab gives nothing to choose between, so the list only opens with
                    ' two or more tabs.
                    If AllTabs.Count > 1 Then
                        ' The drop-down is placed just under the list button by adding up the
                        ' offsets of the nested tab panels; the same point is later the
                        ' parent-relative location of pnlScrollListOuter inside pnlResultsMain.
                        ShowTabList(New System.Drawing.Point(pnlTabs.Left + pnlTabsOuter.Left + sender.Left + 2, pnlResultsMain.Top + pnlTabs.Top + pnlTabs.Height - 22))
                    End If
                Case TabTypes.TT_SCROLL_LEFT
                    If FirstTab > 1 Then
                        FirstTab = FirstTab - 1
                        MakeInnerTabs()
                        PaintTabs()
                        ' The direction is saved so tmrScrollTab_Tick keeps scrolling the same way
                        ' while the button is held.
                        TabScrollDir = -1
                        ' The first step happens at once here; the timer repeats it after its
                        ' current interval, 500 ms unless changed.
                        tmrScrollTab.Enabled = True
                    End If
                Case TabTypes.TT_SCROLL_RIGHT
                    If LastTab < AllTabs.Count Then
                        FirstTab = FirstTab + 1
                        MakeInnerTabs()
                        PaintTabs()
                        TabScrollDir = 1
                        tmrScrollTab.Enabled = True
                    End If
                Case TabTypes.TT_STD
                    If SelectedTab.Name <> ActiveTab Then ChangeActiveTab(SelectedTab)
            End Select
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' ActiveTab is switched before the old tab is repainted, so by the time the old tab is drawn
    ''' it is no longer the active one.
    ''' </summary>
    Private Sub ChangeActiveTab(ByVal NewTab As Tab)

        Try
            For Each OldTab As Tab In InnerTabs
                If OldTab.Name = ActiveTab Then
                    ActiveTab = NewTab.Name
                    PaintTab(OldTab, False, False)
                    Exit For
                End If
            Next
            ' Set again because the old active tab may not be among InnerTabs (for example
            ' scrolled out of view), in which case the loop never assigns it.
            ActiveTab = NewTab.Name
            ShowResults("ChangeActiveTab")
            PaintTab(NewTab, False, False)
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the Tab overload, but the new tab is picked by its 1-based position in AllTabs.
    ''' </summary>
    Private Sub ChangeActiveTab(ByVal NewTabNumber As Short)

        Try
            Dim NewTab As Tab = AllTabs(NewTabNumber)
            For Each OldTab As Tab In InnerTabs
                If OldTab.Name = ActiveTab Then
                    ActiveTab = NewTab.Name
                    ' Collection.Contains tests for the name as a key, so the old tab is only
                    ' repainted while it is still keyed in AllTabs.
                    If AllTabs.Contains(OldTab.Name) Then PaintTab(OldTab, False, False)
                    Exit For
                End If
            Next
            ActiveTab = NewTab.Name
            ShowResults("ChangeActiveTab (by Number)")
            PaintTab(NewTab, False, False)
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ends auto-repeat scrolling when the button is released and restores the 500 ms delay that
    ''' comes before repeating starts.
    ''' </summary>
    Private Sub ScrollTabMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try
            Dim SelectedTab As frmGasFinder.Tab = FindTab(sender.Tag)
            Select Case SelectedTab.TabType
                Case TabTypes.TT_SCROLL_LEFT
                    tmrScrollTab.Enabled = False
                    tmrScrollTab.Interval = 500
                Case TabTypes.TT_SCROLL_RIGHT
                    tmrScrollTab.Enabled = False
                    tmrScrollTab.Interval = 500
            End Select
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Repeats a scroll step while the button is held; after the first tick the interval drops to
    ''' 200 ms so scrolling speeds up.
    ''' </summary>
    Private Sub tmrScrollTab_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrScrollTab.Tick

        Try
            If MouseButtons.Left Then
                tmrScrollTab.Interval = 200
                If TabScrollDir = -1 Then
                    If FirstTab > 1 Then
                        FirstTab = FirstTab - 1
                        MakeInnerTabs()
                        PaintTabs()
                    Else
                        ' The window has reached the first tab, so repeating stops and the initial
                        ' delay is restored.
                        tmrScrollTab.Enabled = False
                        tmrScrollTab.Interval = 500
                    End If
                Else
                    If LastTab < AllTabs.Count Then
                        FirstTab = FirstTab + 1
                        MakeInnerTabs()
                        PaintTabs()
                    Else
                        ' The window's last tab is the last one in AllTabs, so repeating stops.
                        tmrScrollTab.Enabled = False
                        tmrScrollTab.Interval = 500
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    Private Sub SetFirstTabActive()

        Try
            If InnerTabs.Count > 0 Then
                ' This local FirstTab hides the form's FirstTab field in this method; InnerTabs is
                ' a 1-based Collection, so index 1 is the leftmost shown tab.
                Dim FirstTab As Tab = InnerTabs(1)
                ActiveTab = FirstTab.Name
                PaintTab(FirstTab, False, False)
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Searches the shown tabs first, then the list and scroll buttons. Nothing means the name is
    ''' not on screen, which callers use to tell scrolled-out tabs from shown ones.
    ''' </summary>
    Private Function FindTab(ByVal Name As String) As Tab

        Try
            For Each TabPage As Tab In InnerTabs
                If TabPage.Name = Name Then
                    Return TabPage
                End If
            Next
            For Each TabPage As Tab In OuterTabs
                If TabPage.Name = Name Then
                    Return TabPage
                End If
            Next
            Return Nothing
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Searches only the given collection, with no fallback to OuterTabs.
    ''' </summary>
    Private Function FindTab(ByVal Name As String, ByVal Tabs As Collection) As Tab

        Try
            For Each TabPage As Tab In Tabs
                If TabPage.Name = Name Then
                    Return TabPage
                End If
            Next
            Return Nothing
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the 1-based position in AllTabs; 0 means not found, since 0 is never a valid
    ''' Collection index.
    ''' </summary>
    Private Function FindTabIndex(ByVal Name As String) As Short

        Try
            For TabNumber As Short = 1 To AllTabs.Count
                Dim TabPage As Tab = AllTabs(TabNumber)
                If TabPage.Name = Name Then
                    Return TabNumber
                End If
            Next
            Return 0
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the drop-down with one 18-pixel label per tab in AllTabs, stacked top to bottom.
    ''' For example, 5 tabs give labels at 0, 18, 36, 54 and 72 and an inner height of 90.
    ''' </summary>
    Private Sub ShowTabList(ByVal Location As System.Drawing.Point)

        Dim ObjectTop As Short = 0
        Dim TextGraphics As System.Drawing.Graphics = pnlScrollListInner.CreateGraphics

        Try
            ' Disposing a label also takes it out of the list.
            Do While pnlScrollListInner.Controls.Count > 0
                pnlScrollListInner.Controls(0).Dispose()
            Loop
            pnlScrollListInner.Controls.Clear()
            ' Height is rebuilt from zero as labels are added, so the panel always matches the
            ' current tab count.
            pnlScrollListInner.Height = 0
            For TabNumber As Short = 1 To AllTabs.Count
                Dim SelectedTab As frmGasFinder.Tab = AllTabs(TabNumber)
                Dim TabLabel As New Label

                With TabLabel
                    .Tag = SelectedTab.Name
                    .Width = pnlScrollListInner.Width
                    .Height = 18
                    .TextAlign = ContentAlignment.MiddleLeft
                    ' Shown tabs are shaded LightSteelBlue and scrolled-out tabs WhiteSmoke;
                    ' TabListLabelMouseLeave repeats this rule to undo the hover colour.
                    If FindTab(SelectedTab.Name) Is Nothing Then
                        .BackColor = System.Drawing.Color.WhiteSmoke
                        .ForeColor = System.Drawing.Color.Black
                    Else
                        .BackColor = System.Drawing.Color.LightSteelBlue
                        .ForeColor = System.Drawing.Color.Black
                    End If
                    ' The active tab is marked by underlining its label.
                    If SelectedTab.Name = ActiveTab Then .Font = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Underline)
                    ' The leading space gives a small left margin, and FitString trims the text to
                    ' the label width using the panel's Graphics.
                    .Text = FitString(TextGraphics, .Font, " " & SelectedTab.Text, pnlScrollListInner.Width)
                End With

                AddHandler TabLabel.MouseEnter, AddressOf TabListLabelMouseEnter
                AddHandler TabLabel.MouseLeave, AddressOf TabListLabelMouseLeave
                AddHandler TabLabel.MouseClick, AddressOf TabListLabelClick

                pnlScrollListInner.Controls.Add(TabLabel)
                TabLabel.Top = ObjectTop
                ObjectTop = ObjectTop + TabLabel.Height
                pnlScrollListInner.Height = ObjectTop

            Next
            ' When the list would run past the space left below Location (less a 36-pixel margin),
            ' the outer panel is clipped to that space and made wider than the inner panel.
            ' Otherwise it is 2 pixels larger than the inner panel both ways.
            If pnlScrollListInner.Top + pnlScrollListInner.Height > (Me.Height - Location.Y - 36) Then
                pnlScrollListOuter.Height = (Me.Height - Location.Y - 36)
                pnlScrollListOuter.Width = pnlScrollListInner.Left + pnlScrollListInner.Width + 19
            Else
                pnlScrollListOuter.Height = (pnlScrollListInner.Height + 2)
                pnlScrollListOuter.Width = pnlScrollListInner.Width + 2
            End If
            pnlScrollListOuter.Parent = pnlResultsMain
            pnlScrollListOuter.Location = Location
            pnlScrollListOuter.Visible = True
            pnlScrollListOuter.BringToFront()
            Dim MouseLocation As System.Drawing.Point = pnlScrollListOuter.PointToScreen(New System.Drawing.Point(0, 0))
            ' The cursor is moved 10 pixels inside the list so it starts over a label; leaving the
            ' list then goes through the label leave handler and the close timer.
            System.Windows.Forms.Cursor.Position = New System.Drawing.Point(MouseLocation.X + 10, MouseLocation.Y + 10)
            ' Disposed only when no exception occurs; in the Catch path the Graphics object is not
            ' disposed here.
            TextGraphics.Dispose()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hovering a label stops the close timer so the list stays open while the mouse is on it.
    ''' </summary>
    Private Sub TabListLabelMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim LabelSender As Label = sender

        Try
            tmrCloseTabList.Enabled = False
            With LabelSender
                .BackColor = System.Drawing.Color.Navy
                .ForeColor = System.Drawing.Color.White
            End With
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moving from one label to the next fires this leave and then the next label's enter, which
    ''' turns the timer off again; so the timer only runs on once the mouse has left every label.
    ''' </summary>
    Private Sub TabListLabelMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim LabelSender As Label = sender

        Try
            With LabelSender
                If FindTab(.Tag) Is Nothing Then
                    .BackColor = System.Drawing.Color.WhiteSmoke
                    .ForeColor = System.Drawing.Color.Black
                Else
                    .BackColor = System.Drawing.Color.LightSteelBlue
                    .ForeColor = System.Drawing.Color.Black
                End If
            End With
            'Collapse list
            tmrCloseTabList.Enabled = True
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking a shown tab just activates it. Clicking a scrolled-out tab moves the window so that
    ''' tab comes first, keeping the same width, then activates it.
    ''' </summary>
    Private Sub TabListLabelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim TabNumber As Short

        Try
            'Collapse List
            pnlScrollListOuter.Visible = False
            Dim NewTab As frmGasFinder.Tab = FindTab(sender.tag)

            If Not NewTab Is Nothing Then
                'Clicked on a visible tab
                If NewTab.Name <> ActiveTab Then ChangeActiveTab(NewTab)
            Else
                'Clicked on an invisible tab
                For TabNumber = 1 To AllTabs.Count
                    ' The loop stops at the tab whose name matches the label's Tag, leaving
                    ' TabNumber at its 1-based position.
                    NewTab = AllTabs(TabNumber)
                    If NewTab.Name = sender.Tag Then Exit For
                Next
                If Not NewTab Is Nothing Then
                    ' The window keeps its span. For example, with 10 tabs and a window 3..6 (span
                    ' 3), clicking tab 9 gives 9..12, and the loop below shifts it back to 7..10.
                    Dim TabRange As Short = LastTab - FirstTab
                    FirstTab = TabNumber
                    LastTab = FirstTab + TabRange
                    Do While FirstTab > 1 And LastTab > AllTabs.Count
                        FirstTab = FirstTab - 1
                        LastTab = LastTab - 1
                    Loop
                    MakeInnerTabs()
                    PaintTabs()
                    ' The tab is looked up again because the rebuild has now put it among the
                    ' shown tabs.
                    NewTab = FindTab(sender.tag)
                    ChangeActiveTab(NewTab)
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Brings any tab into view and activates it by the same window-shifting rule as
    ''' TabListLabelClick, but takes a Tab instead of a label.
    ''' </summary>
    Private Sub ChangeToTab(ByVal TargetTab As Tab)

        Dim TabNumber As Short

        Try
            Dim NewTab As Tab = FindTab(TargetTab.Name)
            If Not NewTab Is Nothing Then
                'Clicked on a visible tab
                If NewTab.Name <> ActiveTab Then ChangeActiveTab(NewTab)
            Else
                'Clicked on an invisible tab
                For TabNumber = 1 To AllTabs.Count
                    NewTab = AllTabs(TabNumber)
                    If NewTab.Name = TargetTab.Name Then Exit For
                Next
                If Not NewTab Is Nothing Then
                    Dim TabRange As Short = LastTab - FirstTab
                    FirstTab = TabNumber
                    LastTab = FirstTab + TabRange
                    Do While FirstTab > 1 And LastTab > AllTabs.Count
                        FirstTab = FirstTab - 1
                        LastTab = LastTab - 1
                    Loop
                    MakeInnerTabs()
                    PaintTabs()
                    NewTab = FindTab(TargetTab.Name)
                    ChangeActiveTab(NewTab)
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the drop-down only once the cursor is outside the outer panel's screen rectangle;
    ''' while the cursor stays inside, the timer keeps running and checking.
    ''' </summary>
    Private Sub tmrCloseTabList_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCloseTabList.Tick

        Dim OuterPanelLoc As System.Drawing.Point = New System.Drawing.Point
        Dim OuterPanelEnd As System.Drawing.Point = New System.Drawing.Point

        Try
            With pnlScrollListOuter
                ' Both corners are turned into screen coordinates so they can be compared with
                ' Cursor.Position, which is in screen coordinates.
                OuterPanelLoc = .PointToScreen(New System.Drawing.Point(0, 0))
                OuterPanelEnd = .PointToScreen(New System.Drawing.Point(.Width, .Height))
            End With
            With System.Windows.Forms.Cursor.Position
                If .X < OuterPanelLoc.X Or .X > OuterPanelEnd.X Or .Y < OuterPanelLoc.Y Or .Y > OuterPanelEnd.Y Then
                    tmrCloseTabList.Enabled = False
                    pnlScrollListOuter.Visible = False
                End If
            End With
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Redraws all three buttons with the same dim rules as TabPanelMouseLeave, then every tab
    ''' panel currently in pnlTabsInner.
    ''' </summary>
    Private Sub PaintTabs()

        Try
            PaintScrollTab(ListName, False, (AllTabs.Count = 0))
            PaintScrollTab(ScrollLeftName, False, ((AllTabs.Count = 0) Or (FirstTab < 2)))
            PaintScrollTab(ScrollRightName, False, ((AllTabs.Count = 0) Or (LastTab >= AllTabs.Count)))
            PaintContainedTabs(pnlTabsInner)
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    Private Sub PaintContainedTabs(ByVal pnlTabs As System.Windows.Forms.Panel)

        Try
            For Each TabPanel As Panel In pnlTabs.Controls
                If TypeOf TabPanel Is Panel Then
                    ' Only panels with a Tag are tabs; the Tag is the name passed to FindTab.
                    If Not TabPanel.Tag Is Nothing Then PaintTab(FindTab(TabPanel.Tag), False, False)
                End If
            Next
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Paints a list or scroll button by name; nothing is drawn if the name is not among InnerTabs
    ''' or OuterTabs.
    ''' </summary>
    Private Sub PaintScrollTab(ByVal TabName As String, ByVal MouseOver As Boolean, ByVal Dimmed As Boolean)

        Try
            Dim Tab As frmGasFinder.Tab = FindTab(TabName)
            If Not Tab Is Nothing Then PaintTab(Tab, MouseOver, Dimmed)
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

End Class
