Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The real main form, made and run on a UI thread of its own as the program runs it, with the
''' data files that the build copies beside the exe. Tests act on it through OnUI.
''' </summary>
Public Module App

    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private MainForm As Global.GasFinder.frmGasFinder
    ''' <summary>
    ''' What the start wrote to ErrorLog.txt.
    ''' </summary>
    Public StartErrors As String

    ''' <summary>
    ''' Starts the form once, with no cache, searches, config or error log left from a run before.
    ''' </summary>
    Public Function Main() As Global.GasFinder.frmGasFinder
        SyncLock Folder
            If MainForm Is Nothing Then
                For Each Name As String In {"Cache", "Searches"}
                    If Directory.Exists(Folder & Name) Then Directory.Delete(Folder & Name, True)
                Next
                For Each Name As String In {"GF.cfg", "GF.mem", "ErrorLog.txt"}
                    File.Delete(Folder & Name)
                Next
                Dim Shown As New ManualResetEvent(False)
                Dim UIThread As New Thread(
                    Sub()
                        Dim Form As Global.GasFinder.frmGasFinder = Global.GasFinder.My.MyProject.Forms.frmGasFinder
                        AddHandler Form.Shown, Sub() Shown.Set()
                        MainForm = Form
                        Application.Run(Form)
                    End Sub)
                UIThread.IsBackground = True
                UIThread.SetApartmentState(ApartmentState.STA)
                UIThread.Start()
                If Not Shown.WaitOne(60000) Then Throw New TimeoutException("The main window did not open.")
                StartErrors = ErrorLog()
                ' At the end of the run the window's loop ends before the runtime does.
                AddHandler AppDomain.CurrentDomain.ProcessExit,
                    Sub()
                        MainForm.BeginInvoke(New Action(AddressOf Application.ExitThread))
                        UIThread.Join(5000)
                    End Sub
                StartSites()
            End If
        End SyncLock
        Return MainForm
    End Function

    ''' <summary>
    ''' The stand-in gas-price sites, started as the README's start command starts them, on the
    ''' port GF.XML names, and ended with the test run.
    ''' </summary>
    Private Sub StartSites()
        Dim Sites As Process = Process.Start(New ProcessStartInfo("mono", "GasSites.exe 8077") With {.WorkingDirectory = Folder, .UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Sites.Kill()
        For Attempt As Integer = 1 To 100
            Try
                Using Client As New Net.WebClient
                    Client.DownloadString("http://localhost:8077/pump/")
                    Exit Sub
                End Using
            Catch ex As Net.WebException
                Thread.Sleep(200)
            End Try
        Next
        Throw New TimeoutException("The gas sites did not start.")
    End Sub

    Public Sub OnUI(ByVal Work As Action)
        Main().Invoke(Work)
    End Sub

    Public Function OnUI(Of T)(ByVal Work As Func(Of T)) As T
        Return Main().Invoke(Work)
    End Function

    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30) As Boolean
        Dim Limit As Date = Date.Now.AddSeconds(Seconds)
        Do
            If OnUI(Condition) Then Return True
            Thread.Sleep(100)
        Loop While Date.Now < Limit
        Return False
    End Function

    ''' <summary>
    ''' Starts Work on the UI thread, waits for the modal dialog it opens, hands that dialog to
    ''' Answer on the UI thread, then waits for Work to end.
    ''' </summary>
    Public Sub WithDialog(ByVal Work As Action, ByVal Answer As Action(Of Form))
        Dim Running As IAsyncResult = Nothing
        Dim Dialog As Form = StartDialog(Work, Running)
        OnUI(Sub() Answer(Dialog))
        Main().EndInvoke(Running)
    End Sub

    ''' <summary>
    ''' Starts Work on the UI thread and returns the modal dialog it opens, over any dialog open
    ''' before; Work ends when that dialog does.
    ''' </summary>
    Public Function StartDialog(ByVal Work As Action, ByRef Running As IAsyncResult) As Form
        Dim Before As Form = OnUI(Function() ModalDialog())
        Running = Main().BeginInvoke(Work)
        Assert.True(WaitFor(Function() ModalDialog() IsNot Before), "No dialog opened.")
        Return OnUI(Function() ModalDialog())
    End Function

    ''' <summary>
    ''' The newest modal dialog that is shown.
    ''' </summary>
    Private Function ModalDialog() As Form
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' The UI thread's File > Choose Sites dialog, the one the program fills and reads.
    ''' </summary>
    Public Function ChooseSites() As Global.GasFinder.frmChooseProviders
        Return Global.GasFinder.My.MyProject.Forms.frmChooseProviders
    End Function

    ''' <summary>
    ''' Every site checked and kept so in GF.PVD, as the program ships.
    ''' </summary>
    Public Sub CheckAllSites()
        OnUI(Sub()
                 ChooseSites().Init()
                 Global.GasFinder.Data.SaveSearchProviders()
             End Sub)
    End Sub

    ''' <summary>
    ''' Raises a mouse event on a control as the user's click raises it, e.g. "OnMouseDown".
    ''' </summary>
    Public Sub Mouse(ByVal Target As Control, ByVal Raiser As String, ByVal Button As MouseButtons)
        Raise(Target, Raiser, New MouseEventArgs(Button, 1, 5, 5, 0))
    End Sub

    ''' <summary>
    ''' Asks a form to close as Windows asks it, for Reason; True when the form cancels.
    ''' </summary>
    Public Function CloseCancelled(ByVal Target As Form, ByVal Reason As CloseReason) As Boolean
        Dim Closing As New FormClosingEventArgs(Reason, False)
        Raise(Target, "OnFormClosing", Closing)
        Return Closing.Cancel
    End Function

    ''' <summary>
    ''' Raises an event as Windows or a timer raises it, e.g. "OnFormClosing" or "OnTick".
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Raiser As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Raiser, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    ''' <summary>
    ''' The text of a message box: Mono's draws it from a field, with no control that holds it.
    ''' </summary>
    Public Function MessageText(ByVal Box As Form) As String
        Return Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)
    End Function

    Public Function ErrorLog() As String
        If File.Exists(Folder & "ErrorLog.txt") Then Return File.ReadAllText(Folder & "ErrorLog.txt")
        Return ""
    End Function

End Module
