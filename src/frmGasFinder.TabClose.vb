' Closes result tabs on the search form and runs a one-shot auto-start timer. Clicking a tab's
' close label finds the tab through the Name of the panel two levels above the label, and uses
' that name to look up the provider and the tab's index. It then stops the provider's browser,
' removes the tab from ActiveGroup.Providers and AllTabs, and moves ActiveTab and FirstTab.
' Finally it rebuilds and repaints the strip with MakeInnerTabs and PaintTabs and refreshes the
' results.
Imports System.Drawing.Color

Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Describes one tab: its key name, caption and caption offsets, its panel and label, texts for
    ''' the active and inactive states, and its type; each instance creates its own ToolTip.
    ''' </summary>
    Private Class Tab
        Public Name As String
        Public Text As String
        Public TextLeft As Short
        Public TextTop As Short
        Public Panel As Panel
        Public Label As Label
        Public ActiveText As String
        Public InactiveText As String
        Public TabType As TabTypes
        Public ToolTip As New ToolTip

        Sub New(ByVal Name As String)    ' constructor for scroll buttons
            Me.Name = Name
        End Sub
        Sub New(ByVal Name As String, ByVal Text As String)
            Me.Name = Name
            Me.Text = Text
        End Sub
    End Class

    Private Enum TabTypes
        TT_STD = 1
        TT_LIST = 2
        TT_SCROLL_LEFT = 3
        TT_SCROLL_RIGHT = 4
    End Enum

    Private Sub tmrAutoStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoStart.Tick
        ' The timer is disabled before searching, so StartSearch runs only once.
        tmrAutoStart.Enabled = False
        StartSearch(False, False)
    End Sub

    Private Sub lblCloseTab_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCloseTab.MouseEnter
        Try
            pnlCloseTab.BorderStyle = BorderStyle.FixedSingle
            lblCloseTab.ForeColor = Red
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub lblCloseTab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCloseTab.MouseLeave
        Try
            pnlCloseTab.BorderStyle = BorderStyle.None
            lblCloseTab.ForeColor = White
            ' The back colour is reset here, although MouseEnter only changes the border and fore
            ' colour.
            lblCloseTab.BackColor = LightSteelBlue
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub lblCloseTab_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCloseTab.MouseClick
        Dim LabelSender As Label
        Dim PanelSender, PanelParent As Panel
        Dim idx As Short
        Dim Provider As Provider

        Try
            LabelSender = CType(sender, Label)
            ' The close label sits in a small panel inside the tab's own panel, and that outer
            ' panel's Name is the key used for every lookup and removal below.
            PanelSender = CType(LabelSender.Parent, Panel)
            PanelParent = CType(PanelSender.Parent, Panel)

            Provider = FindCurrentProvider(PanelParent.Name)
            ' If no provider matches the name, the click does nothing.
            If Not Provider Is Nothing Then

                ' The index is read before the tab is removed, so it still holds the closed tab's
                ' position.
                idx = FindTabIndex(PanelParent.Name)
                Provider.Killed = True
                Provider.Browser.Stop()

                ActiveGroup.Providers.Remove(PanelParent.Name)
                AllTabs.Remove(PanelParent.Name)

                If AllTabs.Count > 0 Then
                    ' Taking idx as the closed tab's position: closing tab 2 of 3 leaves a count
                    ' of 2, so AllTabs(2) is the old third tab; closing tab 3 of 3 gives 3 > 2, so
                    ' AllTabs(2) is chosen.
                    If idx <= AllTabs.Count Then
                        ActiveTab = AllTabs(idx).Name
                    Else
                        ActiveTab = AllTabs(idx - 1).Name
                    End If
                    ' If the last visible slot now reaches past the shrunken list, the visible
                    ' window shifts left by one, but FirstTab never drops below 1.
                    If LastTab >= AllTabs.Count Then      ' if closing last tab when last tab showing
                        If FirstTab > 1 Then
                            FirstTab -= 1
                        End If
                    End If
                End If
                MakeInnerTabs()
                PaintTabs()
                ShowResults("Close Tab")
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub
End Class  ' frmGasFinder
