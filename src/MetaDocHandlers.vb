''' <summary>
''' Handles WebBrowser events for the providers of the running search, finding each provider through
''' the browser's Tag. When a provider's page completes, its URL is recorded as a WebResultPage in
''' the active cache entry, the provider is marked Killed so later completions are ignored, and
''' ActiveGroup.Completed is advanced; when it equals the group's provider count the form's
''' searching state is reset. Entries with a form to fill get their timer enabled, and each tick
''' types the search form's zip code into the site's field and clicks its submit element, for at
''' most two ticks.
''' </summary>
Module MetaDocHandlers

    ''' <summary>
    ''' Only traces the ready state of one named provider while its page is interactive or loaded;
    ''' it changes no state.
    ''' </summary>
    Public Sub BrowserProgressChanged(ByVal sender As Object, _
     ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs)

        Dim Browser As WebBrowser = sender
        Dim P As Provider

        Try
            If (Browser.ReadyState = WebBrowserReadyState.Interactive Or Browser.ReadyState = WebBrowserReadyState.Loaded) And (Not Browser.Url Is Nothing) Then
                P = FindCurrentProvider(Browser.Tag)
                If Not P Is Nothing Then
                    If P.Name = "Gas Price Watch" Then
                        Debug.WriteLine(P.Browser.ReadyState.ToString)
                    End If
                End If
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for every completed document; browsers whose Tag matches no provider, or whose
    ''' provider is already Killed, are skipped, so each provider is wrapped up once per search.
    ''' </summary>
    Public Sub BrowserDocumentCompleted(ByVal sender As Object, _
  ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)

        Dim Browser As WebBrowser = sender

        Try
            Dim P As Provider = FindCurrentProvider(Browser.Tag)
            If Not P Is Nothing Then
                If Not P.Killed Then
                    WebDocumentCompleted(Browser, P)
                End If
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Records where the browser ended up and then finishes the provider through WrapUpDoc; a
    ''' repeated completion for the same provider overwrites the stored URL rather than adding a
    ''' second page.
    ''' </summary>
    Private Sub WebDocumentCompleted(ByVal Browser As WebBrowser, ByVal Provider As Provider)
        ' The entry of the search that runs, also when it is a reloaded search that is not cached.
        Dim CacheEntry As ResultCacheEntry = ActiveEntry

        Dim RP As WebResultPage

        Try
            ' Blank pages are rejected without setting Killed, so the provider stays unfinished
            ' and waits for a real document.
            If Browser.Url.ToString = Nothing Or InStr(Browser.Url.ToString, "about:blank", vbTextCompare) Then
                Debug.WriteLine("Rejected bad url for " & Provider.Name & ": " & Browser.Url.ToString)
            Else
                Debug.WriteLine("WebDocumentCompleted " & Provider.Name & ": " & Browser.Url.ToString)
                If CacheEntry.WebResultPages.Contains(Provider.Name) Then
                    RP = CacheEntry.WebResultPages.Item(Provider.Name)
                    RP.URL = Browser.Url.ToString
                    WrapUpDoc(Provider)
                Else
                    RP = New WebResultPage(Provider.Name, Browser.Url.ToString)
                    CacheEntry.WebResultPages.Add(RP, Provider.Name)
                    WrapUpDoc(Provider)
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: Killed is set before RemainingProviders builds the tooltip so this provider
    ''' is no longer listed, and Completed is incremented before it is compared with the provider
    ''' count. For example, with three providers the second finish shows "Finding...   2/3 done" and
    ''' the third hides the label and calls WrapUpSearch.
    ''' </summary>
    Private Sub WrapUpDoc(ByVal Provider As Provider)
        Dim PGE As ProviderGroupEntry
        Try
            PGE = ActiveGroup.Providers(Provider.Name)
            ' Only entries with a submit element get their timer started, which leads to
            ' SubmitTimerTick filling in the site's form.
            If PGE.FormSubmit <> Nothing Then
                PGE.FormTimer.Enabled = True
            End If
            Provider.Killed = True
            If frmGasFinder.ActiveTab = Provider.Name Then
                frmGasFinder.ShowResults("WrapUpDoc")
            End If
            ActiveGroup.Completed += 1
            With frmGasFinder
                .lblStatus.Text = "Finding...   " & ActiveGroup.Completed & "/" & ActiveGroup.Providers.Count & " done"
                .ttProgress.SetToolTip(.lblStatus, RemainingProviders)
                .lblStatus.Refresh()
                If ActiveGroup.Completed = ActiveGroup.Providers.Count Then
                    .lblStatus.Text = ""
                    .lblStatus.Refresh()
                    .lblStatus.Visible = False
                    WrapUpSearch()

                End If
            End With
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Joins, in group order, the names of providers not yet Killed, separated by a comma and
    ''' space; returns an empty string when there is no active group.
    ''' </summary>
    Private Function RemainingProviders() As String
        Dim s As String = ""
        Try
            If ActiveGroup IsNot Nothing AndAlso ActiveGroup.Providers IsNot Nothing Then
                For Each PGE As ProviderGroupEntry In ActiveGroup.Providers
                    Dim P As Provider = FindCurrentProvider(PGE.ProviderName)
                    If P IsNot Nothing AndAlso Not P.Killed Then
                        If Len(s) > 0 Then
                            s &= ", "
                        End If
                        s &= P.Name
                    End If
                Next
            End If
            Return s
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts ticks on the entry: the first and second ticks submit the form, about 4 and 8 seconds
    ''' after the page completed, and the third disables the timer without submitting.
    ''' </summary>
    Public Sub SubmitTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t As Timer = sender
        Try

            Dim PGE As ProviderGroupEntry = ActiveGroup.Providers(t.Tag)
            If Not PGE Is Nothing Then

                PGE.CallCount += 1
                If PGE.CallCount > 2 Then
                    t.Enabled = False
                Else
                    SubmitForm(PGE)
                End If
                Exit Sub
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the trimmed zip code from the search form into the element named by FormField and
    ''' clicks the element named by FormSubmit; nothing is clicked unless both elements are found in
    ''' the provider's current document.
    ''' </summary>
    Public Sub SubmitForm(ByVal pgEntry As ProviderGroupEntry)

        Try
            Dim P As Provider = FindCurrentProvider(pgEntry.ProviderName)
            If Not P Is Nothing Then
                Dim s As String = Trim(GetFieldValue("txtZipCode", frmGasFinder.pnlSearchForm))
                P.Browser.Focus()
                With P.Browser.Document
                    Dim hE As HtmlElement = .All.Item(pgEntry.FormField)
                    If hE IsNot Nothing Then
                        hE.SetAttribute("value", s)

                        Dim hE2 As HtmlElement = .All.Item(pgEntry.FormSubmit)
                        If hE2 IsNot Nothing Then
                            Debug.WriteLine("Invoking " & hE2.OuterHtml & " with " & hE.OuterHtml & " for " & P.Name)
                            hE2.InvokeMember("click")
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form's searching flag and collapses the progress area once every provider in the
    ''' group has finished.
    ''' </summary>
    Public Sub WrapUpSearch()
        Try
            With frmGasFinder
                .bSearching = False
                .pnlProgress.Visible = False
                .pnlTabs.Height = 32
                .pnlTabsOuter.Top = 0
                .Refresh()
            End With
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub
End Module
