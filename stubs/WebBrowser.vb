' A plain stand-in for the WebBrowser control, for builds that are not on Windows, where Mono's
' own control has no engine and never loads a page. It is no browser engine: it fetches a page
' over HTTP, shows its HTML as text, keeps it parsed (HtmlAgilityPack) so that fields can be set
' and forms submitted, and raises the control's events. Only the members GasFinder calls are here.
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Net
Imports HtmlAgilityPack

Public Class WebBrowser
    Inherits Control

    Public Event Navigated As WebBrowserNavigatedEventHandler
    Public Event ProgressChanged As WebBrowserProgressChangedEventHandler
    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler

    Public Property ScriptErrorsSuppressed As Boolean
    Public Property IsWebBrowserContextMenuEnabled As Boolean = True
    Public ReadOnly Property Url As Uri
    Public ReadOnly Property ReadyState As WebBrowserReadyState = WebBrowserReadyState.Uninitialized
    Public ReadOnly Property Document As HtmlDocument

    Private ReadOnly Page As New TextBox
    Private ReadOnly History As New List(Of Uri)
    Private HistoryIndex As Integer = -1
    Private Client As WebClient

    Public Sub New()
        Page.Multiline = True
        Page.ReadOnly = True
        Page.ScrollBars = ScrollBars.Both
        Page.WordWrap = False
        Page.Dock = DockStyle.Fill
        Controls.Add(Page)
    End Sub

    Public Sub Navigate(ByVal urlString As String)
        Load(If(_Url Is Nothing, New Uri(urlString), New Uri(_Url, urlString)), True)
    End Sub

    Public ReadOnly Property CanGoBack As Boolean
        Get
            Return HistoryIndex > 0
        End Get
    End Property

    Public ReadOnly Property CanGoForward As Boolean
        Get
            Return HistoryIndex < History.Count - 1
        End Get
    End Property

    Public Function GoBack() As Boolean
        If Not CanGoBack Then Return False
        HistoryIndex -= 1
        Load(History(HistoryIndex), False)
        Return True
    End Function

    Public Function GoForward() As Boolean
        If Not CanGoForward Then Return False
        HistoryIndex += 1
        Load(History(HistoryIndex), False)
        Return True
    End Function

    Public Sub [Stop]()
        If Client IsNot Nothing Then Client.CancelAsync()
        Client = Nothing
    End Sub

    Public Sub ShowPrintDialog()
        Using Dialog As New PrintDialog, Doc As New PrintDocument
            Dialog.Document = Doc
            If Dialog.ShowDialog(Me) = DialogResult.OK Then
                AddHandler Doc.PrintPage, Sub(s, e) e.Graphics.DrawString(Page.Text, Page.Font, Brushes.Black, e.MarginBounds)
                Doc.Print()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The page menu is the control's own, so the text box that shows the page shows it too.
    ''' </summary>
    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
        Page.ContextMenu = Nothing
        Page.ContextMenuStrip = ContextMenuStrip
        MyBase.OnContextMenuStripChanged(e)
    End Sub

    ''' <summary>
    ''' The element whose HTML holds the caret, where the user last clicked in the page.
    ''' </summary>
    Friend Function ElementAtCaret() As HtmlNode
        Dim Caret As Integer = Page.SelectionStart
        Dim Found As HtmlNode = _Document.Body
        For Each Node As HtmlNode In _Document.Source.DocumentNode.Descendants()
            If Node.NodeType = HtmlNodeType.Element AndAlso Node.OuterStartIndex <= Caret AndAlso Caret < Node.OuterStartIndex + Node.OuterLength Then Found = Node
        Next
        Return Found
    End Function

    ''' <summary>
    ''' The fetch doesn't block the window: WebClient raises its completion on the thread that
    ''' started it.
    ''' </summary>
    Private Sub Load(ByVal Target As Uri, ByVal NewEntry As Boolean)
        [Stop]()
        _ReadyState = WebBrowserReadyState.Loading
        Client = New WebClient With {.Encoding = System.Text.Encoding.UTF8}
        AddHandler Client.DownloadStringCompleted, Sub(s, e) Arrived(s, Target, NewEntry, e)
        Client.DownloadStringAsync(Target)
    End Sub

    Private Sub Arrived(ByVal Sender As WebClient, ByVal Target As Uri, ByVal NewEntry As Boolean, ByVal e As DownloadStringCompletedEventArgs)
        If Sender IsNot Client OrElse e.Cancelled Then Return
        Client = Nothing
        If NewEntry Then
            HistoryIndex += 1
            History.RemoveRange(HistoryIndex, History.Count - HistoryIndex)
            History.Add(Target)
        End If
        Dim Html As String = If(e.Error Is Nothing, e.Result, e.Error.Message)
        Html = Html.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        Dim Source As New HtmlAgilityPack.HtmlDocument
        Source.LoadHtml(Html)
        _Url = Target
        _Document = New HtmlDocument(Me, Source)
        Page.Text = Html
        _ReadyState = WebBrowserReadyState.Complete
        RaiseEvent ProgressChanged(Me, New WebBrowserProgressChangedEventArgs(Html.Length, Html.Length))
        RaiseEvent Navigated(Me, New WebBrowserNavigatedEventArgs(Target))
        RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(Target))
    End Sub

End Class

Public Class HtmlDocument
    Friend ReadOnly Browser As WebBrowser
    Friend ReadOnly Source As HtmlAgilityPack.HtmlDocument
    Public ReadOnly Property All As New HtmlElementCollection(Me)

    Friend Sub New(ByVal Browser As WebBrowser, ByVal Source As HtmlAgilityPack.HtmlDocument)
        Me.Browser = Browser
        Me.Source = Source
    End Sub

    Friend ReadOnly Property Body As HtmlNode
        Get
            Return If(Source.DocumentNode.SelectSingleNode("//body"), Source.DocumentNode)
        End Get
    End Property

    Public ReadOnly Property ActiveElement As HtmlElement
        Get
            Return New HtmlElement(Me, Browser.ElementAtCaret())
        End Get
    End Property
End Class

Public Class HtmlElementCollection
    Private ReadOnly Owner As HtmlDocument

    Friend Sub New(ByVal Owner As HtmlDocument)
        Me.Owner = Owner
    End Sub

    ''' <summary>
    ''' The element with that id, else the first with that name, else Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal IdOrName As String) As HtmlElement
        Get
            Dim Elements = Owner.Source.DocumentNode.Descendants().Where(Function(n) n.NodeType = HtmlNodeType.Element)
            Dim Node As HtmlNode = If(Elements.FirstOrDefault(Function(n) n.Id = IdOrName),
                                      Elements.FirstOrDefault(Function(n) n.GetAttributeValue("name", "") = IdOrName))
            Return If(Node Is Nothing, Nothing, New HtmlElement(Owner, Node))
        End Get
    End Property
End Class

Public Class HtmlElement
    Private ReadOnly Owner As HtmlDocument
    Private ReadOnly Node As HtmlNode

    Friend Sub New(ByVal Owner As HtmlDocument, ByVal Node As HtmlNode)
        Me.Owner = Owner
        Me.Node = Node
    End Sub

    Public ReadOnly Property OuterHtml As String
        Get
            Return Node.OuterHtml
        End Get
    End Property

    Public Sub SetAttribute(ByVal attributeName As String, ByVal value As String)
        Node.SetAttributeValue(attributeName, value)
    End Sub

    ''' <summary>
    ''' "click" on a submit button submits its form: a GET of the form's action with the form's
    ''' named inputs as they now stand.
    ''' </summary>
    Public Function InvokeMember(ByVal methodName As String) As Object
        Dim Type As String = Node.GetAttributeValue("type", If(Node.Name = "button", "submit", "")).ToLower
        Dim Form As HtmlNode = Node.Ancestors("form").FirstOrDefault()
        If methodName.ToLower = "click" AndAlso Type = "submit" AndAlso Form IsNot Nothing Then
            Dim Query = From Input In Form.Descendants("input")
                        Where Input.GetAttributeValue("name", "") <> "" AndAlso
                              (Input Is Node OrElse Not {"submit", "button", "reset", "image"}.Contains(Input.GetAttributeValue("type", "text").ToLower))
                        Select Uri.EscapeDataString(Input.GetAttributeValue("name", "")) & "=" & Uri.EscapeDataString(HtmlEntity.DeEntitize(Input.GetAttributeValue("value", "")))
            Dim Action As New Uri(Owner.Browser.Url, HtmlEntity.DeEntitize(Form.GetAttributeValue("action", "")))
            Owner.Browser.Navigate(Action.GetLeftPart(UriPartial.Path) & "?" & String.Join("&", Query))
        End If
        Return Nothing
    End Function
End Class
