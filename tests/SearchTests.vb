Imports GasFinder

''' <summary>
''' Jobs 2, 3 and 6: a Find through the real frmGasFinder against the stand-in sites, the form a
''' site needs filled, and moving between pages in a site's tab.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Form is taken from Main when the instance is built, and xUnit builds a new instance of this
    ''' class for every Fact, so this field and the constructor run again before each test.
    ''' </summary>
    Private ReadOnly Form As frmGasFinder = Main()

    Public Sub New()
        ' The error log is deleted before each test. That way every test can end by asserting
        ' ErrorLog() is empty, and only errors raised during that test fail it.
        File.Delete(Folder & "ErrorLog.txt")
    End Sub

    Private Function Browser(ByVal Site As String) As GasFinder.WebBrowser
        ' GasProviders is keyed by the site's shown name, the same names the tabs and the tests
        ' use. The entry is cast to Provider to reach its browser.
        Return CType(Globals.GasProviders(Site), Provider).Browser
    End Function

    ''' <summary>
    ''' The page a site's tab shows.
    ''' </summary>
    Private Function PageText(ByVal Site As String) As String
        ' The browser's first child control holds the page source as text. Reading it goes through
        ' OnUI because that control belongs to the form's thread.
        Return OnUI(Function() Browser(Site).Controls(0).Text)
    End Function

    Private Function Stations(ByVal Site As String) As String()
        ' The first cell of each table row is taken as a station name, skipping one optional
        ' opening anchor tag, and the capture stops at the next '<'. HtmlDecode turns entities
        ' such as &amp; back into '&', so 'Loop Gas & Go' compares exactly. The names keep the
        ' page's order.
        Return Text.RegularExpressions.Regex.Matches(PageText(Site), "<tr><td>(?:<a [^>]*>)?([^<]+)<").Cast(Of Text.RegularExpressions.Match)() _
            .Select(Function(m) Net.WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Types the terms into the search fields, clicks Find, and waits until every site is done
    ''' and the form-filled site, where it is searched, shows the page its form returned.
    ''' </summary>
    Private Sub Find(ByVal Zip As String, ByVal Radius As String, ByVal Grade As Integer)
        ' Only typing and the click run on the form's thread. The wait runs outside OnUI, so that
        ' thread stays free to load pages and update the progress panel while this one polls.
        OnUI(Sub()
                 Type(Zip, Radius, Grade)
                 Form.btnSearch.PerformClick()
             End Sub)
        WaitForSearch()
    End Sub

    ''' <summary>
    ''' Fills in the search fields; on the UI thread.
    ''' </summary>
    Private Sub Type(ByVal Zip As String, ByVal Radius As String, ByVal Grade As Integer)
        ' The fields are looked up by name inside pnlSearchForm. Grade is an index into cboGrade's
        ' items, so with the items the start test expects, 0 is Regular, 2 is Premium and 3 is
        ' Diesel.
        SearchForms.FindControl("txtZipCode", Form.pnlSearchForm).Text = Zip
        SearchForms.FindControl("txtRadius", Form.pnlSearchForm).Text = Radius
        CType(SearchForms.FindControl("cboGrade", Form.pnlSearchForm), ComboBox).SelectedIndex = Grade
    End Sub

    ''' <summary>
    ''' Waits until every site is done and the form-filled site, where it is searched, shows the
    ''' page its form returned; then stops that site's submit timer, which has nothing left to
    ''' submit but would tick into the next search (each tick acts on the newest search).
    ''' </summary>
    Private Sub WaitForSearch()
        ' The search counts as finished when the progress panel is hidden and, if Pump Prices was
        ' among the searched sites, its browser has reached /pump/prices, the path its submitted
        ' form leads to. A Pump Prices left out by Choose Sites does not hold up the wait.
        Assert.True(WaitFor(Function() Not Form.pnlProgress.Visible AndAlso
                                (Not Globals.CurrentProviders.Contains("Pump Prices") OrElse Browser("Pump Prices").Url.AbsolutePath = "/pump/prices")), "The search did not finish.")
        OnUI(Sub()
                 ' The active group is checked for a Pump Prices entry first, since a search
                 ' without that site has none to look up.
                 If Globals.ActiveGroup.Providers.Contains("Pump Prices") Then CType(Globals.ActiveGroup.Providers("Pump Prices"), ProviderGroupEntry).FormTimer.Enabled = False
             End Sub)
    End Sub

    Private Function TabNames() As String()
        ' Tabs are sorted by their Left position, so the names come out in the left-to-right order
        ' seen on screen, not the order of the Controls collection.
        Return OnUI(Function() Form.pnlTabsInner.Controls.Cast(Of Control)().OrderBy(Function(c) c.Left).Select(Function(c) c.Name).ToArray())
    End Function

    Private Sub ClickTab(ByVal Site As String)
        ' The tab is selected by raising OnMouseDown on the tab control named after the site.
        OnUI(Sub() Mouse(Form.pnlTabsInner.Controls(Site), "OnMouseDown", MouseButtons.Left))
    End Sub

    <Fact>
    Public Sub FindLoadsEachSiteInItsTabWithTheStationsInTheGradesOrder()
        ' Statuses collects the status label's text and its tooltip each time the label repaints,
        ' giving a history of the progress messages during the Find.
        Dim Statuses As New List(Of String)
        Dim Record As PaintEventHandler = Sub() Statuses.Add(Form.lblStatus.Text & " | " & Form.ttProgress.GetToolTip(Form.lblStatus))
        OnUI(Sub() AddHandler Form.lblStatus.Paint, Record)
        ' Grade index 2 is Premium. The URLs below show each site's own code for it (3, premium),
        ' and that Pump Prices is given only the zip through its form.
        Find("60601", "10", 2)
        ' The handler is removed after the Find, so the label stops feeding this list.
        OnUI(Sub() RemoveHandler Form.lblStatus.Paint, Record)

        ' Fuel Finder's URL carries the current date as yyyyMMdd, so its expected value is built
        ' at run time.
        Dim Today As String = Date.Now.ToString("yyyyMMdd")
        Assert.Equal({"http://localhost:8077/watch/prices?zip=60601&radius=10&grade=3",
                      "http://localhost:8077/pump/prices?zip=60601&find=Find",
                      "http://localhost:8077/fuel/search?z=60601&r=10&g=premium&on=" & Today},
                     OnUI(Function() {"Gas Price Watch", "Pump Prices", "Fuel Finder"}.Select(Function(s) Browser(s).Url.ToString).ToArray()))
        ' Gas Price Watch and Fuel Finder must list the stations in this premium order. Pump
        ' Prices, searched by zip alone, lists the same six stations in a different order.
        Dim ByPremium = {"South Loop Station", "Loop Gas & Go", "Lincoln Park Pump", "Lakefront Fuel", "Wacker Petro", "Bridgeport Auto Fuel"}
        Assert.Equal(ByPremium, Stations("Gas Price Watch"))
        Assert.Equal(ByPremium, Stations("Fuel Finder"))
        ' InvariantCulture keeps the month name in English whatever the machine's culture is.
        Assert.Contains("Prices on " & Date.Now.ToString("MMMM d, yyyy", Globalization.CultureInfo.InvariantCulture), PageText("Fuel Finder"))
        Assert.Equal({"Bridgeport Auto Fuel", "Lincoln Park Pump", "Wacker Petro", "Lakefront Fuel", "South Loop Station", "Loop Gas & Go"}, Stations("Pump Prices"))

        Assert.Equal({"Gas Price Watch", "Pump Prices", "Fuel Finder"}, TabNames())
        ' Each site done counts up the status, and its tooltip names the sites still waiting.
        For Done As Integer = 1 To 3
            ' The prefix has three spaces after the dots and ends with the ' | ' that Record put
            ' between text and tooltip; for Done = 1 it is 'Finding...   1/3 done | '.
            Dim Count As String = "Finding...   " & Done & "/3 done | "
            ' Last takes the latest repaint at that count, the one whose tooltip lists the sites
            ' still waiting at that point.
            Dim Status As String = Statuses.Last(Function(s) s.StartsWith(Count))
            ' The tooltip part is split on ', '. With Done = 1, two names remain; with Done = 3
            ' the remainder is empty, and RemoveEmptyEntries turns it into zero entries.
            Assert.Equal(3 - Done, Status.Substring(Count.Length).Split({", "}, StringSplitOptions.RemoveEmptyEntries).Length)
        Next
        ' tscTargets' text has a prefix, then ' - ', then zip and radius. Substring from IndexOf +
        ' 3 drops everything up to and including the first ' - '.
        Assert.Equal("60601 - 10 miles", OnUI(Function() Form.tscTargets.Text.Substring(Form.tscTargets.Text.IndexOf(" - ") + 3)))
        ' GF.mem keeps each field's values in a block headed by '#' and the field name. The
        ' pattern allows any lines without '#' between the header and a line that is exactly
        ' 60601. Carriage returns are stripped first so \n matches every line end.
        Assert.Matches("#txtZipCode(\n[^#\n]*)*\n60601\n", File.ReadAllText(Folder & "GF.mem").Replace(vbCr, ""))
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub ClosingTheActiveTabMakesTheTabInItsPlaceActiveAndShowsItsPage()
        Find("60601", "10", 0)
        ' The tab controls are captured before any close, so the test can later check that they
        ' were disposed when the tabs were rebuilt.
        Dim Before As Control() = OnUI(Function() Form.pnlTabsInner.Controls.Cast(Of Control)().ToArray())
        Dim CloseActiveTab = Function() OnUI(Function()
                                                 ' A user's click on the x that the active tab shows.
                                                 Mouse(Form.lblCloseTab, "OnMouseClick", MouseButtons.Left)
                                                 ' Active tab, the shown browser's Tag and the
                                                 ' remaining tab names in left-to-right order are
                                                 ' joined into one string, so one assert checks all
                                                 ' three.
                                                 Return Form.ActiveTab & " | " & CType(Globals.CurrentBrowser().Tag, String) & " | " &
                                                        String.Join(", ", Form.pnlTabsInner.Controls.Cast(Of Control)().OrderBy(Function(c) c.Left).Select(Function(c) c.Name))
                                             End Function)
        ' Closing Gas Price Watch, the leftmost and active tab, makes Pump Prices, which moves
        ' into its place, both the active tab and the shown browser.
        Assert.Equal("Pump Prices | Pump Prices | Pump Prices, Fuel Finder", CloseActiveTab())
        ' The tabs laid out before are disposed, and the x lives on in the new active tab.
        Assert.True(Before.All(Function(c) c.IsDisposed))
        ' The second close removes Pump Prices, leaving Fuel Finder alone and active.
        Assert.Equal("Fuel Finder | Fuel Finder | Fuel Finder", CloseActiveTab())
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub TheTabListStaysOpenWhileThePointerIsInItAndSwitchesToTheClickedTab()
        Find("94103", "10", 0)
        ' Leaving a tab gives it a new tooltip with the tab's text, and disposes the one before.
        Dim Leave = Function() OnUI(Function()
                                        Mouse(Form.pnlTabsInner.Controls("Fuel Finder"), "OnMouseLeave", MouseButtons.None)
                                        ' InnerTabs is private, so it is read by reflection. Item
                                        ' 3 of the VB Collection, which counts from 1, is taken as
                                        ' Fuel Finder's entry, and its public ToolTip field is
                                        ' read the same way.
                                        Dim Tabs As Collection = GetType(frmGasFinder).GetField("InnerTabs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form)
                                        Return CType(Tabs(3).GetType().GetField("ToolTip").GetValue(Tabs(3)), ToolTip)
                                    End Function)
        ' First is the tooltip made by the first leave. The second Leave must replace and dispose
        ' it, which the Disposed handler records.
        Dim First As ToolTip = Leave()
        Dim Disposed As Boolean = False
        AddHandler First.Disposed, Sub() Disposed = True
        ' The tooltip is attached to the tab's first child control, not to the tab itself.
        Assert.Equal("Fuel Finder", OnUI(Function() Leave().GetToolTip(Form.pnlTabsInner.Controls("Fuel Finder").Controls(0))))
        Assert.True(Disposed)

        Dim List As Panel = Form.pnlScrollListOuter
        ' PointAt moves the real cursor to a point given in the list's own coordinates. It then
        ' raises one tick of the close timer, so the timer's check runs at once instead of after
        ' its interval.
        Dim PointAt = Sub(X As Integer, Y As Integer)
                          OnUI(Sub()
                                   Cursor.Position = List.PointToScreen(New Drawing.Point(X, Y))
                                   Raise(Form.tmrCloseTabList, "OnTick", EventArgs.Empty)
                               End Sub)
                      End Sub
        ' Mouse down on the List control in pnlTabsOuter opens the tab list. Each item's text
        ' starts with a space.
        OnUI(Sub() Mouse(Form.pnlTabsOuter.Controls("List"), "OnMouseDown", MouseButtons.Left))
        Assert.Equal({" Gas Price Watch", " Pump Prices", " Fuel Finder"}, OnUI(Function() Form.pnlScrollListInner.Controls.Cast(Of Control)().Select(Function(c) c.Text).ToArray()))
        ' The point (2, 2) is just inside the list's top-left corner.
        PointAt(2, 2)
        Assert.True(OnUI(Function() List.Visible), "The list closed with the pointer in it.")
        ' Five pixels below the list's bottom edge is outside it, so this tick must close the
        ' list.
        PointAt(2, OnUI(Function() List.Height) + 5)
        Assert.False(OnUI(Function() List.Visible), "The list stayed open with the pointer below it.")

        OnUI(Sub()
                 ' The list is opened again. Controls(1), the second item in the zero-based
                 ' collection, is Pump Prices.
                 Mouse(Form.pnlTabsOuter.Controls("List"), "OnMouseDown", MouseButtons.Left)
                 Mouse(Form.pnlScrollListInner.Controls(1), "OnMouseClick", MouseButtons.Left)
             End Sub)
        Assert.Equal("Pump Prices | Pump Prices", OnUI(Function() Form.ActiveTab & " | " & CType(Globals.CurrentBrowser().Tag, String)))
        Assert.False(OnUI(Function() List.Visible))
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub FindListsEveryProblemWithTheZipAndRadiusInOneMessageAndSearchesNothing()
        ' The number of cached searches before the click; an unchanged count afterwards shows that
        ' no search ran.
        Dim Searches As Integer = OnUI(Function() Globals.ResultsCache.Count)
        Dim Caption As String = Nothing, Message As String = Nothing
        OnUI(Sub()
                 ' An empty zip and a radius of 60 give two problems at once, so the single
                 ' message must name both.
                 SearchForms.FindControl("txtZipCode", Form.pnlSearchForm).Text = ""
                 SearchForms.FindControl("txtRadius", Form.pnlSearchForm).Text = "60"
             End Sub)
        ' The second lambda gets the box the click opens. Closing it lets the click return.
        WithDialog(Sub() Form.btnSearch.PerformClick(),
                   Sub(Box)
                       Caption = Box.Text
                       Message = MessageText(Box)
                       Box.Close()
                   End Sub)
        Assert.Equal("Error in Query", Caption)
        Assert.Contains("No Zip Code has been entered", Message)
        Assert.Contains("The Search Radius must be from 2 to 50 miles", Message)
        Assert.Equal(Searches, OnUI(Function() Globals.ResultsCache.Count))
    End Sub

    <Fact>
    Public Sub OpenLinkHereLoadsTheLinkThenBackAndForwardMoveBetweenTheTwoPages()
        Find("60601", "10", 0)
        ' The prices page URL is kept for comparing after Back.
        Dim Prices As String = OnUI(Function() Browser("Gas Price Watch").Url.ToString)
        Dim Station As String = "http://localhost:8077/watch/station?id=6"
        OnUI(Sub()
                 ' The user clicks on the first station's link in the page, then right-clicks there.
                 Dim Page As TextBox = Browser("Gas Price Watch").Controls(0)
                 ' The caret is placed on the station's link address in the page text before the
                 ' menu opens, which is what leaves Open Link Here enabled.
                 Page.SelectionStart = Page.Text.IndexOf(Station)
                 Form.cmsBrowser.Show(Page, 0, 0)
             End Sub)
        Assert.True(OnUI(Function() Form.tsmOpenLinkHere.Enabled))
        OnUI(Sub()
                 Form.tsmOpenLinkHere.PerformClick()
                 Form.cmsBrowser.Close()
             End Sub)
        ' Pages load asynchronously, so the test polls until the tab shows the station page and
        ' Back has become available.
        Assert.True(WaitFor(Function() Browser("Gas Price Watch").Url.ToString = Station AndAlso Form.tsbBack.Enabled))
        Assert.Contains("<h2>Bridgeport Auto Fuel</h2>", PageText("Gas Price Watch"))

        OnUI(Sub() Form.tsbBack.PerformClick())
        ' After Back the prices page is shown again, and Forward is enabled because the station
        ' page now lies ahead.
        Assert.True(WaitFor(Function() Browser("Gas Price Watch").Url.ToString = Prices AndAlso Form.tsbForward.Enabled))
        ' The buttons follow the tab that is clicked: Fuel Finder's page has no page after it.
        ClickTab("Fuel Finder")
        Assert.False(OnUI(Function() Form.tsbForward.Enabled))
        ClickTab("Gas Price Watch")
        ' Back in Gas Price Watch, the buttons again reflect that tab's own history, so both
        ' directions are available.
        Assert.True(OnUI(Function() Form.tsbForward.Enabled AndAlso Form.tsbBack.Enabled))
        OnUI(Sub() Form.tsbForward.PerformClick())
        ' Forward reaches the station page, the last in the history, so Forward turns off.
        Assert.True(WaitFor(Function() Browser("Gas Price Watch").Url.ToString = Station AndAlso Not Form.tsbForward.Enabled))
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub ChooseSitesCloseLeavesTheWindowWorkingAndAFindSearchesOnlyTheCheckedSites()
        ' Finally re-checks every site even if an assert fails, so later tests search all three.
        Try
            WithDialog(Sub() Form.tsmChooseProviders.PerformClick(),
                       Sub(Dialog)
                           ' Row 1, the second row, is Pump Prices, which is unchecked here.
                           ChooseSites().lvwProviders.Items(1).Checked = False
                           ChooseSites().btnDone.PerformClick()
                       End Sub)
            Assert.True(OnUI(Function() Form.Enabled))
            Find("94103", "10", 0)
            Assert.Equal({"Gas Price Watch", "Fuel Finder"}, TabNames())
            ' The saved site list must hold Pump Prices on a line starting with F and a tab.
            Assert.Contains("F" & vbTab & "Pump Prices", File.ReadAllText(Folder & "GF.PVD"))
        Finally
            CheckAllSites()
        End Try
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub OpenSearchListsTheSavedSearchesRunsOneOnItsSitesWithNoRecentSearchesAndDeletesOne()
        ' A saved search with two sites and empty pages. Its date string is what the Open Search
        ' list must show back.
        Dim Saved As New ResultCacheEntry("12/14/2026 9:05:00 AM") With {.Zip = "10001", .Radius = "5"}
        For Each Site As String In {"Gas Price Watch", "Pump Prices"}
            Saved.WebResultPages.Add(New WebResultPage(Site, ""), Site)
        Next
        OnUI(Sub()
                 ' The cache and the targets list are emptied first, so the test can check
                 ' afterwards that opening the search added nothing to ResultsCache.
                 Globals.ResultsCache.Clear()
                 Form.tscTargets.Items.Clear()
                 Data.SaveResults(Globals.sSearchesPath, "Midtown", "Zip Code", Saved)
             End Sub)
        Dim Listed As String = Nothing
        ' Choose finds the Midtown row, records its columns joined by '|', and leaves it as the
        ' only selected row.
        Dim Choose = Sub(Dialog As Form)
                         Dim Searches As ListView = CType(Dialog, frmOpenSearch).lvwResults
                         Dim Item = Searches.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Midtown")
                         Listed = String.Join("|", Item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
                         Searches.SelectedItems.Clear()
                         Item.Selected = True
                     End Sub
        WithDialog(Sub() Form.tsmOpenSearch.PerformClick(),
                   Sub(Dialog)
                       Choose(Dialog)
                       CType(Dialog, frmOpenSearch).btnOK.PerformClick()
                   End Sub)
        ' The row lists name, date, zip and radius in that order.
        Assert.Equal("Midtown|12/14/2026 9:05:00 AM|10001|5", Listed)
        ' Opening runs the saved search on its own sites, so it needs the same wait as a Find.
        WaitForSearch()
        Assert.Equal({"Gas Price Watch", "Pump Prices"}, TabNames())
        Assert.Contains("within 5 miles of 10001", PageText("Gas Price Watch"))
        Assert.Contains("<td>Chelsea", PageText("Pump Prices"))
        ' A blank status and an empty ResultsCache show the reopened search was not added as a
        ' recent search.
        Assert.Equal("", OnUI(Function() Form.lblStatus.Text))
        Assert.Equal(0, OnUI(Function() Globals.ResultsCache.Count))

        WithDialog(Sub() Form.tsmOpenSearch.PerformClick(),
                   Sub(Dialog)
                       Choose(Dialog)
                       ' Delete removes the saved file, then Cancel closes the dialog without
                       ' opening anything.
                       CType(Dialog, frmOpenSearch).btnDeleteResults.PerformClick()
                       CType(Dialog, frmOpenSearch).btnCancel.PerformClick()
                   End Sub)
        Assert.False(File.Exists(Folder & "Searches/Midtown.xml"))
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub StopFindingHidesTheProgressAndEndsTheSearchThoughItsPagesStillArrive()
        ' State joins the searching flag, the progress panel's visibility and the status text. It
        ' is only called on the form's thread.
        Dim State = Function() Form.bSearching & " " & Form.pnlProgress.Visible & " " & Form.lblStatus.Text
        ' Typing, starting and stopping happen in one call on the form's thread, so the stop is
        ' handled before any page-loaded event can be.
        Dim Sites = OnUI(Function()
                             Type("94103", "15", 0)
                             Form.btnSearch.PerformClick()
                             Assert.Equal("True True Finding...", State())
                             Form.btnStopSearch.PerformClick()
                             Assert.Equal("False False ", State())
                             ' This search's providers are kept so their browsers can be watched
                             ' after the stop.
                             Return Globals.CurrentProviders.Cast(Of Provider)().ToArray()
                         End Function)
        ' The pages still arrive, but none is counted and Pump Prices' form is not submitted.
        Assert.True(WaitFor(Function() Sites.All(Function(p) p.Browser.ReadyState = WebBrowserReadyState.Complete)))
        Assert.Equal("False False ", OnUI(State))
        ' The stopped search must not leave Pump Prices' form timer running to submit the form.
        Assert.False(OnUI(Function() CType(Globals.ActiveGroup.Providers("Pump Prices"), ProviderGroupEntry).FormTimer.Enabled))
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub SaveSearchRefusesAnEmptyNameAndANameInUseAndSavesTheSearchWithItsPages()
        ' Grade 1 is Plus, which Gas Price Watch encodes as grade=2 in the URL saved below.
        Find("60601", "10", 1)
        Dim Messages As New List(Of String)
        ' Refused types a name, clicks OK and collects the refusal's text, then closes the box.
        ' The save dialog stays open for the next try.
        Dim Refused = Sub(Dialog As frmSaveSearch, Name As String)
                          OnUI(Sub() Dialog.txtName.Text = Name)
                          WithDialog(Sub() Dialog.btnOK.PerformClick(),
                                     Sub(Box)
                                         Messages.Add(MessageText(Box))
                                         Box.Close()
                                     End Sub)
                      End Sub
        Dim Running As IAsyncResult = Nothing
        ' Running is the pending asynchronous call that opened the dialog. Form.EndInvoke waits
        ' for it once the dialog has closed.
        Dim Save As frmSaveSearch = StartDialog(Sub() Form.tsmSaveSearch.PerformClick(), Running)
        ' A name of only spaces counts as no name.
        Refused(Save, "  ")
        OnUI(Sub()
                 Save.txtName.Text = "Near home"
                 Save.btnOK.PerformClick()
             End Sub)
        Form.EndInvoke(Running)
        Dim Saved As String = File.ReadAllText(Folder & "Searches/Near home.xml")
        Assert.Contains("<Zip>60601</Zip>", Saved)
        ' In the saved XML, each & of the URL is written as &amp;.
        Assert.Contains("<URL>http://localhost:8077/watch/prices?zip=60601&amp;radius=10&amp;grade=2</URL>", Saved)

        Save = StartDialog(Sub() Form.tsmSaveSearch.PerformClick(), Running)
        ' The same name is refused this time because Near home.xml now exists.
        Refused(Save, "Near home")
        OnUI(Sub() Save.btnCancel.PerformClick())
        Form.EndInvoke(Running)
        Assert.Equal({"The Search Results cannot be saved without a name", "That name is already in use"}, Messages)
        ' The file is removed so the name is free on later runs.
        File.Delete(Folder & "Searches/Near home.xml")
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub WithAutoRunOnTheStartsTimerRunsTheSearchInTheFieldsByItself()
        Try
            OnUI(Sub()
                     ' Emptying the targets list first means a count of 1 shows that the timer's
                     ' search ran.
                     Globals.ResultsCache.Clear()
                     Form.tscTargets.Items.Clear()
                     ' Grade 3 is Diesel, which the page's heading names.
                     Type("94103", "5", 3)
                     Form.tsmAutoFind.PerformClick()
                     ' What the start does when AutoRun is on.
                     If Globals.bAutoFind Then Form.tmrAutoStart.Enabled = True
                 End Sub)
            Assert.True(WaitFor(Function() Form.tscTargets.Items.Count = 1))
            WaitForSearch()
            Assert.EndsWith(" - 94103 - 5 miles", OnUI(Function() Form.tscTargets.Text))
            Assert.Contains("Diesel prices within 5 miles of 94103", PageText("Gas Price Watch"))
            ' The start timer must have turned itself off after its one run.
            Assert.False(OnUI(Function() Form.tmrAutoStart.Enabled))
        Finally
            ' Clicking AutoFind again toggles it back off, which the line after Finally checks.
            OnUI(Sub() Form.tsmAutoFind.PerformClick())
        End Try
        Assert.False(Globals.bAutoFind)
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub PrintOpensThePrintDialogForTheShownPage()
        Find("60601", "10", 0)
        Dim Title As String = Nothing
        WithDialog(Sub() Form.tsmPrint.PerformClick(),
                   Sub(Dialog)
                       Title = Dialog.Text
                       Dialog.Close()
                   End Sub)
        ' The dialog the Print item opens must be captioned Print.
        Assert.Equal("Print", Title)
        Assert.Equal("", ErrorLog())
    End Sub

End Class
