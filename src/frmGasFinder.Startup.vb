' Startup and shutdown wiring for the main window. The Load handler sets the working folders and
' checks the two critical data files. It builds the search form from GF.XML and creates one
' provider browser per URL entry in pane 1. It then builds the results area and applies the saved
' user settings. Order matters: CurrentSearchForm must be filled before anything reads its
' Panes(1), and LoadUserConfig writes into fields of the already-built search form. Close requests
' other than an exit call or Windows shutdown only minimise the window, while the two Exit
' handlers save and then End the process.
Imports System.IO

Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole startup sequence in one Try, so an exception logs and skips every later step,
    ''' leaving bInitializing set and the auto-find timer off.
    ''' </summary>
    Private Sub frmGasFinder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CheckFonts()

            'Set program paths.
            sAppPath = Application.StartupPath & "\"
            ' Folder paths keep a trailing backslash so later code can append file names directly.
            sCachePath = sAppPath & "Cache\"
            sSearchesPath = sAppPath & "Searches\"

            'Hope these exist by default.
            sExplorerPath = "C:\Program Files\Internet Explorer\"
            sFireFoxPath = "C:\Program Files\Mozilla Firefox\"
            sOperaPath = "C:\Program Files\Opera\"
            ' Error display is on only when a ShowErr.Txt file sits beside the executable; Dir
            ' returns an empty string when nothing matches.
            bDisplayErrors = Dir(sAppPath & "ShowErr.Txt") <> vbNullString

            'There might not be a cache folder, so create one if neccessary.
            If Not Directory.Exists(sCachePath) Then
                MkDir(sCachePath)
            End If

            'There might not be a searches folder, so create one if necessary.
            If Not Directory.Exists(sSearchesPath) Then
                MkDir(sSearchesPath)
            End If

            'GF.XML and GF.PVD are critical files, so fail immediately if they
            'are not found.
            If Not CriticalFileCheck(sAppPath & "GF.XML", _
                                   sAppPath & "GF.PVD") Then End


            'Attempt to load About text from file
            If Dir$(sAppPath & "GasFinder.rtf") <> vbNullString Then _
                frmAbout.rtfAbout.LoadFile(sAppPath & "GasFinder.rtf")

            ' Runs before RestoreCache near the end of this sequence.
            KillOldCacheEntries()

            'Create our search form
            SetSearchForm()
            ' SetSearchForm must run first: it fills CurrentSearchForm, which is laid out into
            ' pnlSearchForm here and whose pane 1 MakeGasProviders and AttachLabelMoveHandlers
            ' read next.
            SearchForms.CreateSearchForm(CurrentSearchForm, pnlSearchForm)

            'Create gas providers with their respective browsers and others.
            MakeGasProviders()

            'Create results form
            InitResultsForm()

            'Load user config.
            LoadUserConfig()
            ' The bars are repainted after LoadUserConfig because SetBounds may have changed the
            ' width, and the top bitmap is sized from Me.Width.
            PaintResultsFormBars()

            StaticResize()
            ' Uses the pnlTabs width after StaticResize has run.
            PaintDivider(pnlTabDivider, pnlTabs.Width)

            'Restore cache
            RestoreCache()
            SetBrowserAvailability()

            ' Cleared only after every step succeeded.
            bInitializing = False
            If bAutoFind = True Then
                ' Auto-run starts from a timer, so the search begins after Load has returned.
                tmrAutoStart.Enabled = True
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks files in argument order and stops at the first missing one, naming it in a message.
    ''' It returns True only if all are found. If an exception is logged, the function returns False
    ''' by default, so the caller's End still terminates the program.
    ''' </summary>
    Private Function CriticalFileCheck(ByVal ParamArray FileList() As String) As Boolean
        Try
            Dim i As Short
            For i = 0 To UBound(FileList)
                If Dir(FileList(i)) = vbNullString Then
                    MsgBox("A critical file [" & FileNameOnly(FileList(i), FileNameExt.EXT_KEEP) & "] is missing.  Please restore this file, or re-install GasFinder.", MsgBoxStyle.Critical, "Fatal Error")
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Function

    Private Sub SetBrowserAvailability()
        Try
            ' Each browser's "open link" item and its "default browser" item share one
            ' availability flag.
            tsmOpenLinkExplorer.Enabled = ExplorerExists()
            tsmDefaultBrowseExplorer.Enabled = tsmOpenLinkExplorer.Enabled

            tsmOpenLinkFireFox.Enabled = FireFoxExists()
            tsmDefaultBrowseFireFox.Enabled = tsmOpenLinkFireFox.Enabled

            tsmOpenLinkOpera.Enabled = OperaExists()
            tsmDefaultBrowseOpera.Enabled = tsmOpenLinkOpera.Enabled
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what Data.SaveUserConfig wrote. With no GF.cfg the designer's defaults stay.
    ''' </summary>
    Public Sub LoadUserConfig()
        Dim sr As StreamReader, Pair() As String
        Try
            ' VB compares Nothing with a string as if it were an empty string, so this is true
            ' only when GF.cfg exists.
            If Dir(sAppPath & ConfigFile) <> Nothing Then
                sr = New StreamReader(sAppPath & ConfigFile)
                While Not sr.EndOfStream
                    ' The limit of 2 keeps any further "=" in the value, so "Zip=a=b" gives key
                    ' "Zip" and value "a=b". Keys not listed below are ignored.
                    Pair = Split(sr.ReadLine, "=", 2)
                    Select Case Pair(0)
                        Case "Left" : LastLeft = Pair(1)
                        Case "Top" : LastTop = Pair(1)
                        Case "Width" : LastWidth = Pair(1)
                        Case "Height" : LastHeight = Pair(1)
                        Case "AutoRun"
                            bAutoFind = BoolVal(Pair(1))
                            tsmAutoFind.Checked = bAutoFind
                        Case "Browser"
                            ' Passes three flags, one per browser, each true when the stored value
                            ' equals that browser's BrowserTypes value.
                            SetDefaultBrowser(Pair(1) = BrowserTypes.BT_EXPLORER, Pair(1) = BrowserTypes.BT_FIREFOX, Pair(1) = BrowserTypes.BT_OPERA)
                        ' Zip and Radius are written into search-form fields by name, which is why
                        ' the search form must already exist in pnlSearchForm.
                        Case "Zip" : SetOrAddFieldValue("txtZipCode", Pair(1), pnlSearchForm)
                        Case "Radius" : SetOrAddFieldValue("txtRadius", Pair(1), pnlSearchForm)
                    End Select
                End While
                sr.Close()
                ' Keys absent from the file keep their earlier values. InitResultsForm set
                ' LastWidth and LastHeight to the current size, so a file without Width and Height
                ' keeps the designer size.
                SetBounds(LastLeft, LastTop, LastWidth, LastHeight)
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub MakeGasProviders()
        Try
            ' One provider per URL entry of pane 1. GasProviders is keyed by provider name, so a
            ' repeated name would throw at Add, and the remaining providers would not be created.
            For Each u As SearchForms.URLEntry In CurrentSearchForm.Panes(1).URLs
                'Create provider object
                Dim prov As New Provider(u.Name, "", False, False, "")

                With prov
                    'Give the browser its provider name
                    .Browser.Tag = .Name

                    'Set up browser default event handlers
                    .Browser.ScriptErrorsSuppressed = True
                    .Browser.IsWebBrowserContextMenuEnabled = False
                    ' Replaces the browser's built-in context menu, which the line above turns
                    ' off, with the form's cmsBrowser.
                    .Browser.ContextMenuStrip = cmsBrowser
                    AddHandler .Browser.DocumentCompleted, AddressOf MetaDocHandlers.BrowserDocumentCompleted
                    AddHandler .Browser.ProgressChanged, AddressOf MetaDocHandlers.BrowserProgressChanged
                    AddHandler .Browser.Navigated, AddressOf BrowserNavigated

                End With

                'Add provider to providers collection
                GasProviders.Add(prov, prov.Name)
            Next u
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub InitResultsForm()
        Try
            'Setup eventhandlers for form to move the form around without titlebar
            AttachLabelMoveHandlers()

            LoadSearchProviders()

            'Load targets for results window
            LoadSearchTerms()

            'Setup pretty bars at top and bottom
            PaintResultsFormBars()

            'Create Outer tabs
            MakeOuterTabs()

            MakeInnerTabs()
            MakeTabBar()
            SetFirstTabActive()

            'Setup context for targets box
            tscTargets.ComboBox.ContextMenuStrip = cmsResults

            ' Records the pre-config size as the baseline that LoadUserConfig's SetBounds falls
            ' back on.
            LastWidth = Me.Width
            LastHeight = Me.Height
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    'paint the results form's top bar
    Private Sub PaintResultsFormBars()
        Try
            ' Startup calls this method twice, so the previous bitmaps are disposed before new
            ' ones replace them.
            If Not TopImage Is Nothing Then TopImage.Dispose()
            ' The top bitmap follows the form's width and the bottom bitmap follows pnlBottom's
            ' size, so both must be rebuilt after a resize.
            TopImage = New Bitmap(Me.Width, pnlTop.Height, Imaging.PixelFormat.Format32bppRgb)
            pbTop.Image = TopImage

            If Not BottomImage Is Nothing Then BottomImage.Dispose()
            BottomImage = New Bitmap(pnlBottom.Width, pnlBottom.Height, Imaging.PixelFormat.Format32bppRgb)
            pbBottom.Image = BottomImage

            PaintTop(pbTop, 166, "GasFinder")
            ' Paints in place into the existing background bitmaps. The DirectCast throws, and is
            ' logged, if a background image is not a Bitmap.
            PaintImageUpper(DirectCast(mnuMain.BackgroundImage, Bitmap))
            PaintBottom(pbBottom)


            PaintImageUpper(DirectCast(btnSearch.BackgroundImage, Bitmap))
            PaintImageUpper(DirectCast(tsTopRight.BackgroundImage, Bitmap))
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when GF.XML is absent, but Load has already required that file.
    ''' frmChooseProviders.Init runs only after CurrentSearchForm is set.
    ''' </summary>
    Private Sub SetSearchForm()
        Dim ds As New DataSet()
        Try
            Dim sFile As String = sAppPath & "GF.XML"
            If (Dir(sFile) <> vbNullString) Then
                ds.ReadXml(sFile)
                With ds
                    CurrentSearchForm = SearchForms.DataSetToSearchForm(ds)
                    frmChooseProviders.Init()
                End With
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    'Add movewindow handlers for dragging.
    Private Sub AttachLabelMoveHandlers()
        Try
            Dim pn As SearchForms.Pane = CurrentSearchForm.Panes(1)
            For Each f As SearchForms.FieldLabel In pn.FieldLabels
                ' The control is checked for existence and for the Label type, because a field
                ' label name may not resolve to a Label in pnlSearchForm.
                Dim c As Control = SearchForms.FindControl(f.Name, pnlSearchForm)
                If Not c Is Nothing AndAlso TypeOf c Is Label Then
                    Dim lbl As Label = DirectCast(c, Label)
                    AddHandler lbl.MouseDown, AddressOf GlobalMouseDown
                    AddHandler lbl.MouseMove, AddressOf GlobalMouseMove
                    AddHandler lbl.MouseUp, AddressOf GlobalMouseUp
                End If
            Next f
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub frmGasFinder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any close not caused by Application.Exit or the end of the Windows session is cancelled
            ' and only minimises the window. Actual exit goes through the Exit handlers, which call
            ' End; the session's end saves as they do and lets the window close.
            If Not e.CloseReason = CloseReason.ApplicationExitCall AndAlso Not e.CloseReason = CloseReason.WindowsShutDown Then
                e.Cancel = True
                Me.WindowState = FormWindowState.Minimized
            ElseIf e.CloseReason = CloseReason.WindowsShutDown Then
                SaveOnExit()
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub frmGasFinder_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        Try
            ' Captures the size at the start of a user resize, in the same fields that
            ' LoadUserConfig later passes to SetBounds.
            LastWidth = Me.Width
            LastHeight = Me.Height
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    Private Sub tsmOpenSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmOpenSearch.Click
        Try
            OpenSavedSearch()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmSaveSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmSaveSearch.Click
        Try
            SaveCurrentSearch()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmPrint.Click
        Try
            ' If no browser is current, the call throws and the error is only logged.
            CurrentBrowser.ShowPrintDialog()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmAutoFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmAutoFind.Click
        Try
            ' Changes only the in-memory flag and the check mark; LoadUserConfig sets both again
            ' from the AutoRun key at startup.
            bAutoFind = Not bAutoFind
            Me.tsmAutoFind.Checked = bAutoFind

        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmAbout.Click
        Try
            frmAbout.Show()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmExit.Click
        'End saving providers.
        Try
            ' End stops the process right after saving. If SaveOnExit throws, End is skipped and
            ' the application keeps running.
            SaveOnExit()
            End
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try

    End Sub

    Private Sub tsbMinimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbMinimize.Click
        Try
            ' Unlike the other handlers, a failure here is ignored without logging.
            Me.WindowState = FormWindowState.Minimized
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExit.Click
        Try
            SaveOnExit()
            End
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Private Sub tsmChooseProviders_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmChooseProviders.Click
        'Show picker dialog
        Try
            ' Shown modally, so the main form waits until the picker closes.
            frmChooseProviders.ShowDialog()
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Public Sub CustomSearchCboMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' Only a right click records the combo in MenuCombo, for the context menu to act on;
            ' other buttons leave the previous value in place.
            If e.Button = MouseButtons.Right Then MenuCombo = DirectCast(sender, ComboBox)
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

End Class
