' Validates the zip code and radius, remembers typed search terms in a file, builds a URL for each
' chosen provider and starts their searches. StartSearch drives this: it stops any running search,
' optionally records and saves the terms, then calls SearchCustom. SearchCustom creates a
' ResultCacheEntry, fills it from the form, builds a ProviderGroup from the checked providers,
' stores ActiveGroup and ActiveEntry, creates tabs and calls StartWorkPool. StopSearch later uses
' ActiveGroup to flag each provider as Killed. Saved searches are opened through a dialog that
' sets ReloadEntry, which ProviderChecked reads when the ReLoad flag is set.
Imports System.IO

Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

    Private Sub tsmRemoveField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmRemoveField.Click
        ' After the removal the same position stays selected, so the next item takes its place. If
        ' the last item was removed, the previous one is selected instead. For example, with three
        ' items and index 2 removed, the count becomes 2; since 2 is not below 2, index 1 is
        ' selected.
        Dim Entry As Short = MenuCombo.SelectedIndex
        Try
            ' A missing selection (-1) does nothing.
            If Entry > -1 Then
                MenuCombo.Items.RemoveAt(Entry)
                If MenuCombo.Items.Count > 0 Then
                    If Entry < MenuCombo.Items.Count Then
                        MenuCombo.SelectedIndex = Entry
                    Else
                        MenuCombo.SelectedIndex = Entry - 1
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmClearField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmClearFields.Click
        Try

            ' Only a Yes answer clears anything. Setting Text to Nothing also empties the edit
            ' box, which Items.Clear leaves alone.
            Select Case MsgBox("Clear all Entries?", MsgBoxStyle.YesNo, "Confirm List Reset")
                Case MsgBoxResult.Yes
                    MenuCombo.Items.Clear()
                    MenuCombo.Text = Nothing
            End Select

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmEditField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmEditFields.Click
        Try

            Dim i As Short, lst As frmEditEntries
            If MenuCombo.Items.Count = 0 Then
                MsgBox("There are no Entries to edit")
            Else
                ' The combo items are copied into the dialog's list. The combo is rebuilt from
                ' that list only when the dialog returns OK, so Cancel leaves the entries
                ' unchanged.
                lst = frmEditEntries
                lst.Text = "Edit Entries"
                lst.lstEntries.Items.Clear()
                For i = 0 To MenuCombo.Items.Count - 1
                    lst.lstEntries.Items.Add(MenuCombo.Items(i))
                Next
                ' A combo with no selection passes -1, which leaves nothing selected in the
                ' dialog.
                lst.lstEntries.SelectedIndex = MenuCombo.SelectedIndex
                If lst.ShowDialog = Windows.Forms.DialogResult.OK Then
                    MenuCombo.Items.Clear()
                    For i = 0 To lst.lstEntries.Items.Count - 1
                        MenuCombo.Items.Add(lst.lstEntries.Items(i))
                    Next
                    ' The dialog's final selection is carried back, so an item selected before an
                    ' edit stays selected when it still exists.
                    MenuCombo.SelectedIndex = lst.lstEntries.SelectedIndex
                End If
                lst = Nothing
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    Private Sub OpenSavedSearch()
        ' frmOpenSearch - Open Search Results to Display in New Form

        Try
            Dim lvi As ListViewItem

            With frmOpenSearch
                ' The dialog's list is filled before it is shown, so it opens with the saved
                ' searches already listed.
                ShowSavedResults(.lvwResults)
                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    If .lvwResults.SelectedItems.Count > 0 Then
                        lvi = .lvwResults.SelectedItems(0)
                        ' The Tag of the chosen row is the string handed to LoadResults. The
                        ' loaded entry is kept in ReloadEntry, which ProviderChecked reads when a
                        ' search runs with ReLoad set.
                        ReloadEntry = LoadResults(CStr(lvi.Tag))
                        ReloadSearch(ReloadEntry)
                    End If
                End If
            End With
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub SaveCurrentSearch()
        ' frmSaveSearch - Save Search Results to Tab-Delimited ASCII File
        Try

            Dim ResultsEntry As ResultCacheEntry, FileName As String

            ' The entry selected in tscTargets is the search being saved. Nothing here means no
            ' search has been run or selected yet.
            ResultsEntry = tscTargets.SelectedItem()
            If ResultsEntry Is Nothing Then
                MsgBox("There is no Search to save")
            Else
                With frmSaveSearch
                    .txtName.Text = ResultsEntry.ToString
                    .lblZip.Text = ResultsEntry.Zip
                    .lblRadius.Text = ResultsEntry.Radius
                    .txtName.Focus()
                    ShowSavedResults(.lvwResults)
                    .ShowDialog()
                    If .DialogResult = Windows.Forms.DialogResult.OK Then
                        ' The typed name is trimmed and passed through FixFileName before it is
                        ' used to save into sSearchesPath, with lblDesc passed as the description.
                        FileName = Trim$(.txtName.Text)
                        FileName = FixFileName(FileName)
                        SaveResults(sSearchesPath, FileName, .lblDesc.Text, ResultsEntry)
                    End If
                End With
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try

            ' A search started by the button saves its terms and is not a reload.
            StartSearch(True, False)

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub btnStopSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStopSearch.Click
        Try

            StopSearch()
            ShowResults("btnStopSearch_Click")

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub StopSearch()
        Dim pe As ProviderGroupEntry, pr As Provider = Nothing
        Try

            pnlProgress.Visible = False
            lblStatus.Text = ""
            If Not ActiveGroup Is Nothing Then
                For Each pe In ActiveGroup.Providers
                    ' Custom groups look providers up by name in CurrentProviders, which
                    ' SearchCustom keys by Provider.Name. Other groups go through
                    ' FindCurrentProvider.
                    If ActiveGroup.Custom Then
                        pr = CurrentProviders(pe.ProviderName)
                    Else
                        pr = FindCurrentProvider(pe.ProviderName)
                    End If
                    If Not pr Is Nothing Then
                        ' SearchCustom sets Killed back to False when it reuses a provider, so
                        ' this flag only lasts until the next search.
                        pr.Killed = True
                    End If
                Next
            End If
            ' bSearching is cleared before WrapUpSearch runs.
            bSearching = False

            WrapUpSearch()

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub AddSearchTerms()
        Dim c As Control, tc As SearchForms.Field, p As SearchForms.Pane
        Dim CBO As ComboBox
        Try

            ' Only the fields of pane 1 are considered, and of these only text fields shown as
            ' combo boxes.
            p = CurrentSearchForm.Panes(1)
            For Each tc In p.Fields
                If tc.FieldType = SearchForms.Field.FieldTypes.FT_TEXT Then
                    c = SearchForms.FindControl(tc.Name, pnlSearchForm)
                    If Not c Is Nothing AndAlso TypeOf c Is ComboBox Then
                        CBO = c
                        ' A blank entry is skipped, and text InCbo already finds is not added
                        ' twice. A new term is appended and then selected, so it stays as the
                        ' current value.
                        If Trim$(CBO.Text) <> Nothing Then
                            If Not InCbo(CBO, CBO.Text) Then
                                CBO.Items.Add(Trim$(CBO.Text))
                                CBO.SelectedIndex = CBO.Items.Count - 1
                            End If
                        End If
                    End If
                End If
            Next tc

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub SaveSearchTerms()
        Dim c As Control, tc As SearchForms.Field, p As SearchForms.Pane
        Dim CBO As ComboBox, sw As StreamWriter, FileName As String, Entry As String
        Try

            ' GF.mem holds one "#" plus field-name line per combo, followed by one line per item.
            ' Combos with no items are left out. The file is overwritten each time the terms are
            ' saved.
            FileName = sAppPath & "GF.mem"
            sw = New StreamWriter(FileName)

            p = CurrentSearchForm.Panes(1)
            For Each tc In p.Fields
                If tc.FieldType = SearchForms.Field.FieldTypes.FT_TEXT Then
                    c = SearchForms.FindControl(tc.Name, pnlSearchForm)
                    If Not c Is Nothing AndAlso TypeOf c Is ComboBox Then
                        CBO = c
                        If CBO.Items.Count > 0 Then
                            sw.WriteLine("#" & tc.Name)
                            ' Every combo item is read as a String here.
                            For Each Entry In CBO.Items
                                sw.WriteLine(Entry)
                            Next
                        End If
                    End If
                End If
            Next tc

            sw.Close()
            sw.Dispose()

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub LoadSearchTerms()
        Dim c As Control = Nothing, CBO As ComboBox = Nothing
        Dim FileName As String, Term As String, sr As StreamReader

        Try

            FileName = sAppPath & "GF.mem"
            ' Dir gives an empty result when the file is missing, so nothing is loaded on the
            ' first run.
            If Dir(FileName) <> Nothing Then

                sr = New StreamReader(FileName)
                While Not sr.EndOfStream
                    Term = sr.ReadLine
                    ' A header line must have at least one character after "#". A header naming a
                    ' combo clears that combo's items, so the file replaces the list rather than
                    ' adding to it.
                    If Len(Term) > 1 AndAlso Strings.Left(Term, 1) = "#" Then
                        c = SearchForms.FindControl(Strings.Right(Term, Len(Term) - 1), pnlSearchForm)
                        If Not c Is Nothing AndAlso TypeOf c Is ComboBox Then
                            CBO = c
                            CBO.Items.Clear()
                        End If
                    ElseIf Len(Term) > 0 And Not CBO Is Nothing Then
                        If Not InCbo(CBO, Trim$(Term)) Then
                            CBO.Items.Add(Trim$(Term))
                        End If
                    End If
                End While

                sr.Close()
                sr.Dispose()
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub StartSearch(ByVal SaveTerms As Boolean, ByVal ReLoad As Boolean)
        Dim ZipCode As String, Radius As String, ErrStr As String = ""
        Try

            ' Every problem is collected into ErrStr before any report is shown. For example, zip
            ' "abc" together with radius "60" gives two lines in one message box.
            ZipCode = Trim$(SearchForms.GetFieldValue("txtZipCode", pnlSearchForm))
            If Len(ZipCode) = 0 Then
                ErrStr = ErrStr & "  No Zip Code has been entered" & vbCrLf
            Else
                If Not IsNumeric(ZipCode) Then
                    ErrStr = ErrStr & "  The Zip Code is not a number" & vbCrLf
                Else
                    ' The length is checked only after the value is known to be numeric, so
                    ' "1234a" is reported as not a number, not as the wrong length.
                    If Len(ZipCode) <> 5 Then
                        ErrStr = ErrStr & "  Only 5-digit Zip Codes may be used" & vbCrLf
                    End If
                End If
            End If

            Radius = Trim$(SearchForms.GetFieldValue("txtRadius", pnlSearchForm))
            If Len(Radius) = 0 Then
                ErrStr = ErrStr & "  No Search Radius has been entered" & vbCrLf
            Else
                If Not IsNumeric(Radius) Then
                    ErrStr = ErrStr & "  The Search Radius is not a number" & vbCrLf
                Else
                    ' Val bounds are inclusive: 2 and 50 pass, while 1.5 and 50.5 fail.
                    If Val(Radius) < 2 Or Val(Radius) > 50 Then
                        ErrStr = ErrStr & "  The Search Radius must be from 2 to 50 miles" & vbCrLf
                    End If
                End If
            End If

            If Len(ErrStr) > 0 Then
                ErrStr = "The following problems were found:              " & vbCrLf & vbCrLf & ErrStr
                MsgBox(ErrStr, MsgBoxStyle.OkOnly, "Error in Query")
            Else
                ' The previous search is stopped first, so its providers are flagged as Killed
                ' before a new group replaces ActiveGroup.
                StopSearch()
                bSearching = True
                pnlProgress.Visible = True
                pnlProgress.BringToFront()
                lblStatus.Text = "Finding..."
                lblStatus.Visible = True
                lblStatus.Refresh()
                ' New terms are added to the combos before the save, so the current term is
                ' written to GF.mem.
                If SaveTerms Then
                    AddSearchTerms()
                    SaveSearchTerms()
                End If
                FirstTab = 1
                SearchCustom(ReLoad)
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub SearchCustom(ByVal ReLoad As Boolean)
        Dim Entry As ProviderGroupEntry
        Dim Provider As Provider, URL As String, UE As SearchForms.URLEntry
        Dim nGroup As New ProviderGroup(CurrentSearchForm.Name), rce As ResultCacheEntry
        Try

            nGroup.Custom = True

            ' Each search gets a new cache entry named by the current date and time. StoreQuery
            ' then copies the zip and radius into it.
            rce = New ResultCacheEntry(System.DateTime.Now.ToString)
            StoreQuery(rce)
            If Not ReLoad Then
                ' A reload is not added to ResultsCache, and for the same reason the tscTargets
                ' entry further down is also skipped.
                ResultsCache.Add(rce, rce.ToString, Nothing, Nothing)
            End If

            ' CurrentProviders is cleared so that it, and StopSearch's lookups in it, only hold
            ' providers of this search.
            CurrentProviders.Clear()
            ' Add active providers based on whether lvwItem was selected or unselected.
            For Each UE In CurrentSearchForm.Panes(1).URLs
                If ProviderChecked(UE.Name, ReLoad) Then
#If DEBUG = True Then
                    Debug.WriteLine("Added provider:" & UE.Name)
#End If

                    URL = FillCustomURL(UE)

                    ' Add provider that is "checked" to list.
                    Provider = FindGasProvider(UE.Name)
                    ' The Killed flag is reset so that a provider stopped by an earlier StopSearch
                    ' can run again.
                    Provider.Killed = False
                    CurrentProviders.Add(Provider, Provider.Name, Nothing, Nothing)

                    ' Create new Provider Result Entry
                    Entry = New ProviderGroupEntry(UE.Name, URL, UE.FormField, UE.FormSubmit)
                    ' Each chosen provider gets an empty WebResultPage keyed by its name, to hold
                    ' that provider's results.
                    rce.WebResultPages.Add(New WebResultPage(Entry.ProviderName, ""), Entry.ProviderName, Nothing, Nothing)
                    nGroup.Providers.Add(Entry, Provider.Name, Nothing, Nothing)
#If DEBUG = True Then
                Else
                    Debug.WriteLine("Skipped provider:" & UE.Name)
#End If
                End If
            Next

            ' Save Active Group
            ActiveGroup = nGroup
            ActiveEntry = rce

            ' Add tabs (and FormPages) to Tab Control
            If Not ReLoad AndAlso Not rce Is Nothing Then
                ' ResultsCache.Item(Count) is the entry just added. Items.Add returns its position
                ' in tscTargets, and that position becomes the selection.
                tscTargets.SelectedIndex = tscTargets.Items.Add(ResultsCache.Item(ResultsCache.Count))
            End If

            CreateProviderTabs(True, "SearchCustom")
            ShowResultsForm()

            ' The searches start last, after ActiveGroup has been set, so StopSearch can reach
            ' every provider started here.
            StartWorkPool(nGroup)

            Exit Sub

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub StartWorkPool(ByVal ProviderGroup As ProviderGroup)
        Dim ProviderEntry As ProviderGroupEntry

        Try

            For Each ProviderEntry In ProviderGroup.Providers
                ProviderEntry.StartSearch()
            Next

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Function ProviderChecked(ByVal ProviderName As String, ByVal Reload As Boolean)
        Dim WebResultPage As WebResultPage, lvi As ListViewItem
        Try

            ' On a reload, a provider counts as checked when the reloaded entry has a page for it
            ' and FindGasProvider still finds it.
            If Reload Then
                For Each WebResultPage In ReloadEntry.WebResultPages
                    If WebResultPage.Provider = ProviderName AndAlso Not FindGasProvider(ProviderName) Is Nothing Then
                        Return True
                    End If
                Next
            Else
                ' Otherwise the answer is the check box of the frmChooseProviders row whose second
                ' column holds the name. A name with no row gives False.
                For Each lvi In frmChooseProviders.lvwProviders.Items()
                    If lvi.SubItems(1).Text = ProviderName Then
                        Return lvi.Checked
                    End If
                Next
            End If

            Return False

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
        Return False

    End Function

    Private Function FillCustomURL(ByVal URLEntry As SearchForms.URLEntry) As String
        Dim URL As String, FN As String, tc As SearchForms.Field, C As Control, CBO As ComboBox
        Dim P As SearchForms.Pane, FieldValue As String
        Dim AllFields As Collection
        Try

            ' Conditional markers are resolved first, so the placeholders they insert are filled
            ' in by the loop below.
            URL = ReplaceConditionals(URLEntry)
            P = CurrentSearchForm.Panes(1)
            For Each tc In P.Fields
                If tc.FieldType = SearchForms.Field.FieldTypes.FT_COMBO Or tc.FieldType = SearchForms.Field.FieldTypes.FT_TEXT Then
                    ' Replace provider vars for Fields
                    If InStr(URL, "^^^:", CompareMethod.Text) <> 0 Then DateFill(URL)
                    ' The placeholder for a field is "~~~" followed by the field's name.
                    FN = "~~~" & tc.Name
                    If InStr(URL, FN, CompareMethod.Text) <> 0 Then
                        C = SearchForms.FindControl(tc.Name, pnlSearchForm)
                        If Not C Is Nothing AndAlso TypeOf C Is ComboBox Then
                            FieldValue = ""
                            CBO = C
                            ' Without a field map the typed text is used as the value. With a map,
                            ' the selected index chooses from the mapped values, adding one
                            ' because the Collection is 1-based. For example, SelectedIndex 0
                            ' gives AllFields(1). No selection, or an index past the map, gives an
                            ' empty value.
                            If Not URLEntry.FieldMaps.Contains(tc.Name) Then
                                FieldValue = CBO.Text
                            Else
                                AllFields = URLEntry.FieldMaps(tc.Name)
                                If CBO.SelectedIndex > -1 And CBO.SelectedIndex < AllFields.Count Then
                                    FieldValue = AllFields(CBO.SelectedIndex + 1)
                                End If
                            End If
                            URL = URL.Replace(FN, FieldValue)
                        End If
                    End If
                End If
            Next

            Return URL

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
        Return Nothing

    End Function

    Private Function FillCustomURL(ByVal URLEntry As SearchForms.URLEntry, ByVal ZipCode As String, ByVal Radius As String) As String
        Dim URL As String, FN As String, tc As SearchForms.Field
        Try

            ' Only the zip and radius placeholders are filled here, from the arguments. The form's
            ' combos and DateFill are not used.
            URL = ReplaceConditionals(URLEntry)
            tc = SearchForms.FindField("txtZipCode")
            FN = "~~~" & tc.Name
            URL = URL.Replace(FN, ZipCode)
            tc = SearchForms.FindField("txtRadius")
            FN = "~~~" & tc.Name
            URL = URL.Replace(FN, Radius)

            Return URL

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
        Return Nothing

    End Function

    Private Sub StoreQuery(ByVal ResultsEntry As ResultCacheEntry)
        Dim C As Control
        Try

            With ResultsEntry
                ' The raw text is stored, untrimmed, even though StartSearch checked the trimmed
                ' values.
                C = SearchForms.FindControl("txtZipCode", pnlSearchForm)
                .Zip = C.Text
                C = SearchForms.FindControl("txtRadius", pnlSearchForm)
                .Radius = C.Text
            End With

            Exit Sub

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    Private Function ReplaceConditionals(ByVal URLEntry As SearchForms.URLEntry) As String
        Dim URL As String, Index As Short, EndIndex As Short, Old As String, Inner As String
        Dim Change As String
        Dim Rules() As String

        Try

            ' Marker syntax is "###(rules|text)", where the rules are separated by "~". For
            ' example, "###(a~b|&x=1)" gives Old = the whole 13-character marker, Inner "a~b|&x=1",
            ' rules "a" and "b", and Change "&x=1".
            URL = URLEntry.URL
            Index = InStr(URL, "###(")
            While Not Index = 0
                ' The marker ends at the first ")" after its start, so the text inside a marker
                ' cannot contain ")".
                EndIndex = InStr(Index + 1, URL, ")")
                ' With no closing bracket, the URL is returned with the remaining markers still in
                ' it.
                If EndIndex <= Index Then Return URL

                Old = Mid(URL, Index, EndIndex - Index + 1)
                ' Four characters are taken off the front for "###(" and one off the end for ")".
                ' In the example, Len(Old) is 13, so the 8 characters from position 5 give
                ' "a~b|&x=1".
                Inner = Mid(Old, 5, Len(Old) - 5)
                ' Index is reused here as the position of the bar inside Inner, not inside the
                ' URL.
                Index = InStr(Inner, "|")
                ' A marker with no bar stops processing and returns the URL as it stands.
                If Index < 1 Then Return URL
                Change = Strings.Right(Inner, Len(Inner) - Index)
                Inner = Strings.Left(Inner, Index - 1)
                Rules = Inner.Split("~"c)
                ' If RulesPass accepts the rules, the marker becomes its text. Otherwise the
                ' marker is removed.
                If RulesPass(Rules, URLEntry) Then
                    ' Replace changes every identical copy of the marker at once.
                    URL = URL.Replace(Old, Change)
                Else
                    URL = URL.Replace(Old, Nothing)
                End If
                ' The search starts again from the beginning because the URL has changed length.
                ' The loop ends when no "###(" remains.
                Index = InStr(URL, "###(")
            End While
            Return URL

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
        Return Nothing

    End Function

End Class
