' Drives the results side of the main form: checking search-form rules, managing the list of past
' results, moving around the embedded browser pages, handing links to external browsers and
' building the provider tabs. The results list in tscTargets and ResultsCache are kept in step by
' position, and a result may also have a matching .xml file in the cache folder, so every removal
' touches all three. Each provider owns its own browser control; ShowResults moves the active
' tab's browser into pnlBrowser, and SetNavButtons then reads CurrentBrowser to enable Back and
' Forward. Opening a page externally briefly makes the form TopMost, and a timer turns that off
' again.
Imports System.IO
Imports GasFinder.SearchForms

Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

#Region "Validate & Navigate"

    ''' <summary>
    ''' Checks each rule against the search form and returns False at the first one that fails. A
    ''' rule is a two-letter flag, one separator character, then a field name. For example,
    ''' "NB:txtZipCode" gives flag "NB" and field "txtZipCode". "IB" requires the trimmed text to be
    ''' blank and "NB" requires it to be filled. An empty rule array returns True. Any exception,
    ''' such as a field or control that cannot be found, is logged and gives False.
    ''' </summary>
    Private Function RulesPass(ByVal Rules As String(), ByVal URLEntry As URLEntry) As Boolean
        Dim ctl As Control
        Dim fld As Field
        Dim sFieldName As String = Nothing
        Dim sRuleFlag As String
        Dim nIndex As Short
        Dim sValue As String

        Try

            For nIndex = LBound(Rules) To UBound(Rules)

                sRuleFlag = Strings.Left(Rules(nIndex), 2)

                Select Case sRuleFlag

                    Case "IB", "NB"

                        ' Dropping the first three characters removes the flag and its separator,
                        ' leaving only the field name.
                        sFieldName = Strings.Right(Rules(nIndex), Len(Rules(nIndex)) - 3)

                End Select

                fld = FindField(sFieldName)
                ctl = FindControl(fld.Name, pnlSearchForm)

                sValue = Trim(ctl.Text)

                Select Case sRuleFlag

                    Case "IB"

                        If Not sValue = Nothing Then
                            Return False
                        End If

                    Case "NB"

                        ' In Visual Basic, a string compared to Nothing equals the empty string,
                        ' so whitespace-only input counts as blank after the Trim.
                        If sValue = Nothing Then
                            Return False
                        End If
                End Select

            Next

            Return True

        Catch ex As Exception
            LogError(ex)
        End Try

        Return False

    End Function

    Private Sub ShowResultsForm()
        Try

            pnlCloseTab.Visible = True

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub GotoFirstField()
        Dim ctl As Control

        Try
            ' Focuses the first control in the panel whose TabIndex is 0. If no control has that
            ' index, focus does not move.
            For Each ctl In pnlSearchForm.Controls
                If ctl.TabIndex = 0 Then
                    ctl.Focus()
                    Exit For
                End If
            Next

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected result from the cache folder, the cache and the list, then selects the
    ''' item that moved into its place, or the new last item.
    ''' </summary>
    Private Sub tsmRemoveResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmRemoveResults.Click

        Dim nIndex As Short = tscTargets.SelectedIndex
        Dim sSaveFile As String

        Try

            If nIndex > -1 Then

                ' The cache file name comes from the visible entry text passed through
                ' FixFileName, so it must match the name used when the result was saved.
                sSaveFile = Globals.FixFileName(tscTargets.SelectedItem.ToString()) & ".xml"

                If Dir(sCachePath & sSaveFile) <> Nothing Then
                    Kill(sCachePath & sSaveFile)
                End If

                ' The cache is addressed one higher than the list index, so list position 0 is
                ' cache item 1. The cache entry is removed before the list item, while nIndex
                ' still points at the same entry in both.
                ResultsCache.Remove(tscTargets.SelectedIndex + 1)
                tscTargets.Items.RemoveAt(nIndex)

                ' Select a new item
                If tscTargets.Items.Count > 0 Then
                    ' Example: with 3 items, removing index 2 leaves 2 items; index 2 is no longer
                    ' valid, so index 1 is selected. Removing index 0 leaves index 0 selected,
                    ' which is now the next entry.
                    If nIndex < tscTargets.Items.Count Then
                        tscTargets.SelectedIndex = nIndex
                    Else
                        tscTargets.SelectedIndex = nIndex - 1
                    End If
                End If

            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, empties the cache and the list and deletes every .xml file in the
    ''' cache folder, including files that no list entry refers to.
    ''' </summary>
    Private Sub tsmClearResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmClearResults.Click

        Dim dirInfo As DirectoryInfo
        Dim filInfo As FileInfo
        Dim filInfoArr() As FileInfo

        Try
            If MsgBox("Clear all Search Results?", MsgBoxStyle.YesNo, "Confirm Result List Reset") = MsgBoxResult.Yes Then

                ' Remove from cache
                ResultsCache.Clear()
                tscTargets.Items.Clear()
                tscTargets.Text = Nothing

                ' Empty cache folder
                dirInfo = New IO.DirectoryInfo(Globals.sCachePath)
                filInfoArr = dirInfo.GetFiles("*.xml")

                For Each filInfo In filInfoArr
                    filInfo.Delete()
                Next

            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the result names into the shared edit dialog and selects the current entry there. The
    ''' user removes entries in the dialog, and on OK, TrimResults drops whatever is no longer
    ''' listed.
    ''' </summary>
    Private Sub tsmEditResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmEditResults.Click
        Dim nIndex As Short
        Dim frmEdit As frmEditEntries

        Try
            If tscTargets.Items.Count = 0 Then
                MsgBox("There are no Results entries to edit")
            Else
                ' Uses the default My.Forms instance, so TrimResults can read the same dialog's
                ' list after ShowDialog returns.
                frmEdit = My.Forms.frmEditEntries

                frmEdit.Text = "Edit Results List"

                frmEdit.lstEntries.Items.Clear()
                For nIndex = 0 To tscTargets.Items.Count - 1
                    frmEdit.lstEntries.Items.Add(tscTargets.Items(nIndex))
                Next

                frmEdit.lstEntries.SelectedIndex = tscTargets.SelectedIndex

                If frmEdit.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    TrimResults()
                End If

                frmEdit = Nothing

            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes every result whose text no longer appears in the edit dialog's list, deleting its
    ''' cache file and cache entry too. Matching is by exact string text.
    ''' </summary>
    Private Sub TrimResults()
        Dim bFound As Boolean
        Dim nIndex, nIndex2, nIndex3 As Short
        Dim sSaveFile As String

        Try
            nIndex = tscTargets.SelectedIndex
            ' Walks the list from the end, so RemoveAt only shifts items that have already been
            ' checked and keeps nIndex2 + 1 lined up with the cache.
            For nIndex2 = tscTargets.Items.Count - 1 To 0 Step -1
                bFound = False
                nIndex3 = My.Forms.frmEditEntries.lstEntries.Items.Count
                Do While nIndex3 > 0 And Not bFound
                    nIndex3 -= 1
                    bFound = My.Forms.frmEditEntries.lstEntries.Items(nIndex3).ToString() = tscTargets.Items(nIndex2).ToString()
                Loop
                If Not bFound Then
                    sSaveFile = Globals.FixFileName(tscTargets.Items(nIndex2).ToString()) & ".xml"
                    If Dir(sCachePath & sSaveFile) <> Nothing Then
                        Kill(sCachePath & sSaveFile)
                    End If
                    ResultsCache.Remove(nIndex2 + 1)
                    tscTargets.Items.RemoveAt(nIndex2)
                End If
            Next

            If tscTargets.Items.Count > 0 Then
                ' Keeps the old selection if it still exists, otherwise picks the last item.
                ' Example: 5 items with index 4 selected, 2 removed, gives Min(2, 4) = 2. If
                ' nothing was selected, the -1 carries through and the selection stays empty.
                tscTargets.SelectedIndex = Min(tscTargets.Items.Count - 1, nIndex)
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsbRefind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRefind.Click
        Try

            ' Ignored while a search is running, so a second search cannot start on top of it.
            If Not bSearching Then
                ReloadSearch()
            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-runs a saved search. It defaults to the selected list entry, writes that entry's zip code
    ''' and radius back into the search form, and records the entry in ReloadEntry before
    ''' StartSearch runs.
    ''' </summary>
    Private Sub ReloadSearch(Optional Entry As ResultCacheEntry = Nothing)

        Try
            If Entry Is Nothing Then
                Entry = Me.tscTargets.SelectedItem
            End If
            If Not Entry Is Nothing Then
                SetOrAddFieldValue("txtZipCode", Entry.Zip, pnlSearchForm)
                SetOrAddFieldValue("txtRadius", Entry.Radius, pnlSearchForm)
                ReloadEntry = Entry
                StartSearch(False, True)
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the Back and Forward buttons after each finished navigation.
    ''' </summary>
    Private Sub BrowserNavigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs)
        Try
            SetNavButtons("BrowserNavigated")

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub tsbBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbBack.Click

        Dim pgEntry As ProviderGroupEntry

        Try

            ' Looks up the provider for the active tab, and only navigates if one is found.
            pgEntry = ActiveGroup.Providers(ActiveTab)

            If Not pgEntry Is Nothing Then
                ' bButtonNav is True only for the duration of the GoBack call, which marks this
                ' navigation as started by the button.
                bButtonNav = True

                If Globals.CurrentBrowser().CanGoBack Then
                    CurrentBrowser().GoBack()
                End If

                bButtonNav = False
                SetNavButtons("Back")

            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsbForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbForward.Click

        Dim pgEntry As ProviderGroupEntry

        Try

            pgEntry = ActiveGroup.Providers(ActiveTab)

            If Not pgEntry Is Nothing Then
                bButtonNav = True

                If Globals.CurrentBrowser().CanGoForward Then
                    CurrentBrowser().GoForward()
                End If

                bButtonNav = False
                SetNavButtons("Forward")

            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Enables Back and Forward from the current browser's history. With no current browser, the
    ''' buttons keep their existing state. Caller is not used.
    ''' </summary>
    Private Sub SetNavButtons(ByVal Caller As String)

        Try

            If Not CurrentBrowser() Is Nothing Then
                tsbBack.Enabled = Globals.CurrentBrowser().CanGoBack
                tsbForward.Enabled = Globals.CurrentBrowser().CanGoForward
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub
#End Region

#Region "Menu Events"

#Region "Pop-up buttons"

    ''' <summary>
    ''' Sends the page shown in the embedded browser to the external browser chosen as default.
    ''' Nothing happens if the URL is empty or DefaultBrowser matches no case.
    ''' </summary>
    Private Sub tssToBrowser_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tssToBrowser.ButtonClick
        Dim sURL As String

        Try
            ' Open the current page in the default external browser

            sURL = Globals.CurrentBrowser().Url.ToString()
            If sURL <> Nothing Then
                Select Case Globals.DefaultBrowser
                    Case BrowserTypes.BT_EXPLORER : NewExplorerTab(sURL)
                    Case BrowserTypes.BT_FIREFOX : NewFireFoxTab(sURL)
                    Case BrowserTypes.BT_OPERA : NewOperaTab(sURL)
                End Select
            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub tsmDefaultBrowseExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDefaultBrowseExplorer.Click

        Try
            SetDefaultBrowser(True, False, False)
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub tsmDefaultBrowseFireFox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDefaultBrowseFireFox.Click
        Try
            SetDefaultBrowser(False, True, False)
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub tsmDefaultBrowseOpera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDefaultBrowseOpera.Click
        Try
            SetDefaultBrowser(False, False, True)
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks exactly the menu items whose flags are set and picks the default browser from the
    ''' first True flag, in argument order. If all three flags are False, the last option is chosen.
    ''' The label of the "open link" menu item is updated to match.
    ''' </summary>
    Public Sub SetDefaultBrowser(ByVal Explorer As Boolean, ByVal FireFox As Boolean, ByVal Opera As Boolean)

        Try

            tsmDefaultBrowseExplorer.Checked = Explorer
            tsmDefaultBrowseFireFox.Checked = FireFox
            tsmDefaultBrowseOpera.Checked = Opera

            If Explorer Then
                DefaultBrowser = BrowserTypes.BT_EXPLORER
                tsmOpenLinkDefault.Text = "Open Link In Internet Explorer"
            ElseIf FireFox Then
                DefaultBrowser = BrowserTypes.BT_FIREFOX
                tsmOpenLinkDefault.Text = "Open Link In FireFox"
            Else
                DefaultBrowser = BrowserTypes.BT_OPERA
                tsmOpenLinkDefault.Text = "Open Link In Opera"
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub wbResults_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs)
        Try
        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

#End Region

#Region "Browser Content menu"

    ''' <summary>
    ''' Enables the link menu items only when the element under focus carries an href. Elements
    ''' whose outer HTML is over 1000 characters are treated as having no link, so a large container
    ''' is not searched for one.
    ''' </summary>
    Private Sub cmsBrowser_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsBrowser.Opening

        Try

            ' Extract URL from ActiveElement
            If Len(CurrentBrowser().Document.ActiveElement.OuterHtml.ToString()) > 1000 Then
                SetBrowseLinks(False)
            Else
                SetBrowseLinks(Len(ExtractURL(CurrentBrowser().Document.ActiveElement.OuterHtml)) > 0)
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the first href value in the HTML, trying double quotes first and then single quotes,
    ''' or Nothing if no closed value is found. Example: for &lt;a href="x.htm"&gt;, "href=" starts
    ''' at 4, so 4 + 6 = 10 is the first character of the value; the closing quote is at 15, so Mid
    ''' takes 5 characters and gives "x.htm".
    ''' </summary>
    Private Function ExtractURL(ByVal HTML As String) As String
        Dim nPos1, nPos2 As Short
        Dim sEndQuote As String = """"

        Try

            ' Locate url, if any
            nPos1 = InStr(HTML, "href=""", CompareMethod.Text)

            ' Maybe single quotes?
            If nPos1 = 0 Then
                sEndQuote = "'"
                nPos1 = InStr(HTML, "href='", CompareMethod.Text)
            End If

            If nPos1 <> 0 Then
                ' Six is the length of href plus the equals sign and the opening quote, so the
                ' position moves to the first character of the value.
                nPos1 += 6
                nPos2 = InStr(nPos1, HTML, sEndQuote, CompareMethod.Text)

                ' An empty value such as href="" makes nPos2 equal nPos1 and falls through to
                ' Nothing.
                If nPos2 > nPos1 Then
                    ' Found one
                    ExtractURL = Mid(HTML, nPos1, nPos2 - nPos1)
                    Debug.WriteLine("ExtractURL Returning: " & ExtractURL.Replace("amp;", ""))
                    ' Turns &amp; back into &. For example, x?a=1&amp;b=2 becomes x?a=1&b=2.
                    Return ExtractURL.Replace("amp;", "")
                End If
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

        Return Nothing

    End Function

    Private Sub SetBrowseLinks(ByVal Enabled As Boolean)

        Try
            tsmOpenLinkDefault.Enabled = Enabled
            tsmOpenLinkHere.Enabled = Enabled
            tsmOpenLinkBrowsers.Enabled = Enabled

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsmOpenLinkDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOpenLinkDefault.Click

        Try
            ' Each link action reads the URL again from the element that is active when the item
            ' is clicked.
            TakeDefaultAction(ExtractURL(CurrentBrowser().Document.ActiveElement.OuterHtml))

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsmOpenLinkHere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOpenLinkHere.Click

        Try
            CurrentBrowser().Navigate(ExtractURL(CurrentBrowser().Document.ActiveElement.OuterHtml))

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsmOpenLinkExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOpenLinkExplorer.Click

        Try
            NewExplorerTab(ExtractURL(CurrentBrowser().Document.ActiveElement.OuterHtml))

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsmOpenLinkFireFox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOpenLinkFireFox.Click

        Try
            NewFireFoxTab(ExtractURL(CurrentBrowser().Document.ActiveElement.OuterHtml))

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub tsmOpenLinkOpera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOpenLinkOpera.Click

        Try
            NewOperaTab(ExtractURL(CurrentBrowser().Document.ActiveElement.OuterHtml))

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the URL with whichever external browser is set as the default. An unmatched
    ''' DefaultBrowser value does nothing.
    ''' </summary>
    Public Sub TakeDefaultAction(ByVal URL As String)
        Try
            Select Case Globals.DefaultBrowser
                Case BrowserTypes.BT_EXPLORER : NewExplorerTab(URL)
                Case BrowserTypes.BT_FIREFOX : NewFireFoxTab(URL)
                Case BrowserTypes.BT_OPERA : NewOperaTab(URL)
            End Select

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub NewExplorerTab(ByVal URL As String)

        Try
            ' Each external launch makes the form TopMost and starts tmrTopMostEnd, whose Tick
            ' turns TopMost off again.
            TopMost = True
            tmrTopMostEnd.Enabled = True

            ' Only absolute http or https URLs are passed to Process.Start, which hands them to
            ' the shell's default handler.
            If URL <> Nothing AndAlso IsWebUrl(URL) Then
                System.Diagnostics.Process.Start(URL)
            End If

        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Function IsWebUrl(ByVal URL As String) As Boolean
        Dim uriResult As Uri = Nothing
        Return Uri.TryCreate(URL, UriKind.Absolute, uriResult) AndAlso
            (uriResult.Scheme = Uri.UriSchemeHttp OrElse uriResult.Scheme = Uri.UriSchemeHttps)
    End Function

    Private Sub NewFireFoxTab(ByVal URL As String)

        Try
            TopMost = True
            tmrTopMostEnd.Enabled = True

            If URL <> Nothing Then
                ' Double quotes inside the URL become %22, so the whole URL stays one quoted
                ' command-line argument.
                System.Diagnostics.Process.Start("firefox.exe", "-new-tab """ & URL.Replace("""", "%22") & """")
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Sub NewOperaTab(ByVal URL As String)

        Try
            TopMost = True
            tmrTopMostEnd.Enabled = True

            If URL <> Nothing Then
                ' The executable path is built under the Program Files folder; if the file is not
                ' there, Process.Start throws and the error is logged.
                System.Diagnostics.Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Opera\opera.exe", "-newpage """ & URL.Replace("""", "%22") & """")
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Private Function FixURL(ByVal URL As String) As String
        Try

            ' Add "http://" if absent
            If Len(Trim(URL)) = 0 Then
                Return URL
            Else
                URL = URL.Replace(" ", "+")
                If InStr(1, URL, "http", CompareMethod.Text) = 0 Then
                    Return "http://" & URL
                Else
                    Return URL
                End If
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

        Return Nothing
    End Function

    Private Sub tmrTopMostEnd_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTopMostEnd.Tick
        Try
            ' Turns itself off first, so each launch lowers the form only once.
            tmrTopMostEnd.Enabled = False
            TopMost = False

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

#End Region

#End Region

#Region "Tab Handling"

    ''' <summary>
    ''' Rebuilds the tab set from the active group's providers, each keyed and labelled by provider
    ''' name. Old tooltips are disposed before the collection is cleared, so they are released and
    ''' not left behind. Without an active group or provider list, the old tabs are kept but are
    ''' still laid out, painted and refreshed again.
    ''' </summary>
    Public Sub CreateProviderTabs(ByVal SetFirstActive As Boolean, ByVal Caller As String)
        Dim pgEntry As ProviderGroupEntry

        Try
            ' AllTabs.Clear, to wipe out old Tabs
            If Not ActiveGroup Is Nothing AndAlso Not ActiveGroup.Providers Is Nothing Then
                For Each OldTab As Tab In AllTabs
                    OldTab.ToolTip.Dispose()
                Next
                AllTabs.Clear()
                For Each pgEntry In ActiveGroup.Providers
                    AllTabs.Add(New Tab(pgEntry.ProviderName, pgEntry.ProviderName), pgEntry.ProviderName)
                Next
            End If

            ' The order matters: the inner tabs and tab bar must exist before the first tab can be
            ' made active and everything painted.
            MakeInnerTabs()
            MakeTabBar()
            If SetFirstActive Then
                SetFirstTabActive()
            End If
            PaintTabs()
            pnlTabsOuter.Refresh()
            pnlTabsInner.Refresh()
            pnlTabs.Refresh()

            pnlResultsFixed.Refresh()
            pnlResultsMain.Refresh()
            Refresh()

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    Public Sub ShowResults(ByVal Caller As String)
        Try
            ' bUpdating stays True while the browser is swapped. It is set only when an active tab
            ' exists and is present in AllTabs.
            bUpdating = True

            If Not ActiveTab = Nothing And AllTabs.Count > 0 AndAlso AllTabs.Contains(ActiveTab) Then
                ShowResults(Caller, AllTabs(ActiveTab).Text)
            End If

            bUpdating = False

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the named provider's own browser control: the panel is emptied, the browser is
    ''' re-parented into it and docked to fill it. A name that is empty or not in CurrentProviders
    ''' leaves the panel as it is.
    ''' </summary>
    Private Sub ShowResults(ByVal Caller As String, ByVal ProviderName As String)

        Dim pProvider As Provider

        Try

            ' Find the Provider
            If Not ProviderName = Nothing AndAlso CurrentProviders.Contains(ProviderName) Then

                pProvider = CurrentProviders(ProviderName)

                If Not pProvider Is Nothing Then
                    ' Put the provider's Browser into the browser panel
                    pnlBrowser.Controls.Clear()
                    pProvider.Browser.Parent = pnlBrowser
                    pProvider.Browser.Dock = DockStyle.Fill
                    ' Back and Forward follow the page that is shown.
                    SetNavButtons(Caller)
                End If
            End If

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Paints the hover state of the tab under the mouse, looked up by the sender's Tag. For scroll
    ''' and list tabs, the last argument is True when there is nothing to act on: no tabs at all,
    ''' the first tab already shown on the left (FirstTab &lt; 2), or the last tab already shown on
    ''' the right.
    ''' </summary>
    Private Sub TabPanelMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tabData As Tab

        Try
            tabData = FindTab(sender.tag)

            Select Case tabData.TabType

                Case TabTypes.TT_STD

                    ' Avoid repainting the Active tab
                    If Not tabData.Name = ActiveTab Then
                        PaintTab(tabData, True, False)
                    End If

                Case TabTypes.TT_LIST

                    PaintScrollTab(ListName, True, AllTabs.Count = 0)

                Case TabTypes.TT_SCROLL_LEFT

                    PaintScrollTab(ScrollLeftName, True, AllTabs.Count = 0 Or FirstTab < 2)

                Case TabTypes.TT_SCROLL_RIGHT

                    PaintScrollTab(ScrollRightName, True, AllTabs.Count = 0 Or LastTab >= AllTabs.Count)

            End Select

        Catch ex As Exception
            LogError(ex)
        End Try

    End Sub


#End Region

End Class
