Imports GasFinder

''' <summary>
''' What the program keeps on disk: saved searches, the recent-search cache, the chosen sites and
''' the user's settings, each written and read back through the program's own calls.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' Builds a search entry with only the fields these tests compare; the Added text goes to the
    ''' constructor as it stands, and the saved-search list is expected to show it back unchanged.
    ''' </summary>
    Private Function Entry(ByVal Added As String, ByVal Zip As String, ByVal Radius As String) As ResultCacheEntry
        Dim Result As New ResultCacheEntry(Added)
        Result.Zip = Zip
        Result.Radius = Radius
        Return Result
    End Function

    ''' <summary>
    ''' No recent searches, in the window or in Cache/.
    ''' </summary>
    Private Sub ForgetRecentSearches(ByVal Form As frmGasFinder)
        ' The cache collection and the combo are cleared together on the UI thread, since the
        ' combo belongs to the window and the two are kept in step.
        OnUI(Sub()
                 Globals.ResultsCache.Clear()
                 Form.tscTargets.Items.Clear()
             End Sub)
        ' The files go too, so a later RestoreCache in another test cannot bring these entries
        ' back; Directory.GetFiles needs the Cache folder to exist.
        For Each f In Directory.GetFiles(Folder & "Cache")
            File.Delete(f)
        Next
    End Sub

    <Fact>
    Public Sub ASavedSearchIsListedAndReadBackWithItsPages()
        Main()
        Dim Saved As ResultCacheEntry = Entry("12/14/2026 9:05:00 AM", "60601", "15")
        ' Pages are keyed by site name; one has a URL and one an empty URL, so both kinds must
        ' survive the save and read.
        Saved.WebResultPages.Add(New WebResultPage("Gas Price Watch", "http://localhost:8077/watch/prices?zip=60601"), "Gas Price Watch")
        Saved.WebResultPages.Add(New WebResultPage("Fuel Finder", ""), "Fuel Finder")
        ' Each listed row is flattened to its subitems joined by "|", so the expected row reads
        ' name|added|zip|radius.
        Dim Listed = OnUI(Function()
                              Data.SaveResults(Globals.sSearchesPath, "Near work", "Desc", Saved)
                              Dim List As New ListView
                              Globals.ShowSavedResults(List)
                              Return List.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
                          End Function)
        ' Exactly one row is expected because Main emptied Searches/ at the start and this test
        ' deletes its file at the end.
        Assert.Equal({"Near work|12/14/2026 9:05:00 AM|60601|15"}, Listed)

        ' SaveResults stores the search under its name plus ".xml" in sSearchesPath.
        Dim Read As ResultCacheEntry = OnUI(Function() Data.LoadResults(Globals.sSearchesPath & "Near work.xml"))
        Assert.Equal(Saved.ToString, Read.ToString)
        Assert.Equal("http://localhost:8077/watch/prices?zip=60601", CType(Read.WebResultPages("Gas Price Watch"), WebResultPage).URL)
        Assert.Equal("Fuel Finder", CType(Read.WebResultPages("Fuel Finder"), WebResultPage).Provider)
        File.Delete(Folder & "Searches/Near work.xml")
    End Sub

    <Fact>
    Public Sub TheCacheIsRestoredInTheComboOrderSoRemoveEntryDeletesTheSelectedSearch()
        Dim Form As frmGasFinder = Main()
        Dim Kept = OnUI(Function()
                            Globals.ResultsCache.Clear()
                            Form.tscTargets.Items.Clear()
                            For Each e As ResultCacheEntry In {Entry("12/15/2026 10:00:00 AM", "60601", "5"), Entry("12/15/2026 1:00:00 PM", "60601", "10"), Entry("12/15/2026 11:00:00 AM", "94103", "20")}
                                Globals.ResultsCache.Add(e, e.ToString)
                            Next
                            Data.SaveCache()
                            Globals.ResultsCache.Clear()
                            Data.RestoreCache()
                            For i As Integer = 0 To Form.tscTargets.Items.Count - 1
                                ' The cache collection counts from 1 and the combo from 0, so
                                ' combo item i must be the very same object as cache item i+1; if
                                ' the orders differed, Remove would delete a search other than the
                                ' one selected.
                                Assert.Same(Form.tscTargets.Items(i), Globals.ResultsCache(i + 1))
                            Next
                            ' Whichever entry sits second in combo order is removed; the checks
                            ' below need only that the two left in memory and the files on disk
                            ' agree.
                            Form.tscTargets.SelectedIndex = 1
                            Form.tsmRemoveResults.PerformClick()
                            Return Globals.ResultsCache.Cast(Of ResultCacheEntry)().Select(Function(e) e.ToString).ToArray()
                        End Function)
        ' Both sides are sorted, so the order the files were written in does not matter.
        Dim Files = Directory.GetFiles(Folder & "Cache").Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(f) f).ToArray()
        Assert.Equal(2, Kept.Length)
        Assert.Equal(Kept.Select(Function(k) Globals.FixFileName(k)).OrderBy(Function(f) f), Files)
        ForgetRecentSearches(Form)
    End Sub

    <Fact>
    Public Sub SiteChoicesAreReadBackAndASiteTheFileDoesNotNameStaysChecked()
        Main()
        ' A function rather than a list, so the rows are read again after Init.
        Dim Rows = Function() ChooseSites().lvwProviders.Items.Cast(Of ListViewItem)()
        Try
            Dim Checks = OnUI(Function()
                                  Rows()(1).Checked = False
                                  Data.SaveSearchProviders()
                                  ' Init resets the rows as CheckAllSites uses it, so the
                                  ' unchecked second row can only come back from the file.
                                  ChooseSites().Init()
                                  Data.LoadSearchProviders()
                                  Return Rows().Select(Function(r) r.Checked).ToArray()
                              End Function)
            Assert.Equal({True, False, True}, Checks)
            ' The unchecked site is written as "F", a tab and its name, so the second row is Pump
            ' Prices.
            Assert.Contains("F" & vbTab & "Pump Prices", File.ReadAllText(Folder & "GF.PVD"))

            ' The file names only the third site; the other two are not named and must stay
            ' checked after the read.
            File.WriteAllText(Folder & "GF.PVD", "F" & vbTab & "Fuel Finder" & vbLf)
            Checks = OnUI(Function()
                              ChooseSites().Init()
                              Data.LoadSearchProviders()
                              Return Rows().Select(Function(r) r.Checked).ToArray()
                          End Function)
            Assert.Equal({True, True, False}, Checks)
        Finally
            ' Every site is checked and saved again, so later tests see the shipped choices.
            CheckAllSites()
        End Try
    End Sub

    <Fact>
    Public Sub TheFieldMenuActsOnTheTextFieldThatWasRightClickedFromItsFirstTerm()
        Dim Form As frmGasFinder = Main()
        ' Deleted here so the empty-log check at the end sees only what this test writes.
        File.Delete(Folder & "ErrorLog.txt")
        Dim Zip As ComboBox = Nothing
        Dim Lists = OnUI(Function()
                             Zip = SearchForms.FindControl("txtZipCode", Form.pnlSearchForm)
                             Dim Radius As ComboBox = SearchForms.FindControl("txtRadius", Form.pnlSearchForm)
                             Zip.Items.Clear()
                             Zip.Items.AddRange({"10001", "60601", "94103"})
                             Zip.SelectedIndex = 1
                             Radius.Items.Clear()
                             Radius.Items.AddRange({"5", "10"})
                             Radius.SelectedIndex = 0
                             ' A right mouse-down, as the user's click raises it, is what hands
                             ' the field menu to this field.
                             Mouse(Radius, "OnMouseDown", MouseButtons.Right)
                             Assert.Same(Form.cmsFields, Radius.ContextMenuStrip)
                             ' The grade list is no history: a site's grade code is picked by its index.
                             Assert.Null(SearchForms.FindControl("cboGrade", Form.pnlSearchForm).ContextMenuStrip)
                             ' Acts on Radius, the field last right-clicked: its selected "5"
                             ' goes, leaving "10", while Zip's list stays whole.
                             Form.tsmRemoveField.PerformClick()
                             ' Zip is right-clicked next so the Edit Entries dialog below works on
                             ' Zip, not Radius.
                             Mouse(Zip, "OnMouseDown", MouseButtons.Right)
                             Return {String.Join(",", Zip.Items.Cast(Of String)()), String.Join(",", Radius.Items.Cast(Of String)())}
                         End Function)
        Assert.Equal({"10001,60601,94103", "10"}, Lists)

        ' Edit Entries: OK selects the term chosen in the list.
        WithDialog(Sub() Form.tsmEditFields.PerformClick(),
                   Sub(Dialog)
                       With CType(Dialog, frmEditEntries)
                           ' Clearing first leaves the third term, "94103", as the only one chosen
                           ' when OK is pressed.
                           .lstEntries.ClearSelected()
                           .lstEntries.SelectedIndex = 2
                           .btnOK.PerformClick()
                       End With
                   End Sub)
        Assert.Equal("94103", OnUI(Function() Zip.Text))
        ' Any error written by the menu or the dialog would make the log non-empty here.
        Assert.Equal("", ErrorLog())
    End Sub

    <Fact>
    Public Sub UserConfigBringsBackTheWindowAutoRunTheBrowserAndTheLastZipAndRadius()
        Dim Form As frmGasFinder = Main()
        Dim Field = Function(Name As String) SearchForms.FindControl(Name, Form.pnlSearchForm)
        Try
            Dim Read = OnUI(Function()
                                Form.SetBounds(40, 30, 900, 700)
                                Field("txtZipCode").Text = "60601"
                                Field("txtRadius").Text = "15"
                                Globals.bAutoFind = True
                                ' The test expects this call, once saved and loaded back, to leave
                                ' DefaultBrowser as BT_FIREFOX.
                                Form.SetDefaultBrowser(False, True, False)
                                Data.SaveUserConfig()

                                Form.SetBounds(0, 0, 1000, 900)
                                For Each Name As String In {"txtZipCode", "txtRadius"}
                                    ' The selection is cleared before the text, so neither can
                                    ' supply the old values; the load must set both fields.
                                    CType(Field(Name), ComboBox).SelectedIndex = -1
                                    Field(Name).Text = ""
                                Next
                                Globals.bAutoFind = False
                                Form.SetDefaultBrowser(True, False, False)
                                ' Everything set before the save was changed above, so each value
                                ' checked below can only come from GF.cfg.
                                Form.LoadUserConfig()
                                Return {Form.Bounds.ToString, Field("txtZipCode").Text, Field("txtRadius").Text,
                                        Form.tsmAutoFind.Checked.ToString, Globals.DefaultBrowser.ToString}
                            End Function)
            Assert.Equal({New Drawing.Rectangle(40, 30, 900, 700).ToString, "60601", "15", "True", "BT_FIREFOX"}, Read)
            Assert.True(Globals.bAutoFind)
        Finally
            ' Auto-find, its menu check and the browser go back to what the other tests assume,
            ' and GF.cfg is removed so no later start picks it up.
            OnUI(Sub()
                     Globals.bAutoFind = False
                     Form.tsmAutoFind.Checked = False
                     Form.SetDefaultBrowser(True, False, False)
                 End Sub)
            File.Delete(Folder & "GF.cfg")
        End Try
    End Sub

    <Fact>
    Public Sub ExitSavesTheRecentSearchesAndTheUserConfig()
        Dim Form As frmGasFinder = Main()
        Dim Recent As ResultCacheEntry = Entry("12/16/2026 8:00:00 AM", "10001", "25")
        Try
            OnUI(Sub()
                     Globals.ResultsCache.Clear()
                     Globals.ResultsCache.Add(Recent, Recent.ToString)
                     SearchForms.FindControl("txtZipCode", Form.pnlSearchForm).Text = "10001"
                     Globals.SaveOnExit()
                 End Sub)
            ' The cache file is named from FixFileName of the entry's text plus ".xml".
            Assert.True(File.Exists(Folder & "Cache/" & Globals.FixFileName(Recent.ToString) & ".xml"))
            Assert.Contains("Zip=10001", File.ReadAllText(Folder & "GF.cfg"))

            ' Closing the window only minimises it; the end of the Windows session saves as Exit
            ' does and lets it close.
            ' (With no window manager here, the minimised state does not hold.)
            Assert.True(OnUI(Function() CloseCancelled(Form, CloseReason.UserClosing)))
            ' Removed between the two closes, so the Zip found afterwards must come from the
            ' shutdown close and not from SaveOnExit.
            File.Delete(Folder & "GF.cfg")
            Assert.False(OnUI(Function() CloseCancelled(Form, CloseReason.WindowsShutDown)))
            Assert.Contains("Zip=10001", File.ReadAllText(Folder & "GF.cfg"))
        Finally
            ForgetRecentSearches(Form)
            File.Delete(Folder & "GF.cfg")
        End Try
    End Sub

    <Fact>
    Public Sub ACacheFileThatIsNoSearchIsLoggedAndShownAndTheOtherSearchesAreStillRestored()
        Dim Form As frmGasFinder = Main()
        File.Delete(Folder & "ErrorLog.txt")
        Dim Good As ResultCacheEntry = Entry("12/16/2026 9:00:00 AM", "60601", "5")
        Try
            ' Text that is not XML, so reading it as a search fails with an XmlException.
            File.WriteAllText(Folder & "Cache/broken.xml", "not a search")
            Dim Restored = OnUI(Function()
                                    Globals.ResultsCache.Clear()
                                    Form.tscTargets.Items.Clear()
                                    ' Saved under the same name the cache itself uses, FixFileName
                                    ' of the entry's text.
                                    Data.SaveResults(Globals.sCachePath, Globals.FixFileName(Good.ToString), Nothing, Good)
                                    ' What ShowErr.Txt beside the exe sets at the start.
                                    Globals.bDisplayErrors = True
                                    Data.RestoreCache()
                                    ' Asserts run inside OnUI because ErrorForm is a UI control; a
                                    ' failure comes back through Invoke to fail the test.
                                    Assert.True(Globals.ErrorForm.Visible)
                                    Assert.Contains("XmlException", Globals.ErrorForm.txtError.Text)
                                    Return Form.tscTargets.Items.Cast(Of ResultCacheEntry)().Select(Function(e) e.ToString).ToArray()
                                End Function)
            ' Only the good entry reaches the combo: the broken file is logged and skipped, not
            ' restored.
            Assert.Equal({Good.ToString}, Restored)
            Assert.Contains("XmlException", ErrorLog())
        Finally
            ' Errors stop showing and the form is hidden; ForgetRecentSearches then deletes
            ' broken.xml with the other cache files.
            OnUI(Sub()
                     Globals.bDisplayErrors = False
                     Globals.ErrorForm.Hide()
                 End Sub)
            ForgetRecentSearches(Form)
        End Try
    End Sub

End Class
