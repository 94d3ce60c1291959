''' <summary>
''' Holds the data shared by the search code: each Provider pairs a site's settings with its own
''' WebBrowser, whose Tag is set to the provider's name so browser events can find the provider
''' again. ProviderGroup collects ProviderGroupEntry items keyed by provider name and counts
''' finished providers in Completed. An entry can load a custom URL into its provider's browser and,
''' when built with form fields, carries a timer that later submits that site's form.
''' ResultCacheEntry keeps one WebResultPage per provider for a search. The Search module turns a
''' URL template into a request by inserting the target, expanding one date token and masking
''' spaces.
''' </summary>
Public Class Provider
    Public Name As String
    Public Category As String
    Public Meta As Boolean
    Public UseWebClient As Boolean
    Public StartURL As String
    Public NextURL As String
    Public AdvancedURL As String
    Public SpaceMask As String
    Public Parser As String
    Public PageBase As Short
    Public PageSize As Short
    Public PageInc As Short
    Public MaxCount As Integer
    ''' <summary>
    ''' Created only when Meta is true in the constructor; otherwise it stays Nothing.
    ''' </summary>
    Public Engines As Collection
    Public TargetField As String
    ''' <summary>
    ''' Each provider owns its own browser; the constructor sets its Tag to Name and suppresses
    ''' script errors.
    ''' </summary>
    Public Browser As New WebBrowser
    Public CurrentPage As Integer
    Public CurrentCount As Integer
    Public CurrentTopRow As Integer
    Public Percent As Short
    ''' <summary>
    ''' Set once the provider's completed page has been recorded; after that, further completed
    ''' documents for this browser are ignored.
    ''' </summary>
    Public Killed As Boolean

    Public DynamicNextURL As String

    Public Sub New(ByVal Name As String, ByVal Category As String, ByVal Meta As Boolean, ByVal UseWebClient As Boolean, ByVal StartURL As String)
        Try
            Me.Name = Name
            Me.Category = Category
            Me.Meta = Meta
            Me.UseWebClient = UseWebClient
            Me.StartURL = StartURL
            ' The document handlers look the provider up through this Tag with
            ' FindCurrentProvider, so it must match Name.
            Browser.Tag = Name
            Browser.ScriptErrorsSuppressed = True
            If Meta Then
                Engines = New Collection
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

Public Class ProviderGroup
    Public Name As String
    Public Category As String
    Public Desc As String
    ''' <summary>
    ''' Holds ProviderGroupEntry items keyed by provider name, since the handlers fetch them with
    ''' Providers(name).
    ''' </summary>
    Public Providers As New Collection
    Public Custom As Boolean = False
    ''' <summary>
    ''' Counts providers whose page has been recorded for the current search; when it reaches
    ''' Providers.Count the search is wrapped up.
    ''' </summary>
    Public Completed As Short

    Public Sub New(ByVal Name As String)
        Me.Name = Name
    End Sub
    Public Sub New(ByVal Name As String, ByVal Category As String, ByVal Desc As String)
        Me.Name = Name
        Me.Desc = Desc
        Me.Category = Category
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

Public Class ProviderGroupEntry
    Public ProviderName As String
    Public CustomURL As String
    Public Target As String
    Public FormField As String
    Public FormSubmit As String
    Public CallCount As Short
    ''' <summary>
    ''' Only the four-argument constructor creates this timer; with the one-argument constructor it
    ''' stays Nothing.
    ''' </summary>
    Public FormTimer As Timer

    Public Sub New(ByVal ProviderName As String)
        Me.ProviderName = ProviderName
    End Sub

    Public Sub New(ByVal ProviderName As String, ByVal CustomURL As String _
                   , ByVal FormField As String, ByVal FormSubmit As String)
        Me.ProviderName = ProviderName
        Me.CustomURL = CustomURL
        Me.FormField = FormField
        Me.FormSubmit = FormSubmit
        ' The timer starts disabled and is enabled after the provider's page first completes; each
        ' tick, every 4000 ms, goes to SubmitTimerTick, which finds this entry through the Tag.
        FormTimer = New Timer
        FormTimer.Enabled = False
        FormTimer.Interval = 4000
        FormTimer.Tag = ProviderName
        AddHandler FormTimer.Tick, AddressOf SubmitTimerTick
    End Sub
    Public Overrides Function ToString() As String
        Return ProviderName
    End Function
    ''' <summary>
    ''' Loads CustomURL into the provider's browser, whose completion then drives the document
    ''' handlers; an unknown provider name only writes a debug line.
    ''' </summary>
    Public Sub StartSearch()
        Try
            Dim P As Provider = FindCurrentProvider(ProviderName)
            If P Is Nothing Then
                Debug.WriteLine("Failed to find Group Provider: " & ProviderName)
            Else
                ' Comparing with Nothing treats an empty string the same, so an empty CustomURL
                ' also skips navigation.
                If CustomURL <> Nothing Then
                    P.Browser.Navigate(CustomURL)
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub
End Class

Public Class ResultCacheEntry
    Public Added As String
    Public Zip As String
    Public Radius As String
    ''' <summary>
    ''' One WebResultPage per provider, added with the provider's name as its key.
    ''' </summary>
    Public WebResultPages As New Collection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Added As String)
        Try
            Me.Added = Added
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Dim s As String
        Try
            s = Added & " - " & Zip & " - " & Radius & " miles"
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
            s = Nothing
        End Try
        Return s
    End Function
End Class

Module Search
    ''' <summary>
    ''' Forwards to the string overload with the provider's SpaceMask; an empty or missing mask
    ''' there falls back to "+".
    ''' </summary>
    Public Function PrepURL(ByVal URL As String, ByVal Target As String, ByVal Provider As Provider) As String
        Try
            Return PrepURL(URL, Target, Provider.SpaceMask)
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Puts Target in place of every "~~~", appending it when the template has none, expands a date
    ''' token, then replaces every space, including those from Target, with SpaceMask; for example
    ''' "q=~~~" with Target "Main St" and mask "%20" gives "q=Main%20St".
    ''' </summary>
    Public Function PrepURL(ByVal URL As String, ByVal Target As String, Optional ByVal SpaceMask As String = "+") As String
        Try
            If InStr(URL, "~~~") = 0 Then
                URL &= "~~~"
            End If
            URL = Replace(URL, "~~~", Target)
            If InStr(URL, "^^^:", vbTextCompare) Then
                DateFill(URL)
            End If
            ' An empty SpaceMask compares equal to Nothing here, so it also yields "+".
            If SpaceMask <> Nothing Then
                URL = Replace(URL, " ", SpaceMask)
            Else
                URL = Replace(URL, " ", "+")
            End If
            Return URL
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Finds the first "^^^:" marker and reads the five-character token it starts; the letter after
    ''' the colon chooses month/day/year with slashes (A), with dashes (B), or year followed by
    ''' zero-padded month and day (C). Every copy of that exact token is replaced; any other letter
    ''' leaves the URL as it was.
    ''' </summary>
    Public Sub DateFill(ByRef URL As String)
        Dim S As String
        Try
            Dim dt As DateTime = DateTime.Now
            Dim t As Short = InStr(URL, "^^^:", vbTextCompare)
            Dim f As String
            If t Then
                ' Ensures the letter after the colon exists; a marker at the very end of the URL
                ' is left untouched.
                If Len(URL) >= t + 4 Then
                    S = Mid(URL, t, 5)
                    f = Right(S, 1)
                    If f = "A" Then
                        URL = URL.Replace(S, dt.Month.ToString & "/" & dt.Day.ToString & "/" & dt.Year.ToString)
                    ElseIf f = "B" Then
                        URL = URL.Replace(S, dt.Month.ToString & "-" & dt.Day.ToString & "-" & dt.Year.ToString)
                    ElseIf f = "C" Then
                        URL = URL.Replace(S, dt.Year.ToString & ZP(dt.Month.ToString) & ZP(dt.Day.ToString))
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Pads a one-digit number to two digits, so "7" becomes "07" while "12" is kept; any input not
    ''' exactly two characters long gets a leading zero.
    ''' </summary>
    Public Function ZP(ByVal Source As String) As String
        Try
            If Len(Source) = 2 Then
                Return Source
            Else
                Return "0" & Source
            End If
        Catch ex As Exception
            LogError(ex, Nothing, Nothing)
        End Try
        Return ""
    End Function
End Module

''' <summary>
''' One site's page in a search: the provider's name, which keys it in its entry's
''' WebResultPages, and the address the site's browser last completed.
''' </summary>
Public Class WebResultPage
    Public Provider As String
    Public URL As String

    Public Sub New(ByVal Provider As String, ByVal URL As String)
        Me.Provider = Provider
        Me.URL = URL
    End Sub
End Class

Public Class SearchForm
    Public Name As String
    Public Description As String
    Public Panes As New Collection
End Class
