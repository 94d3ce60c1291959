' Partial Windows Forms class that holds the window's state fields and its designer-declared
' controls, marked DesignerGenerated so the Windows Forms designer can manage it. The constructor
' builds the base form and then runs InitializeComponent, so the WithEvents controls are set only
' after New has run. The fields keep search and update flags, saved window positions and sizes,
' drag and resize start values, palette colors, and the tab bookkeeping. Dispose releases the
' component container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGasFinder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for the form's non-visual components; it may still be Nothing when Dispose runs,
    ''' which is why Dispose tests it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public and initially False, so code outside this class can read or set it directly.
    ''' </summary>
    Public bSearching As Boolean = False
    Private TitleColor As System.Drawing.Color = System.Drawing.Color.Blue
    Private DescColor As System.Drawing.Color = System.Drawing.Color.Black
    Private URLColor As System.Drawing.Color = System.Drawing.Color.Green
    Private bUpdating As Boolean = False
    Private MenuCombo As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Starts at 0; nothing in this class changes it, so it holds that value until other code
    ''' assigns it.
    ''' </summary>
    Private CurrentLine As Integer = 0
    Private LinkY As Integer
    ''' <summary>
    ''' These saved bounds are Short, so assigning a coordinate or size above 32767 or below -32768
    ''' raises an OverflowException.
    ''' </summary>
    Private LastWidth As Short
    Private LastHeight As Short
    Private LastLeft As Short
    Private LastTop As Short
    ''' <summary>
    ''' Starts False; xStart, yStart, LeftStart and TopStart below are declared beside it and share
    ''' its Short range.
    ''' </summary>
    Private bMoving As Boolean = False
    Private xStart As Short
    Private yStart As Short
    Private LeftStart As Short
    Private TopStart As Short
    ''' <summary>
    ''' Starts False; the four Short values after it are declared beside it and are all zero until
    ''' assigned.
    ''' </summary>
    Private bResizing As Boolean = False
    Private xResStart As Short
    Private yResStart As Short
    Private WidthResStart As Short
    Private HeightResStart As Short
    Private bButtonNav As Boolean = False
    ''' <summary>
    ''' Both bitmaps start as Nothing, so any code that reads them must handle that until an image
    ''' is assigned.
    ''' </summary>
    Private TopImage As System.Drawing.Bitmap
    Private BottomImage As System.Drawing.Bitmap
    Private iCurWorker As Short
    ''' <summary>
    ''' FromArgb with three arguments makes a fully opaque color with alpha 255; these five custom
    ''' colors join the named Blue, Black and Green defaults above.
    ''' </summary>
    Private DeepBlue As System.Drawing.Color = System.Drawing.Color.FromArgb(27, 43, 107)
    Private PanelColor As System.Drawing.Color = System.Drawing.Color.FromArgb(171, 192, 221)
    Private RowPanelColor As System.Drawing.Color = System.Drawing.Color.FromArgb(220, 220, 226)
    Private GuideColor As System.Drawing.Color = System.Drawing.Color.FromArgb(182, 194, 216)
    Private GuideStepColor As System.Drawing.Color = System.Drawing.Color.FromArgb(249, 244, 188)
    ''' <summary>
    ''' Compile-time Short constants, so they mix with the other Short coordinates without a
    ''' conversion.
    ''' </summary>
    Private Const TabCloseBoxOfs As Short = 26
    Private Const TabAcceptBoxOfs As Short = 48
    ''' <summary>
    ''' Fixed name strings; any control or key lookup that uses them must match their spelling and
    ''' case exactly.
    ''' </summary>
    Private Const ListName As String = "List"
    Private Const ScrollLeftName As String = "ScrollLeft"
    Private Const ScrollRightName As String = "ScrollRight"
    Public ActiveTab As String
    ''' <summary>
    ''' These are fields, not constants, so they can change at run time; with the defaults the
    ''' allowed width runs from 140 to 300.
    ''' </summary>
    Private MinTabWidth As Short = 140
    Private MaxTabWidth As Short = 300
    ''' <summary>
    ''' Both start at 1, which matches the 1-based indexing of the Visual Basic Collection type used
    ''' below.
    ''' </summary>
    Private FirstTab As Short = 1
    Private LastTab As Short = 1
    Private TipTab As Tab
    Private TabScrollDir As Short
    Private iUniqueID As Short = 0
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection is 1-based and uses string keys; adding a key that is
    ''' already present throws an ArgumentException.
    ''' </summary>
    Private InnerTabs As New Collection
    Private OuterTabs As New Collection
    Private AllTabs As New Collection
    ''' <summary>
    ''' Nothing until a tab is assigned, so code that reads it must handle that first.
    ''' </summary>
    Private CurrentTab As Tab

    Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even when disposing the
        ' components throws.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched, so only the base class runs.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers; assigning a new object to one of
    ''' these fields moves those handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents tmrTopMostEnd As System.Windows.Forms.Timer
    Friend WithEvents cmsResults As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmRemoveResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmClearResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlScrollListOuter As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollListInner As System.Windows.Forms.Panel
    Friend WithEvents tmrCloseTabList As System.Windows.Forms.Timer
    Friend WithEvents tmrScrollTab As System.Windows.Forms.Timer
    Friend WithEvents tmrFirstPaint As System.Windows.Forms.Timer
    Friend WithEvents pnlResultsMain As System.Windows.Forms.Panel
    Friend WithEvents pnlTabs As System.Windows.Forms.Panel
    Friend WithEvents pnlTabDivider As System.Windows.Forms.Panel
    Friend WithEvents pnlTabsOuter As System.Windows.Forms.Panel
    Friend WithEvents pnlTabBar As System.Windows.Forms.Panel
    Friend WithEvents pnlTabsInner As System.Windows.Forms.Panel
    Friend WithEvents tsResults As System.Windows.Forms.ToolStrip
    Friend WithEvents tscTargets As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents txtScrollFocus As System.Windows.Forms.TextBox
    Friend WithEvents tsbBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsBrowser As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmOpenLinkDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenLinkHere As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenLinkBrowsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenLinkExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenLinkFireFox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenLinkOpera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pbTop As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pbBottom As System.Windows.Forms.PictureBox
    Friend WithEvents pnlResizer As System.Windows.Forms.Panel
    Friend WithEvents tssToBrowser As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmDefaultBrowseExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDefaultBrowseFireFox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDefaultBrowseOpera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlResultsFixed As System.Windows.Forms.Panel
    Friend WithEvents pnlSearchForm As System.Windows.Forms.Panel
    Friend WithEvents lblFormBorder As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpenSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSaveSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmChooseProviders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel
    Friend WithEvents btnStopSearch As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmsFields As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmRemoveField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmClearFields As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditFields As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlTopRight As System.Windows.Forms.Panel
    Friend WithEvents tsTopRight As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAutoFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrAutoStart As System.Windows.Forms.Timer
    Friend WithEvents pnlBrowser As System.Windows.Forms.Panel
    Friend WithEvents tsbMinimize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbRefind As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Like the other WithEvents fields, this ToolTip is Nothing until InitializeComponent assigns
    ''' it during construction.
    ''' </summary>
    Friend WithEvents ttProgress As System.Windows.Forms.ToolTip
    Friend WithEvents pnlCloseTab As System.Windows.Forms.Panel
    Friend WithEvents lblCloseTab As System.Windows.Forms.Label


End Class
