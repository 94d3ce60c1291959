' Holds the program-wide state and the small helpers every form leans on: install paths, the
' provider collections, the results cache, fonts and user settings. The helpers cover error
' logging, browser detection, cache and folder clean-up, combo box matching, file name handling
' and font fallback. Almost every routine catches its own exceptions and passes them to LogError,
' which appends them to a log file under sAppPath. As a result, callers get False, Nothing or a
' default value instead of an exception. The path fields must be filled before the browser checks,
' the cache clean-up, the saved-results list or logging can find their files.
Imports System.Data
Imports System.IO

Module Globals

    Public Enum ResultTypes
        RT_NONE = -1
        RT_LOCAL
        RT_EXPLORER
        RT_FIREFOX
        RT_OPERA
    End Enum

    ''' <summary>
    ''' BT_EXPLORER starts at 1, so the browser values are 1, 2 and 3, the same numbers that
    ''' RT_EXPLORER, RT_FIREFOX and RT_OPERA get by counting on from RT_LOCAL = 0.
    ''' </summary>
    Public Enum BrowserTypes
        BT_NONE = -1
        BT_EXPLORER = 1
        BT_FIREFOX
        BT_OPERA
    End Enum

    Public Enum FileNameExt
        EXT_KEEP
        EXT_DROP
    End Enum

    Public ErrorForm As New frmError
    Public Const sNone As String = "-- None --"
    Public Const sTarget As String = "Target"

    Public sAppPath, sCachePath, sSearchesPath, sExplorerPath, sFireFoxPath, sOperaPath As String
    Public CurrentSearchForm As SearchForm
    Public metaFont As New Font("Bell MT", 15, System.Drawing.FontStyle.Bold)
    Public TabFont As New Font("Arial", 9)
    Public OuterTabFont As New Font("Wingdings", 9)
    Public Const ErrorFile As String = "ErrorLog.txt"

    ''' <summary>
    ''' Each name gets its own new Collection. Providers are stored under their names, which is how
    ''' FindProvider looks them up.
    ''' </summary>
    Public GasProviders, CurrentProviders As New Collection

    Public ResultsCache As New Collection
    ''' <summary>
    ''' Age in days after which KillOldCacheEntries deletes a cached .xml file.
    ''' </summary>
    Public CacheDayLimit As Short = 10
    Public bAutoFind As Boolean = False
    Public bInitializing As Boolean = True
    Public bDisplayErrors As Boolean = False
    Public DefaultBrowser As BrowserTypes = BrowserTypes.BT_EXPLORER
    Public TimeOutLimit As Short = 30
    Public RetryLimit As Short = 0
    Public ReloadEntry As ResultCacheEntry
    Public ActiveGroup As ProviderGroup
    ''' <summary>
    ''' The cache entry that SearchCustom made for the search that runs; its pages are recorded
    ''' into it.
    ''' </summary>
    Public ActiveEntry As ResultCacheEntry
    Public ResultsFindLocation As Point

    ''' <summary>
    ''' Checks that the two display fonts are installed and falls back to Book Antiqua, then Times
    ''' New Roman. Only the search button and metaFont are changed, and the fallbacks use 12 and 14
    ''' point sizes rather than the original 15.
    ''' </summary>
    Public Sub CheckFonts()
        Try
            If Not FontExists("Baskerville Old Face") Then
                If FontExists("Book Antiqua") Then
                    frmGasFinder.btnSearch.Font = New Font("Book Antiqua", 12)
                Else
                    frmGasFinder.btnSearch.Font = New Font("Times New Roman", 12)
                End If
            End If
            If Not FontExists("Bell MT") Then
                If FontExists("Book Antiqua") Then
                    metaFont = New Font("Book Antiqua", 14)
                Else
                    metaFont = New Font("Times New Roman", 14)
                End If
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The cache is saved before the user configuration. An exception in the first step skips the
    ''' second, because both share one Try.
    ''' </summary>
    Public Sub SaveOnExit()
        Try
            Data.SaveCache()
            Data.SaveUserConfig()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Public Function ExplorerExists() As Boolean

        Try
            ' Dir returns an empty string when nothing matches, and an empty string compares equal
            ' to Nothing in Visual Basic. So the test is true only when iexplore.exe is found in
            ' sExplorerPath, which must end with a backslash.
            If Dir(sExplorerPath & "iexplore.exe") <> Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
        Return False
    End Function

    Public Function FireFoxExists() As Boolean

        Try
            If Dir(sFireFoxPath & "firefox.exe") <> Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
        Return False
    End Function

    Public Function OperaExists() As Boolean
        Try
            If Dir(sOperaPath & "opera.exe") <> Nothing Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Gives back the WebBrowser only when it is the first child control of the browser panel. An
    ''' empty panel or any other control yields Nothing.
    ''' </summary>
    Public Function CurrentBrowser() As WebBrowser
        Try
            With frmGasFinder.pnlBrowser
                If .Controls.Count > 0 Then
                    If TypeOf .Controls(0) Is WebBrowser Then
                        Return CType(.Controls(0), WebBrowser)
                    End If
                End If
            End With
        Catch ex As Exception
            LogError(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The provider of that name in the current search, or Nothing where there is none.
    ''' </summary>
    Public Function FindCurrentProvider(ByVal Name As String) As Provider
        Return FindProvider(CurrentProviders, Name)
    End Function

    ''' <summary>
    ''' The provider of that name among all sites, or Nothing where there is none.
    ''' </summary>
    Public Function FindGasProvider(ByVal Name As String) As Provider
        Return FindProvider(GasProviders, Name)
    End Function

    ''' <summary>
    ''' Keys of a Visual Basic Collection compare without regard to case, so "Shell" and "SHELL"
    ''' find the same provider. Contains is checked first so that a missing key returns Nothing
    ''' instead of raising an error.
    ''' </summary>
    Private Function FindProvider(ByVal Providers As Collection, ByVal Name As String) As Provider
        Try
            If Providers.Contains(Name) Then Return Providers(Name)
        Catch ex As Exception
            LogError(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes cached .xml files created more than CacheDayLimit days ago. With the default of 10,
    ''' a file created 11 days ago goes and one created 9 days ago stays. An exception on one file
    ''' ends the loop, and the remaining files are left for the next call.
    ''' </summary>
    Public Sub KillOldCacheEntries()
        Dim diCache As DirectoryInfo
        Dim Files() As FileInfo

        Try
            diCache = New DirectoryInfo(sCachePath)
            Files = diCache.GetFiles("*.xml")
            For Each File As FileInfo In Files
                If File.CreationTime < Date.Now.AddDays(-CacheDayLimit) Then
                    File.Delete()
                End If
            Next
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the folder but keeps the folder itself: subfolders are removed recursively, then the
    ''' loose files. The result is True only when the folder existed and every deletion succeeded. A
    ''' missing folder or any failure leaves the function's default of False.
    ''' </summary>
    Public Function ClearFolder(ByVal Folder As String) As Boolean
        Dim SubFolder As DirectoryInfo
        Dim diCurrent() As DirectoryInfo
        Dim DirInfo As New DirectoryInfo(Folder)
        Dim File As FileInfo
        Dim FileInfo() As FileInfo

        Try
            If DirInfo.Exists Then
                diCurrent = DirInfo.GetDirectories
                For Each SubFolder In diCurrent
                    SubFolder.Delete(True)
                Next
                FileInfo = DirInfo.GetFiles
                For Each File In FileInfo
                    File.Delete()
                Next
                ClearFolder = True
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Draws a Width by 6 pixel strip, shading from WhiteSmoke at the top to Gray at the bottom
    ''' with a gray line along row 5. The strip is placed at the panel's top-left corner, and the
    ''' panel is resized to the same width.
    ''' </summary>
    Public Sub PaintDivider(ByVal DividerPanel As Panel, ByVal Width As Short)
        Dim LGB As System.Drawing.Drawing2D.LinearGradientBrush
        Dim PicGfx As Graphics
        Dim PicMap As Bitmap
        Dim Picy As PictureBox

        Try
            Picy = New PictureBox
            ' The bitmap is not disposed here because the PictureBox goes on showing it after this
            ' routine returns.
            PicMap = New Bitmap(Width, 6, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
            Picy.Image = PicMap
            PicGfx = Graphics.FromImage(PicMap)
            DividerPanel.Width = Width
            Picy.Size = New Point(Width, 6)
            PicGfx.Clear(Color.WhiteSmoke)
            LGB = New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Width, 6), Color.WhiteSmoke, Color.Gray, Drawing2D.LinearGradientMode.Vertical)
            PicGfx.FillRectangle(LGB, 0, 0, Width, 6)
            PicGfx.DrawLine(Pens.Gray, 0, 5, Width, 5)
            DividerPanel.Controls.Add(Picy)
            Picy.Location = New Point(0, 0)
            LGB.Dispose()
            PicGfx.Dispose()
            LGB = Nothing
            PicGfx = Nothing
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Declare Function OpenIcon Lib "user32" (ByVal hwnd As Integer) As Integer
    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer

    ' Subrutina que activa la Aplicación anterior encontrada
    Public Sub ActivatePrevInstance(ByVal argStrAppToFind As String)
        Dim WindowHandle As IntPtr
        Dim PrevHndl As Long
        Dim AppProcess As Process
        Dim AppName As String

        Try
            For Each AppProcess In Process.GetProcesses
                AppName = AppProcess.MainWindowTitle
                If AppName = argStrAppToFind Then
                    WindowHandle = AppProcess.MainWindowHandle
                    ' The user32 declarations take Integer handles, so the IntPtr is narrowed to
                    ' 32 bits.
                    PrevHndl = WindowHandle.ToInt32
                    Exit For
                End If
            Next
            If Not PrevHndl = 0 Then
                ' OpenIcon restores the window if it is minimised before it is brought forward.
                ' The End statement that follows then terminates this instance, so nothing after
                ' the call runs.
                OpenIcon(PrevHndl)
                SetForegroundWindow(PrevHndl)
                End
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the list with one row per saved search file: the file name without extension, then the
    ''' Added, Zip and Radius values from the first row of the file's Query table. Each row's Tag
    ''' keeps the full path. A file that cannot be read or lacks that table ends the loop, leaving
    ''' the rows loaded so far.
    ''' </summary>
    Public Sub ShowSavedResults(ByVal lvwTarget As ListView)
        Dim xmlDS As DataSet
        Dim tbl As DataTable
        Dim lvwItem As ListViewItem
        Dim Files() As FileInfo
        Dim FileDir As DirectoryInfo

        Try
            lvwTarget.Items.Clear()
            FileDir = New DirectoryInfo(sSearchesPath)
            Files = FileDir.GetFiles("*.xml")
            For Each F As FileInfo In Files
                xmlDS = New DataSet()
                xmlDS.ReadXml(F.FullName)
                With xmlDS
                    tbl = .Tables("Query")
                    lvwItem = New ListViewItem(FileNameOnly(F.Name, FileNameExt.EXT_DROP))
                    lvwItem.Tag = F.FullName
                    lvwItem.SubItems.Add(Data.ColValue(tbl.Rows(0), "Added", Nothing))
                    lvwItem.SubItems.Add(Data.ColValue(tbl.Rows(0), "Zip", Nothing))
                    lvwItem.SubItems.Add(Data.ColValue(tbl.Rows(0), "Radius", Nothing))
                    lvwTarget.Items.Add(lvwItem)
                    .Dispose()
                End With
                xmlDS = Nothing
            Next
            If lvwTarget.Items.Count > 0 Then
                lvwTarget.Items(0).Selected = True
            End If
        Catch ex As System.Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The log file is opened before the error form is shown. When a Caller is given, the modal
    ''' form blocks until it closes, and only then is the entry written. Exceptions raised while
    ''' writing the entry are discarded, so logging does not throw back into the many Catch blocks
    ''' that call it.
    ''' </summary>
    Public Sub LogError(ByVal ex As System.Exception, Optional ByVal Msg As String = Nothing, Optional ByVal Caller As Form = Nothing)
        Dim strLog As StreamWriter

        strLog = OpenLogFile()
        Try
            If bDisplayErrors Then
                ShowErrorForm(ex, Msg, Caller)
            End If
            If Not strLog Is Nothing Then
                strLog.WriteLine("=======================================================================================")
                strLog.WriteLine(Date.Now.ToShortDateString & "    " & Date.Now.ToShortTimeString)
                WriteError(strLog, ex)
                If Not Msg = Nothing Then
                    strLog.WriteLine("Message: " & Msg)
                End If
                strLog.WriteLine("")
                strLog.Close()
            End If
        Catch ex2 As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the exception, then calls itself on each InnerException in turn, with a dashed line
    ''' between levels.
    ''' </summary>
    Private Sub WriteError(ByVal strLog As StreamWriter, ByVal ex As System.Exception)

        With strLog
            .WriteLine(ex.ToString)
            If Not ex.InnerException Is Nothing Then
                strLog.WriteLine("-----------------------------------------------------------------------------------------")
                WriteError(strLog, ex.InnerException)
            End If
        End With
    End Sub

    Private Function OpenLogFile() As StreamWriter

        Try
            ' True opens the log for appending, so entries build up across runs. If it cannot be
            ' opened, Nothing is returned and LogError writes nothing.
            OpenLogFile = New StreamWriter(sAppPath & ErrorFile, True)
        Catch ex As System.Exception
            OpenLogFile = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The comparison is late-bound on Object. Values that cannot be compared with each other raise
    ''' an error, which is logged and turns into Nothing. On a tie the second argument is returned,
    ''' and Max does the same.
    ''' </summary>
    Public Function Min(ByVal First As Object, ByVal Second As Object) As Object

        Try
            If First < Second Then
                Min = First
            Else
                Min = Second
            End If
        Catch ex As Exception
            LogError(ex)
            Min = Nothing
        End Try
    End Function

    Public Function Max(ByVal First As Object, ByVal Second As Object) As Object

        Try
            If First > Second Then
                Max = First
            Else
                Max = Second
            End If
        Catch ex As Exception
            LogError(ex)
            Max = Nothing
        End Try
    End Function

    Public Function TorF(ByVal Value As Boolean) As String

        Try
            If Value Then
                TorF = "T"
            Else
                TorF = "F"
            End If
        Catch ex As Exception
            LogError(ex)
            TorF = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Accepts TRUE, YES, T or Y in any letter case as True, and everything else as False.
    ''' TorF(True) gives "T", which this reads back as True.
    ''' </summary>
    Public Function BoolVal(ByVal Text As String) As Boolean
        Dim sTest As String = UCase(Text)

        Try
            If sTest = "TRUE" Or sTest = "YES" Or sTest = "T" Or sTest = "Y" Then Return True
            Return False
        Catch ex As Exception
            LogError(ex)
            Return False
        End Try
    End Function

    Public Function ShowErrorForm(ByVal ex As Exception, Optional ByVal Msg As String = Nothing, Optional ByVal Caller As Form = Nothing) As DialogResult
        Try
            ' Closing a form opened with Show disposes it, so a fresh frmError is built before
            ' reuse.
            If ErrorForm.IsDisposed Then
                ErrorForm = New frmError
            End If
            With ErrorForm
                .txtError.Text = "The following error has occured:" & vbNewLine & ex.ToString
                If Not Msg = Nothing Then .txtError.Text &= vbNewLine & "Message: " & Msg
                ' Without a caller the form is modeless and this returns at once. With a caller it
                ' is modal, and its DialogResult is returned after the caller is brought back to
                ' the front. A failure gives the function's default value.
                If Caller Is Nothing Then
                    .Show()
                Else
                    .ShowDialog(Caller)
                    Caller.BringToFront()
                End If
                ShowErrorForm = .DialogResult
            End With
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Adds the trimmed text as a new item only when it is not blank and not already listed,
    ''' ignoring case. Items.Add returns the new item's index, which then becomes the selection.
    ''' </summary>
    Public Sub AddNewCboWord(ByVal cbo As ComboBox)

        Try
            With cbo
                If Trim(.Text) <> Nothing Then
                    If Not InCbo(cbo, .Text) Then
                        .SelectedIndex = .Items.Add(Trim(.Text))
                    End If
                End If
            End With
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Public Function InCbo(ByRef cbo As Object, ByVal sItem As String) As Boolean
        Dim i As Short

        Try
            sItem = UCase(Trim(sItem))
            For i = 0 To cbo.Items.Count - 1
                If sItem = UCase(Trim(cbo.Items(i).ToString)) Then Return True
                ' In a sorted list, once the search text sorts before the current item no later
                ' item can match. Searching "BANANA" in "APPLE", "CHERRY" stops at "CHERRY" with
                ' False.
                If cbo.Sorted And sItem < UCase(Trim(cbo.Items(i).ToString)) Then Return False
            Next
        Catch ex As Exception
            LogError(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Selects the first item whose text equals TargetText, ignoring case, and returns True. With
    ''' no match the first item is selected and the result is False. An empty list changes nothing
    ''' and returns False.
    ''' </summary>
    Public Function SetCbo(ByVal cbo As Object, ByVal TargetText As String) As Boolean
        Dim i As Short

        Try
            With cbo
                If .Items.Count > 0 Then
                    TargetText = UCase(TargetText)
                    For i = 0 To .Items.Count - 1
                        If UCase(.Items(i).ToString) = TargetText Then
                            .SelectedIndex = i
                            Return True
                        End If
                    Next
                    .SelectedIndex = 0
                    Return False
                End If
            End With
        Catch ex As Exception
            LogError(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the text after the last backslash, and with EXT_DROP cuts at the first dot rather than
    ''' the last. So "C:\data\my.search.xml" gives "my.search.xml" or "my". Text without a backslash
    ''' is used whole.
    ''' </summary>
    Public Function FileNameOnly(ByVal sFullSpec As String, ByVal Ext As FileNameExt) As String
        Dim i As Integer
        Dim sFile As String = Nothing

        Try
            If InStr(sFullSpec, "\") = 0 Then
                sFile = (sFullSpec)
            Else
                For i = Len(sFullSpec) To 1 Step -1
                    If Mid(sFullSpec, i, 1) = "\" Then
                        sFile = Right(sFullSpec, Len(sFullSpec) - i)
                        Exit For
                    End If
                Next
            End If
            If Ext = FileNameExt.EXT_DROP Then
                If InStr(sFile, ".") Then
                    sFile = Left(sFile, InStr(sFile, ".") - 1)
                End If
            End If
            Return sFile
        Catch ex As Exception
            LogError(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Replaces each character that Windows forbids in file names with a hyphen, so "Zip 12345:
    ''' 5/10" becomes "Zip 12345- 5-10".
    ''' </summary>
    Public Function FixFileName(ByVal Name As String) As String
        Dim sKillList As String = "*|\/""<>?:"
        Dim CharacterToKill As Char

        Try
            For Each CharacterToKill In sKillList
                Name = Name.Replace(CharacterToKill, "-")
            Next
            Return Name
        Catch ex As Exception
            LogError(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' When the requested family is not installed, GDI+ builds the Font from a substitute family.
    ''' Comparing the resulting Name with the request, ignoring case, therefore shows whether the
    ''' font really exists.
    ''' </summary>
    Public Function FontExists(ByVal FontName As String) As Boolean
        Dim fontTest As Font
        Dim sFontTested As String

        Try
            fontTest = New Font(FontName, 16, FontStyle.Regular)
            sFontTested = UCase(fontTest.Name)
            fontTest.Dispose()
            Return sFontTested = UCase(FontName)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
