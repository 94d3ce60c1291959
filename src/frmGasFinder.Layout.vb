' Draws the form's custom chrome and moves and resizes the form by mouse drag. The chrome is a row
' of tabs, each painted onto its own bitmap, plus a gradient tab bar and rounded top and bottom
' bars. MakeOuterTabs builds the fixed list and scroll tabs. MakeInnerTabs rebuilds the visible
' run of AllTabs from FirstTab to LastTab, using MakeTab for each panel, picture box and bitmap,
' and SetDisplayStrings and FitString to trim captions. PaintTab then redraws one tab for the
' ActiveTab, hover or idle state. During a drag the mouse handlers share start coordinates. A
' finished resize runs StaticResize only when the size differs from LastWidth and LastHeight.
Imports System.Drawing.Drawing2D

Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws one tab's bitmap in place and refreshes its picture box. An active tab also receives
    ''' pnlCloseTab. Dimmed changes only the text colour. MouseOver matters only for tabs that are
    ''' not active.
    ''' </summary>
    Private Sub PaintTab(ByVal Tab As Tab, Optional ByVal MouseOver As Boolean = False, Optional ByVal Dimmed As Boolean = False)

        Try

            ' The picture box is the last child because MakeTab adds it first. pnlCloseTab, when
            ' reparented here, is moved to index 0 by BringToFront, so the picture box stays last.
            Dim pb As PictureBox = Tab.Panel.Controls(Tab.Panel.Controls.Count - 1)
            Dim b As Bitmap = DirectCast(pb.Image, Bitmap)
            Dim g As Graphics = Graphics.FromImage(b)

            Dim FontBrush As Brush
            If Dimmed Then
                FontBrush = Brushes.Gray
            Else
                FontBrush = Brushes.Black
            End If

            Dim LightBlue As Color = Color.LightSteelBlue
            Dim DarkBlue As Color = Color.SteelBlue

            g.Clear(Color.WhiteSmoke)

            'Rounded corners and outline
            Dim r As Short = Tab.Panel.Width - 1
            ' r is the rightmost pixel column. The top edge stops 4 px short of each corner and
            ' the side edges start 4 px down, leaving room for the arcs drawn after the fill.
            g.DrawLine(Pens.Gray, 4, 0, r - 4, 0)
            g.DrawLine(Pens.Gray, 0, 4, 0, Tab.Panel.Height - 1)
            g.DrawLine(Pens.Gray, r, 4, r, Tab.Panel.Height - 1)
            g.DrawLine(Pens.Gray, 0, Tab.Panel.Height - 1, r, Tab.Panel.Height - 1)

            'Fill
            If Tab.Name = ActiveTab Then
                'Close button
                pnlCloseTab.Location = New Point(Tab.Panel.Width - TabCloseBoxOfs, 4)

                ' Only the vertical extent of the gradient matters, because the mode is vertical.
                ' The fill starts at (1,1) so the outline pixels stay visible.
                Dim r1 As Rectangle = New Rectangle(0, 0, Me.Width - 2, Tab.Panel.Height)
                Dim br1 As LinearGradientBrush = New LinearGradientBrush(r1, Color.White, LightBlue, LinearGradientMode.Vertical)
                g.FillRectangle(br1, 1, 1, r - 1, Tab.Panel.Height - 2)
                br1.Dispose()

                ' The list and scroll tabs use OuterTabFont. Inner tabs use TabFont, the same font
                ' SetDisplayStrings measured their captions with.
                If Tab.Name = ScrollLeftName Or Tab.Name = ScrollRightName Or Tab.Name = ListName Then
                    ' ActiveText was trimmed narrower than InactiveText to leave room for the
                    ' close box.
                    g.DrawString(Tab.ActiveText, OuterTabFont, FontBrush, Tab.TextLeft, Tab.TextTop)
                Else
                    g.DrawString(Tab.ActiveText, TabFont, FontBrush, Tab.TextLeft, Tab.TextTop)
                End If
            Else
                ' A hovered tab fades to SteelBlue, an idle one to Silver.
                If MouseOver Then
                    Dim r2 As Rectangle = New Rectangle(0, 0, Me.Width - 2, Tab.Panel.Height)
                    Dim br2 As LinearGradientBrush = New LinearGradientBrush(r2, Color.White, DarkBlue, LinearGradientMode.Vertical)
                    g.FillRectangle(br2, 1, 1, r - 1, Tab.Panel.Height - 2)
                    br2.Dispose()
                Else
                    Dim r3 As Rectangle = New Rectangle(0, 0, Me.Width - 2, Tab.Panel.Height)
                    Dim br3 As LinearGradientBrush = New LinearGradientBrush(r3, Color.White, Color.Silver, LinearGradientMode.Vertical)
                    g.FillRectangle(br3, 1, 1, r - 1, Tab.Panel.Height - 2)
                    br3.Dispose()
                End If

                If Tab.Name = ScrollLeftName Or Tab.Name = ScrollRightName Or Tab.Name = ListName Then
                    g.DrawString(Tab.InactiveText, OuterTabFont, FontBrush, Tab.TextLeft, Tab.TextTop)
                Else
                    g.DrawString(Tab.InactiveText, TabFont, FontBrush, Tab.TextLeft, Tab.TextTop)
                End If
            End If

            ' Each arc is a quarter of an 8 px circle. The span from 180 to 270 degrees rounds the
            ' top-left corner and the span from 270 to 360 rounds the top-right corner.
            g.DrawArc(Pens.Gray, 0, 0, 8, 8, 180, 90)
            g.DrawArc(Pens.Gray, r - 8, 0, 8, 8, 270, 90)

            pb.Refresh()
            g.Dispose()

            ' The close button's location was set above. After reparenting, it is read relative to
            ' this tab's panel. BringToFront keeps the button above the picture box.
            If Tab.Name = ActiveTab Then
                pnlCloseTab.Parent = Tab.Panel
                pnlCloseTab.BringToFront()
            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the three fixed tabs on pnlTabsOuter: the list tab at x 0 (30 px wide), scroll-left
    ''' at x 30 (20 px) and scroll-right at the right edge (20 px). These offsets are why
    ''' MakeInnerTabs places the inner row at 30, or at 50 when scrolling.
    ''' </summary>
    Private Sub MakeOuterTabs()
        Try
            Dim tb As Tab
            tb = MakeTab(pnlTabsOuter, ListName, 0, 30, ChrW(234), TabTypes.TT_LIST, 7, 7)
            ' Active and inactive captions are the same single character, so these tabs look the
            ' same when selected.
            tb.ActiveText = ChrW(234)
            tb.InactiveText = ChrW(234)
            OuterTabs.Add(tb)

            tb = MakeTab(pnlTabsOuter, ScrollLeftName, 30, 20, ChrW(231), TabTypes.TT_SCROLL_LEFT, 1, 6)
            tb.ActiveText = ChrW(231)
            tb.InactiveText = ChrW(231)
            ' Controls(0) is the tab's picture box, which covers the panel, so a click release on
            ' it reaches ScrollTabMouseUp.
            AddHandler tb.Panel.Controls(0).MouseUp, AddressOf ScrollTabMouseUp
            OuterTabs.Add(tb)

            ' ResizeResultsMain moves this tab to the new right edge when pnlTabsOuter changes
            ' width.
            tb = MakeTab(pnlTabsOuter, ScrollRightName, pnlTabsOuter.Width - 20, 20, ChrW(232), TabTypes.TT_SCROLL_RIGHT, 3, 6)
            tb.ActiveText = ChrW(232)
            tb.InactiveText = ChrW(232)
            AddHandler tb.Panel.Controls(0).MouseUp, AddressOf ScrollTabMouseUp
            OuterTabs.Add(tb)

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub MakeInnerTabs()

        Dim gr As Graphics
        Dim TabWidth As Short
        Dim VisibleTabCount As Short
        Dim i As Short
        Dim xCoord As Short = 0

        Dim Tb As Tab

        Dim Left As Short = 30
        Dim Width As Short = pnlTabsOuter.Width - 31
        ' This graphics object is used only to measure caption widths in SetDisplayStrings.
        gr = pnlTabsInner.CreateGraphics

        Try
            ' The old tabs are disposed with their bitmaps and tooltips. The close button is taken
            ' out of the active one first; PaintTab puts it in the new active tab.
            For Each OldTab As Tab In InnerTabs
                If pnlCloseTab.Parent Is OldTab.Panel Then pnlCloseTab.Parent = Nothing
                OldTab.ToolTip.Dispose()
                CType(OldTab.Panel.Controls(OldTab.Panel.Controls.Count - 1), PictureBox).Image.Dispose()
                OldTab.Panel.Dispose()
            Next
            InnerTabs.Clear()
            pnlTabsInner.Controls.Clear()


            If AllTabs.Count > 0 Then

                ' Example: with Width 569 and five tabs, 5 × MinTabWidth 80 = 400 < 569, so all
                ' five tabs are shown.
                If MinTabWidth * AllTabs.Count < Width Then

                    'All tabs fit
                    ShowScrollTabs(False)
                    FirstTab = 1
                    LastTab = AllTabs.Count
                    ' CShort rounds rather than truncates: 569 / 5 = 113.8 gives 114, then the
                    ' value is capped at MaxTabWidth.
                    TabWidth = CShort(Width / AllTabs.Count)

                    If TabWidth > MaxTabWidth Then
                        TabWidth = MaxTabWidth
                    End If

                Else

                    'Not all tabs fit
                    ShowScrollTabs(True)
                    ' With the scroll tabs shown, the row starts after both fixed left tabs (30 +
                    ' 20 = 50). Example: an outer width of 600 gives Width 569 - 40 = 529, so the
                    ' row ends at 579, just before scroll-right at 580.
                    Width -= 40
                    Left = 50
                    ' Whole tabs only, so no tab is narrower than MinTabWidth. Example: 460 \ 80 = 5,
                    ' so each tab gets 92 px.
                    VisibleTabCount = Width \ MinTabWidth
                    ' The count is clamped to the range 1 to AllTabs.Count, so even a very narrow
                    ' bar shows one tab.
                    If VisibleTabCount > AllTabs.Count Then
                        VisibleTabCount = AllTabs.Count
                    End If

                    If VisibleTabCount < 1 Then
                        VisibleTabCount = 1
                    End If

                    TabWidth = CShort(Width / VisibleTabCount)

                    ' FirstTab keeps the scroll position from the previous layout, slid left while
                    ' LastTab runs past the end of AllTabs, as a list click slides it.
                    LastTab = FirstTab + VisibleTabCount - 1
                    ' Example: eight tabs with five visible and FirstTab 6 give LastTab 10. The
                    ' loop slides the window to show tabs 4 to 8.
                    Do While FirstTab > 1 And LastTab > AllTabs.Count
                        FirstTab = FirstTab - 1
                        LastTab = LastTab - 1
                    Loop

                End If

                pnlTabsInner.Left = Left
                pnlTabsInner.Width = Width

                ' Min keeps the index inside AllTabs.
                For i = FirstTab To Min(LastTab, AllTabs.Count)
                    Dim t As Tab
                    t = AllTabs(i)
                    ' The last tab takes all remaining width, so the row ends flush with
                    ' pnlTabsInner. Example: four tabs at 114 px in a 569 px row leave 113 px for
                    ' the fifth. Index 1 is never stretched, so a lone first tab keeps its
                    ' MaxTabWidth-capped width.
                    If i > 1 And i = LastTab Then
                        TabWidth = pnlTabsInner.Width - xCoord
                    End If

                    Tb = MakeTab(pnlTabsInner, t.Name, xCoord, TabWidth, t.Text, TabTypes.TT_STD, 10, 6)


                    With Tb
                        ' The tooltip is attached to the picture box, which covers the panel, and
                        ' shows the full untrimmed Text.
                        .ToolTip.SetToolTip(Tb.Panel.Controls(0), Tb.Text)
                        .ToolTip.ShowAlways = True
                        .ToolTip.AutoPopDelay = 5000
                        .ToolTip.InitialDelay = 1000
                    End With

                    ' Captions are trimmed after any last-tab stretch, so they use the width the
                    ' tab actually has.
                    SetDisplayStrings(Tb, TabWidth, gr)
                    InnerTabs.Add(Tb)
                    xCoord += TabWidth
                Next

            End If

            gr.Dispose()

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a 24 px high panel holding one picture box of the same size and a 32-bit bitmap for
    ''' PaintTab to draw on. The tab is placed at (Left, 1) in pnlHost. Passing Active makes this
    ''' tab the ActiveTab. Returns Nothing if anything fails.
    ''' </summary>
    Private Function MakeTab(ByVal pnlHost As Control, ByVal Name As String, ByVal Left As Short, ByVal Width As Short, ByVal Text As String, ByVal TabType As TabTypes, Optional ByVal TextLeft As Short = 10, Optional ByVal TextTop As Short = 6, Optional ByVal Active As Boolean = False) As Tab

        Dim Tb As Tab
        Tb = New Tab(Name, Text)

        Dim pb As New PictureBox

        Try
            Dim b As Bitmap

            With Tb

                .TabType = TabType

                .TextLeft = TextLeft
                .TextTop = TextTop

                If Active Then
                    ActiveTab = .Name
                End If

                .Panel = New Panel

            End With

            With Tb.Panel
                .Name = Name
                .Height = 24
                .Width = Width
                ' The panel and the picture box both carry the tab name in Tag and share the same
                ' mouse handlers, so the handlers can identify the tab from either sender.
                .Tag = Tb.Name

                AddHandler .MouseEnter, AddressOf TabPanelMouseEnter
                AddHandler .MouseLeave, AddressOf TabPanelMouseLeave
                AddHandler .MouseDown, AddressOf TabPanelMouseDown

            End With

            With pb
                .Name = "TabPanelPB"
                .Height = 24
                .Width = Width
                .Tag = Tb.Name

                AddHandler .MouseEnter, AddressOf TabPanelMouseEnter
                AddHandler .MouseLeave, AddressOf TabPanelMouseLeave
                AddHandler .MouseDown, AddressOf TabPanelMouseDown

            End With

            ' At this point the picture box is the only child. That is why Controls(0) and
            ' Controls(Count - 1) both address it until a close button is added.
            Tb.Panel.Controls.Add(pb)

            ' The bitmap is fixed to the panel's current size. A tab that needs a different width
            ' is rebuilt by MakeInnerTabs rather than resized.
            b = New Bitmap(Tb.Panel.Width, Tb.Panel.Height, Imaging.PixelFormat.Format32bppRgb)

            pb.Image = b
            pnlHost.Controls.Add(Tb.Panel)
            Tb.Panel.Location = New Point(Left, 1)
            Tb.Panel.BringToFront()

            MakeTab = Tb

        Catch ex As Exception
            LogError(ex)
            MakeTab = Nothing
        End Try

    End Function

    Private Sub MakeTabBar()

        Dim pb As New PictureBox
        ' A new picture box and bitmap, sized to the bar as it is now, replace the old ones on
        ' each call.
        Dim b As New Bitmap(pnlTabBar.Width, pnlTabBar.Height, Imaging.PixelFormat.Format32bppRgb)
        Dim g As Graphics = Graphics.FromImage(b)

        Try
            With pb
                .Name = "TabBarPB"
                .Height = pnlTabBar.Height
                .Width = pnlTabBar.Width
            End With

            Dim r As Rectangle = New Rectangle(0, 0, pnlTabBar.Width, pnlTabBar.Height)
            Dim br As LinearGradientBrush = New LinearGradientBrush(r, Color.WhiteSmoke, Color.Gray, LinearGradientMode.Vertical)
            ' The gradient fills from (1,1). Gray lines then mark the top row and the bottom row
            ' of the bar.
            g.FillRectangle(br, 1, 1, pnlTabBar.Width, pnlTabBar.Height)
            g.DrawLine(Pens.Gray, 0, 0, pnlTabBar.Width, 0)
            g.DrawLine(Pens.Gray, 0, pnlTabBar.Height - 1, pnlTabBar.Width, pnlTabBar.Height - 1)
            br.Dispose()
            g.Dispose()

            pb.Image = b
            pnlTabBar.BringToFront()
            ' The loop disposes every old child and its image. Disposing a control removes it from
            ' its parent's collection, so index 0 moves to the next child until the bar is empty.
            ' The loop treats every child as a PictureBox with an image.
            Do While pnlTabBar.Controls.Count > 0
                CType(pnlTabBar.Controls(0), PictureBox).Image.Dispose()
                pnlTabBar.Controls(0).Dispose()
            Loop
            pnlTabBar.Controls.Add(pb)

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The scroll tabs are looked up by name, so MakeOuterTabs must already have run. Otherwise
    ''' FindTab's result is used without a check and the error is logged.
    ''' </summary>
    Private Sub ShowScrollTabs(Optional ByVal Visible As Boolean = True)
        Try
            Dim t As Tab
            t = FindTab(ScrollLeftName)
            t.Panel.Visible = Visible
            t = FindTab(ScrollRightName)
            t.Panel.Visible = Visible
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Example: a 92 px tab with TextLeft 10 gives 82 px for the inactive caption and 82 -
    ''' TabCloseBoxOfs for the active one. The same offset positions the close button in PaintTab.
    ''' </summary>
    Private Sub SetDisplayStrings(ByVal Tab As Tab, ByVal TabWidth As Short, ByVal gr As Graphics)

        Try
            With Tab
                .ActiveText = FitString(gr, TabFont, .Text, TabWidth - Tab.TextLeft - TabCloseBoxOfs)
                .InactiveText = FitString(gr, TabFont, .Text, TabWidth - Tab.TextLeft)
            End With
        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns Source unchanged if it fits with one extra "." as a margin. Otherwise it drops one
    ''' trailing character at a time, re-measuring with "..." appended, until the result fits or
    ''' only one character is left. Example: "Station" might become "Stati...". A trimmed result
    ''' always ends in "...". With a single character left it can still be wider than MaxWidth.
    ''' </summary>
    Private Function FitString(ByVal Graphics As Graphics, ByVal Font As Font, ByVal Source As String, ByVal MaxWidth As Single) As String

        Dim s As String
        Dim sz As New SizeF

        Try

            s = Source
            sz = Graphics.MeasureString(s & ".", Font)

            If sz.Width <= MaxWidth Then
                FitString = s
                Exit Function
            End If

            Do While sz.Width > MaxWidth And Len(s) > 1
                s = Strings.Left(s, Len(s) - 1)
                sz = Graphics.MeasureString(s & "...", Font)
            Loop

            FitString = s & "..."

        Catch ex As Exception
            LogError(ex)
            FitString = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Word-wraps Source into lines no wider than MaxWidth, with every line starting with a space.
    ''' If the whole string fits, the result holds it in element 0 and leaves element 1 as Nothing.
    ''' Words are split on single spaces, so repeated spaces become empty words that add extra
    ''' spaces.
    ''' </summary>
    Private Function BreakString(ByVal Graphics As Graphics, ByVal Font As Font, ByVal Source As String, ByVal MaxWidth As Single) As String()

        Dim NewLine As Integer = 0
        Dim Word As Integer = 0
        Dim s(1) As String
        Dim SourceArray() As String
        Dim sz As SizeF

        Try

            sz = Graphics.MeasureString(Source & ".", Font)

            If sz.Width <= MaxWidth Then
                s(0) = " " & Source
                BreakString = s
                Exit Function
            End If

            SourceArray = Source.Split(" ")

            Do While Word <= UBound(SourceArray)

                sz = Graphics.MeasureString(SourceArray(Word), Font)

                If sz.Width > MaxWidth Then

                    If Len(s(NewLine)) > 0 Then
                        NewLine += 1
                        ReDim Preserve s(NewLine)
                    End If

                    ' A word wider than MaxWidth is never split. It gets a line to itself, and the
                    ' next word starts a new line because the combined width also exceeds
                    ' MaxWidth.
                    s(NewLine) = " " & SourceArray(Word)

                Else

                    ' Example: if " a b" fits but " a b c" does not, words a, b and c give lines "
                    ' a b" and " c".
                    sz = Graphics.MeasureString((s(NewLine) & " " & SourceArray(Word)), Font)

                    If sz.Width > MaxWidth Then
                        NewLine += 1
                        ReDim Preserve s(NewLine)
                        s(NewLine) = " " & SourceArray(Word)
                    Else
                        s(NewLine) = s(NewLine) & " " & SourceArray(Word)
                    End If

                End If

                Word += 1

            Loop

            BreakString = s

        Catch ex As Exception
            LogError(ex)
            BreakString = Nothing
        End Try

    End Function

    Private Sub tmrFirstPaint_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFirstPaint.Tick
        Try
            ' The timer disables itself first, so each time it is enabled the tabs are painted
            ' once.
            tmrFirstPaint.Enabled = False
            PaintTabs()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the top bar like a tab: outline with rounded top corners, a white-to-SteelBlue fill,
    ''' and the title after a fixed prefix at x TitleLeft.
    ''' </summary>
    Private Sub PaintTop(ByVal pb As PictureBox, ByVal TitleLeft As Short, ByVal Title As String)

        Dim i As Bitmap

        Try
            i = DirectCast(pb.Image, Bitmap)
            Dim g As Graphics = Graphics.FromImage(i)

            Dim iHeight As Short = pnlTop.Height - 1
            Dim iWidth As Short = pnlTop.Width - 1

            ' Clearing uses the form's TransparencyKey colour, so any pixel not painted afterwards
            ' takes that colour.
            g.Clear(TransparencyKey)

            'Rounded corners and outline
            g.DrawLine(Pens.Gray, 4, 0, iWidth - 4, 0)
            g.DrawLine(Pens.Gray, 0, 4, 0, pnlTop.Height - 1)
            g.DrawLine(Pens.Gray, iWidth, 4, iWidth, pnlTop.Height - 1)
            g.DrawLine(Pens.Gray, 0, pnlTop.Height - 1, iWidth - 1, pnlTop.Height - 1)

            Dim rec As New Rectangle(0, 0, iWidth - 1, pnlTop.Height)
            Dim br As LinearGradientBrush
            br = New LinearGradientBrush(rec, Color.White, Color.SteelBlue, LinearGradientMode.Vertical)
            g.FillRectangle(br, 1, 1, iWidth - 1, iHeight - 1)
            g.DrawArc(Pens.Gray, 0, 0, 8, 8, 180, 90)
            g.DrawArc(Pens.Gray, iWidth - 8, 0, 8, 8, 270, 90)

            g.DrawString("metaFIND - " & Title, metaFont, Brushes.Navy, TitleLeft, 2)
            pb.Refresh()
            g.Dispose()

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a separate bitmap with the top bar's gradient, which runs over pnlTop's height so the
    ''' colours match that bar. No outline is drawn.
    ''' </summary>
    Private Sub PaintImageUpper(ByVal i As Bitmap)

        Try
            Dim g As Graphics = Graphics.FromImage(i)
            Dim r As Rectangle = New Rectangle(0, 0, i.Width, pnlTop.Height)
            Dim br As LinearGradientBrush
            br = New LinearGradientBrush(r, Color.White, Color.SteelBlue, LinearGradientMode.Vertical)
            g.FillRectangle(br, 0, 1, pnlTop.Width - 2, pnlTop.Height + 1)
            g.Dispose()
        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The lower counterpart of PaintImageUpper. It uses pnlBottom's height and the reversed
    ''' SteelBlue-to-white gradient.
    ''' </summary>
    Private Sub PaintImageLower(ByVal i As Bitmap)

        Try
            Dim g As Graphics = Graphics.FromImage(i)
            Dim r As Rectangle = New Rectangle(0, 0, i.Width, pnlBottom.Height)
            Dim br As LinearGradientBrush
            br = New LinearGradientBrush(r, Color.SteelBlue, Color.White, LinearGradientMode.Vertical)
            g.FillRectangle(br, 1, 1, pnlBottom.Width - 2, pnlBottom.Height - 1)
            g.Dispose()
        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors PaintTop for the bottom bar. The side lines stop 4 px above the bottom. The arcs
    ''' from 90 to 180 degrees and from 0 to 90 degrees round the bottom-left and bottom-right
    ''' corners.
    ''' </summary>
    Private Sub PaintBottom(ByVal pb As PictureBox)

        Dim iHeight As Short
        Dim iWidth As Short

        Dim i As Bitmap = DirectCast(pb.Image, Bitmap)
        Dim g As Graphics = Graphics.FromImage(i)

        iHeight = pnlBottom.Height - 1
        iWidth = pnlBottom.Width - 1

        Try
            g.Clear(TransparencyKey)

            g.DrawLine(Pens.Gray, 0, 0, iWidth, 0)
            g.DrawLine(Pens.Gray, 0, 0, 0, iHeight - 4)
            g.DrawLine(Pens.Gray, iWidth, 0, iWidth, iHeight - 4)
            g.DrawLine(Pens.Gray, 4, pnlBottom.Height - 1, iWidth - 4, iHeight)

            Dim rec As New Rectangle(0, 0, iWidth - 1, pnlBottom.Height)
            Dim br As LinearGradientBrush
            br = New LinearGradientBrush(rec, Color.SteelBlue, Color.White, LinearGradientMode.Vertical)
            g.FillRectangle(br, 1, 1, iWidth - 1, iHeight - 1)

            g.DrawArc(Pens.Gray, 0, iHeight - 8, 8, 8, 90, 90)
            g.DrawArc(Pens.Gray, iWidth - 8, iHeight - 8, 8, 8, 0, 90)

            pb.Refresh()
            g.Dispose()

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Records the cursor's screen position and the form's position at the start of a drag.
    ''' GlobalMouseMove offsets the form from these values.
    ''' </summary>
    Private Sub GlobalMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, pbTop.MouseDown, pbBottom.MouseDown, pnlSearchForm.MouseDown

        Try
            xStart = Control.MousePosition.X
            yStart = Control.MousePosition.Y
            LeftStart = Me.Left
            TopStart = Me.Top
            bMoving = True
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub GlobalMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, pbTop.MouseMove, pbBottom.MouseMove, pnlSearchForm.MouseMove

        Try
            If bMoving Then

                ' A move with no button held ends the drag, which covers a release that never
                ' reached GlobalMouseUp.
                If e.Button = MouseButtons.None Then
                    bMoving = False
                Else
                    ' The new position is the start position plus the cursor's travel. Example: a
                    ' press at x 500 with Left 100, followed by a move to x 530, sets Left to 130.
                    Me.Left = LeftStart - (xStart - Control.MousePosition.X)
                    Me.Top = TopStart - (yStart - Control.MousePosition.Y)
                End If

            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub GlobalMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, pbTop.MouseUp, pbBottom.MouseUp, pnlSearchForm.MouseUp
        bMoving = False
    End Sub

    ''' <summary>
    ''' Same pattern as GlobalMouseDown, but the recorded width and height feed the resize drag.
    ''' </summary>
    Private Sub ResizerMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizer.MouseDown

        Try
            xResStart = Control.MousePosition.X
            yResStart = Control.MousePosition.Y
            WidthResStart = Me.Width
            HeightResStart = Me.Height
            bResizing = True
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub ResizerMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizer.MouseMove
        Try
            If bResizing Then
                If e.Button = MouseButtons.None Then
                    bResizing = False
                Else
                    ' During the drag only the results panel size, the bars and the right-hand
                    ' controls are updated. The full tab and results rebuild waits for
                    ' ResizerMouseUp.
                    Me.Width = WidthResStart - (xResStart - Control.MousePosition.X)
                    Me.Height = HeightResStart - (yResStart - Control.MousePosition.Y)
                    pnlResultsMain.Size = New Size(Me.Width - 6, Me.Height - 55)

                    PaintResultsFormBars()

                    pnlResizer.Left = Me.Width - pnlResizer.Width - 4
                    pnlTopRight.Left = Me.Width - pnlTopRight.Width - 4
                    pnlTopRight.Refresh()

                End If
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub ResizerMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlResizer.MouseUp
        Try
            bResizing = False

            ' LastWidth and LastHeight are set only at the end of StaticResize, so a drag that
            ' returns to the same size skips the rebuild.
            If Me.Width <> LastWidth Or Me.Height <> LastHeight Then
                StaticResize()
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub StaticResize()
        Try
            ' pnlResultsMain is resized before ResizeResultsMain because that method copies its
            ' width to the tab bar and to pnlTabsOuter.
            PaintDivider(pnlTabDivider, pnlTabs.Width)
            pnlResultsMain.Size = New Size(Me.Width - 6, Me.Height - 55)
            ResizeResultsMain()
            pnlResizer.Left = Me.Width - pnlResizer.Width - 4
            pnlTopRight.Left = Me.Width - pnlTopRight.Width - 4
            CreateProviderTabs(False, "StaticResize")
            ShowResults("Resize")
            tsResults.Refresh()
            ' The size is recorded last, so ResizerMouseUp's comparison refers to the most recent
            ' completed layout.
            LastWidth = Me.Width
            LastHeight = Me.Height
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub ResizeResultsMain()
        Try
            pnlTabBar.Width = pnlResultsMain.Width
            pnlTabsOuter.Width = pnlResultsMain.Width

            ' Controls is looked up by the panel name MakeTab assigned. The result is Nothing
            ' until MakeOuterTabs has created the tab.
            Dim ctl As Control = pnlTabsOuter.Controls(ScrollRightName)
            If ctl Is Nothing = False Then
                ctl.Left = pnlTabsOuter.Width - 20
            End If

            ' The tabs are rebuilt before painting because MakeInnerTabs replaces every inner
            ' tab's bitmap, and PaintTabs draws onto the new ones.
            MakeInnerTabs()
            PaintTabs()

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

End Class
