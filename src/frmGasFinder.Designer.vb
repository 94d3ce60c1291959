Partial Class frmGasFinder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGasFinder))
        Me.tmrTopMostEnd = New System.Windows.Forms.Timer(Me.components)
        Me.cmsResults = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRemoveResults = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmClearResults = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmEditResults = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlScrollListOuter = New System.Windows.Forms.Panel
        Me.pnlScrollListInner = New System.Windows.Forms.Panel
        Me.tmrCloseTabList = New System.Windows.Forms.Timer(Me.components)
        Me.tmrScrollTab = New System.Windows.Forms.Timer(Me.components)
        Me.tmrFirstPaint = New System.Windows.Forms.Timer(Me.components)
        Me.pnlResultsMain = New System.Windows.Forms.Panel
        Me.pnlBrowser = New System.Windows.Forms.Panel
        Me.pnlCloseTab = New System.Windows.Forms.Panel
        Me.lblCloseTab = New System.Windows.Forms.Label
        Me.pnlResultsFixed = New System.Windows.Forms.Panel
        Me.tsResults = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.tscTargets = New System.Windows.Forms.ToolStripComboBox
        Me.tssToBrowser = New System.Windows.Forms.ToolStripSplitButton
        Me.tsmDefaultBrowseExplorer = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDefaultBrowseFireFox = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDefaultBrowseOpera = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbForward = New System.Windows.Forms.ToolStripButton
        Me.tsbBack = New System.Windows.Forms.ToolStripButton
        Me.tsbRefind = New System.Windows.Forms.ToolStripButton
        Me.pnlSearchForm = New System.Windows.Forms.Panel
        Me.btnSearch = New System.Windows.Forms.Button
        Me.lblFormBorder = New System.Windows.Forms.Label
        Me.pnlProgress = New System.Windows.Forms.Panel
        Me.btnStopSearch = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pnlTabs = New System.Windows.Forms.Panel
        Me.pnlTabDivider = New System.Windows.Forms.Panel
        Me.pnlTabsOuter = New System.Windows.Forms.Panel
        Me.pnlTabBar = New System.Windows.Forms.Panel
        Me.pnlTabsInner = New System.Windows.Forms.Panel
        Me.cmsBrowser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmOpenLinkDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenLinkHere = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenLinkBrowsers = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenLinkExplorer = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenLinkFireFox = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenLinkOpera = New System.Windows.Forms.ToolStripMenuItem
        Me.txtScrollFocus = New System.Windows.Forms.TextBox
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlTopRight = New System.Windows.Forms.Panel
        Me.tsTopRight = New System.Windows.Forms.ToolStrip
        Me.tsbExit = New System.Windows.Forms.ToolStripButton
        Me.tsbMinimize = New System.Windows.Forms.ToolStripButton
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmSaveSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmAutoFind = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmChooseProviders = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem
        Me.pbTop = New System.Windows.Forms.PictureBox
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.pnlResizer = New System.Windows.Forms.Panel
        Me.pbBottom = New System.Windows.Forms.PictureBox
        Me.cmsFields = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRemoveField = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmClearFields = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmEditFields = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrAutoStart = New System.Windows.Forms.Timer(Me.components)
        Me.ttProgress = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsResults.SuspendLayout()
        Me.pnlScrollListOuter.SuspendLayout()
        Me.pnlResultsMain.SuspendLayout()
        Me.pnlBrowser.SuspendLayout()
        Me.pnlCloseTab.SuspendLayout()
        Me.pnlResultsFixed.SuspendLayout()
        Me.tsResults.SuspendLayout()
        Me.pnlSearchForm.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        Me.pnlTabs.SuspendLayout()
        Me.pnlTabsOuter.SuspendLayout()
        Me.cmsBrowser.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlTopRight.SuspendLayout()
        Me.tsTopRight.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        CType(Me.pbTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pbBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFields.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrTopMostEnd
        '
        Me.tmrTopMostEnd.Interval = 1000
        '
        'cmsResults
        '
        Me.cmsResults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRemoveResults, Me.tsmClearResults, Me.tsmEditResults})
        Me.cmsResults.Name = "cmsTargets"
        Me.cmsResults.Size = New System.Drawing.Size(154, 70)
        '
        'tsmRemoveResults
        '
        Me.tsmRemoveResults.Name = "tsmRemoveResults"
        Me.tsmRemoveResults.Size = New System.Drawing.Size(153, 22)
        Me.tsmRemoveResults.Text = "Remove Entry"
        '
        'tsmClearResults
        '
        Me.tsmClearResults.Name = "tsmClearResults"
        Me.tsmClearResults.Size = New System.Drawing.Size(153, 22)
        Me.tsmClearResults.Text = "Clear Entries"
        '
        'tsmEditResults
        '
        Me.tsmEditResults.Name = "tsmEditResults"
        Me.tsmEditResults.Size = New System.Drawing.Size(153, 22)
        Me.tsmEditResults.Text = "Edit Entries..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem1.Text = "Show in new Tab"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem2.Text = "Show in new Window"
        '
        'pnlScrollListOuter
        '
        Me.pnlScrollListOuter.AutoScroll = True
        Me.pnlScrollListOuter.BackColor = System.Drawing.Color.LightYellow
        Me.pnlScrollListOuter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScrollListOuter.Controls.Add(Me.pnlScrollListInner)
        Me.pnlScrollListOuter.Location = New System.Drawing.Point(300, 202)
        Me.pnlScrollListOuter.Name = "pnlScrollListOuter"
        Me.pnlScrollListOuter.Size = New System.Drawing.Size(182, 147)
        Me.pnlScrollListOuter.TabIndex = 15
        Me.pnlScrollListOuter.Visible = False
        '
        'pnlScrollListInner
        '
        Me.pnlScrollListInner.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollListInner.Name = "pnlScrollListInner"
        Me.pnlScrollListInner.Size = New System.Drawing.Size(162, 125)
        Me.pnlScrollListInner.TabIndex = 0
        '
        'tmrCloseTabList
        '
        Me.tmrCloseTabList.Interval = 1000
        '
        'tmrScrollTab
        '
        Me.tmrScrollTab.Interval = 500
        '
        'tmrFirstPaint
        '
        Me.tmrFirstPaint.Enabled = True
        Me.tmrFirstPaint.Interval = 500
        '
        'pnlResultsMain
        '
        Me.pnlResultsMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlResultsMain.Controls.Add(Me.pnlBrowser)
        Me.pnlResultsMain.Controls.Add(Me.pnlResultsFixed)
        Me.pnlResultsMain.Location = New System.Drawing.Point(3, 28)
        Me.pnlResultsMain.Name = "pnlResultsMain"
        Me.pnlResultsMain.Size = New System.Drawing.Size(845, 569)
        Me.pnlResultsMain.TabIndex = 21
        '
        'pnlBrowser
        '
        Me.pnlBrowser.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlBrowser.Controls.Add(Me.pnlCloseTab)
        Me.pnlBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBrowser.Location = New System.Drawing.Point(0, 104)
        Me.pnlBrowser.Name = "pnlBrowser"
        Me.pnlBrowser.Size = New System.Drawing.Size(843, 463)
        Me.pnlBrowser.TabIndex = 27
        '
        'pnlCloseTab
        '
        Me.pnlCloseTab.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlCloseTab.Controls.Add(Me.lblCloseTab)
        Me.pnlCloseTab.Location = New System.Drawing.Point(412, 222)
        Me.pnlCloseTab.Name = "pnlCloseTab"
        Me.pnlCloseTab.Size = New System.Drawing.Size(18, 18)
        Me.pnlCloseTab.TabIndex = 21
        Me.pnlCloseTab.Visible = False
        '
        'lblCloseTab
        '
        Me.lblCloseTab.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblCloseTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloseTab.ForeColor = System.Drawing.Color.White
        Me.lblCloseTab.Location = New System.Drawing.Point(-2, -3)
        Me.lblCloseTab.Name = "lblCloseTab"
        Me.lblCloseTab.Size = New System.Drawing.Size(22, 18)
        Me.lblCloseTab.TabIndex = 0
        Me.lblCloseTab.Text = "x"
        Me.lblCloseTab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlResultsFixed
        '
        Me.pnlResultsFixed.Controls.Add(Me.tsResults)
        Me.pnlResultsFixed.Controls.Add(Me.pnlSearchForm)
        Me.pnlResultsFixed.Controls.Add(Me.pnlTabs)
        Me.pnlResultsFixed.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResultsFixed.Location = New System.Drawing.Point(0, 0)
        Me.pnlResultsFixed.Name = "pnlResultsFixed"
        Me.pnlResultsFixed.Size = New System.Drawing.Size(843, 104)
        Me.pnlResultsFixed.TabIndex = 23
        '
        'tsResults
        '
        Me.tsResults.AutoSize = False
        Me.tsResults.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsResults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tscTargets, Me.tssToBrowser, Me.tsbForward, Me.tsbBack, Me.tsbRefind})
        Me.tsResults.Location = New System.Drawing.Point(0, 47)
        Me.tsResults.Name = "tsResults"
        Me.tsResults.Size = New System.Drawing.Size(843, 25)
        Me.tsResults.TabIndex = 1
        Me.tsResults.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripLabel1.Text = "   Recent Searches:"
        '
        'tscTargets
        '
        Me.tscTargets.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscTargets.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscTargets.AutoSize = False
        Me.tscTargets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscTargets.Margin = New System.Windows.Forms.Padding(8, 0, 1, 0)
        Me.tscTargets.Name = "tscTargets"
        Me.tscTargets.Size = New System.Drawing.Size(440, 21)
        Me.tscTargets.Sorted = True
        '
        'tssToBrowser
        '
        Me.tssToBrowser.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tssToBrowser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tssToBrowser.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmDefaultBrowseExplorer, Me.tsmDefaultBrowseFireFox, Me.tsmDefaultBrowseOpera})
        Me.tssToBrowser.Image = CType(resources.GetObject("tssToBrowser.Image"), System.Drawing.Image)
        Me.tssToBrowser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tssToBrowser.Name = "tssToBrowser"
        Me.tssToBrowser.Size = New System.Drawing.Size(32, 22)
        Me.tssToBrowser.Text = "tsbToBrowser"
        '
        'tsmDefaultBrowseExplorer
        '
        Me.tsmDefaultBrowseExplorer.Name = "tsmDefaultBrowseExplorer"
        Me.tsmDefaultBrowseExplorer.Size = New System.Drawing.Size(168, 22)
        Me.tsmDefaultBrowseExplorer.Text = "Internet Explorer"
        '
        'tsmDefaultBrowseFireFox
        '
        Me.tsmDefaultBrowseFireFox.Name = "tsmDefaultBrowseFireFox"
        Me.tsmDefaultBrowseFireFox.Size = New System.Drawing.Size(168, 22)
        Me.tsmDefaultBrowseFireFox.Text = "FireFox"
        '
        'tsmDefaultBrowseOpera
        '
        Me.tsmDefaultBrowseOpera.Name = "tsmDefaultBrowseOpera"
        Me.tsmDefaultBrowseOpera.Size = New System.Drawing.Size(168, 22)
        Me.tsmDefaultBrowseOpera.Text = "Opera"
        '
        'tsbForward
        '
        Me.tsbForward.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbForward.Image = My.Resources.Resources.Forward
        Me.tsbForward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbForward.Name = "tsbForward"
        Me.tsbForward.Size = New System.Drawing.Size(23, 22)
        Me.tsbForward.ToolTipText = "Forward"
        '
        'tsbBack
        '
        Me.tsbBack.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBack.Image = My.Resources.Resources.Back
        Me.tsbBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBack.Name = "tsbBack"
        Me.tsbBack.Padding = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.tsbBack.Size = New System.Drawing.Size(32, 22)
        Me.tsbBack.ToolTipText = "Back"
        '
        'tsbRefind
        '
        Me.tsbRefind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRefind.Image = CType(resources.GetObject("tsbRefind.Image"), System.Drawing.Image)
        Me.tsbRefind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefind.Name = "tsbRefind"
        Me.tsbRefind.Size = New System.Drawing.Size(42, 22)
        Me.tsbRefind.Text = "Refind"
        '
        'pnlSearchForm
        '
        Me.pnlSearchForm.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSearchForm.Controls.Add(Me.btnSearch)
        Me.pnlSearchForm.Controls.Add(Me.lblFormBorder)
        Me.pnlSearchForm.Controls.Add(Me.pnlProgress)
        Me.pnlSearchForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchForm.Name = "pnlSearchForm"
        Me.pnlSearchForm.Size = New System.Drawing.Size(843, 47)
        Me.pnlSearchForm.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.BackgroundImage = CType(resources.GetObject("btnSearch.BackgroundImage"), System.Drawing.Image)
        Me.btnSearch.Font = New System.Drawing.Font("Baskerville Old Face", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(540, 9)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(73, 27)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "Find"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'lblFormBorder
        '
        Me.lblFormBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFormBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormBorder.Location = New System.Drawing.Point(0, 46)
        Me.lblFormBorder.Name = "lblFormBorder"
        Me.lblFormBorder.Size = New System.Drawing.Size(843, 1)
        Me.lblFormBorder.TabIndex = 0
        '
        'pnlProgress
        '
        Me.pnlProgress.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlProgress.Controls.Add(Me.btnStopSearch)
        Me.pnlProgress.Controls.Add(Me.lblStatus)
        Me.pnlProgress.Location = New System.Drawing.Point(511, 7)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(287, 32)
        Me.pnlProgress.TabIndex = 15
        Me.pnlProgress.Visible = False
        '
        'btnStopSearch
        '
        Me.btnStopSearch.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopSearch.Image = CType(resources.GetObject("btnStopSearch.Image"), System.Drawing.Image)
        Me.btnStopSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStopSearch.Location = New System.Drawing.Point(2, 2)
        Me.btnStopSearch.Name = "btnStopSearch"
        Me.btnStopSearch.Size = New System.Drawing.Size(118, 27)
        Me.btnStopSearch.TabIndex = 9
        Me.btnStopSearch.Text = "      Stop  Finding"
        Me.btnStopSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStopSearch.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(140, 4)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(140, 22)
        Me.lblStatus.TabIndex = 8
        Me.lblStatus.Text = "Finding..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttProgress.SetToolTip(Me.lblStatus, "Waiting:")
        '
        'pnlTabs
        '
        Me.pnlTabs.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTabs.Controls.Add(Me.pnlTabDivider)
        Me.pnlTabs.Controls.Add(Me.pnlTabsOuter)
        Me.pnlTabs.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTabs.Location = New System.Drawing.Point(0, 72)
        Me.pnlTabs.Name = "pnlTabs"
        Me.pnlTabs.Size = New System.Drawing.Size(843, 32)
        Me.pnlTabs.TabIndex = 17
        '
        'pnlTabDivider
        '
        Me.pnlTabDivider.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTabDivider.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTabDivider.Location = New System.Drawing.Point(0, 26)
        Me.pnlTabDivider.Name = "pnlTabDivider"
        Me.pnlTabDivider.Size = New System.Drawing.Size(843, 6)
        Me.pnlTabDivider.TabIndex = 3
        '
        'pnlTabsOuter
        '
        Me.pnlTabsOuter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTabsOuter.Controls.Add(Me.pnlTabBar)
        Me.pnlTabsOuter.Controls.Add(Me.pnlTabsInner)
        Me.pnlTabsOuter.Location = New System.Drawing.Point(0, 0)
        Me.pnlTabsOuter.Name = "pnlTabsOuter"
        Me.pnlTabsOuter.Size = New System.Drawing.Size(791, 25)
        Me.pnlTabsOuter.TabIndex = 2
        '
        'pnlTabBar
        '
        Me.pnlTabBar.Location = New System.Drawing.Point(0, 24)
        Me.pnlTabBar.Name = "pnlTabBar"
        Me.pnlTabBar.Size = New System.Drawing.Size(791, 8)
        Me.pnlTabBar.TabIndex = 3
        '
        'pnlTabsInner
        '
        Me.pnlTabsInner.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTabsInner.Location = New System.Drawing.Point(30, 0)
        Me.pnlTabsInner.Name = "pnlTabsInner"
        Me.pnlTabsInner.Size = New System.Drawing.Size(687, 25)
        Me.pnlTabsInner.TabIndex = 8
        '
        'cmsBrowser
        '
        Me.cmsBrowser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenLinkDefault, Me.tsmOpenLinkHere, Me.tsmOpenLinkBrowsers})
        Me.cmsBrowser.Name = "cmsBrowser"
        Me.cmsBrowser.Size = New System.Drawing.Size(192, 70)
        '
        'tsmOpenLinkDefault
        '
        Me.tsmOpenLinkDefault.Name = "tsmOpenLinkDefault"
        Me.tsmOpenLinkDefault.Size = New System.Drawing.Size(191, 22)
        Me.tsmOpenLinkDefault.Text = "Open Link In (Default)"
        '
        'tsmOpenLinkHere
        '
        Me.tsmOpenLinkHere.Name = "tsmOpenLinkHere"
        Me.tsmOpenLinkHere.Size = New System.Drawing.Size(191, 22)
        Me.tsmOpenLinkHere.Text = "Open Link Here"
        '
        'tsmOpenLinkBrowsers
        '
        Me.tsmOpenLinkBrowsers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenLinkExplorer, Me.tsmOpenLinkFireFox, Me.tsmOpenLinkOpera})
        Me.tsmOpenLinkBrowsers.Name = "tsmOpenLinkBrowsers"
        Me.tsmOpenLinkBrowsers.Size = New System.Drawing.Size(191, 22)
        Me.tsmOpenLinkBrowsers.Text = "Open Link In..."
        '
        'tsmOpenLinkExplorer
        '
        Me.tsmOpenLinkExplorer.Name = "tsmOpenLinkExplorer"
        Me.tsmOpenLinkExplorer.Size = New System.Drawing.Size(168, 22)
        Me.tsmOpenLinkExplorer.Text = "Internet Explorer"
        '
        'tsmOpenLinkFireFox
        '
        Me.tsmOpenLinkFireFox.Name = "tsmOpenLinkFireFox"
        Me.tsmOpenLinkFireFox.Size = New System.Drawing.Size(168, 22)
        Me.tsmOpenLinkFireFox.Text = "FireFox"
        '
        'tsmOpenLinkOpera
        '
        Me.tsmOpenLinkOpera.Name = "tsmOpenLinkOpera"
        Me.tsmOpenLinkOpera.Size = New System.Drawing.Size(168, 22)
        Me.tsmOpenLinkOpera.Text = "Opera"
        '
        'txtScrollFocus
        '
        Me.txtScrollFocus.Location = New System.Drawing.Point(-100, -100)
        Me.txtScrollFocus.Name = "txtScrollFocus"
        Me.txtScrollFocus.Size = New System.Drawing.Size(29, 20)
        Me.txtScrollFocus.TabIndex = 22
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlTopRight)
        Me.pnlTop.Controls.Add(Me.pnlMenu)
        Me.pnlTop.Controls.Add(Me.pbTop)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(866, 28)
        Me.pnlTop.TabIndex = 24
        '
        'pnlTopRight
        '
        Me.pnlTopRight.Controls.Add(Me.tsTopRight)
        Me.pnlTopRight.Location = New System.Drawing.Point(805, 1)
        Me.pnlTopRight.Name = "pnlTopRight"
        Me.pnlTopRight.Size = New System.Drawing.Size(46, 24)
        Me.pnlTopRight.TabIndex = 9
        '
        'tsTopRight
        '
        Me.tsTopRight.AutoSize = False
        Me.tsTopRight.BackgroundImage = CType(resources.GetObject("tsTopRight.BackgroundImage"), System.Drawing.Image)
        Me.tsTopRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.tsTopRight.CanOverflow = False
        Me.tsTopRight.Dock = System.Windows.Forms.DockStyle.None
        Me.tsTopRight.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsTopRight.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTopRight.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbExit, Me.tsbMinimize})
        Me.tsTopRight.Location = New System.Drawing.Point(0, 0)
        Me.tsTopRight.Name = "tsTopRight"
        Me.tsTopRight.Padding = New System.Windows.Forms.Padding(0)
        Me.tsTopRight.Size = New System.Drawing.Size(48, 26)
        Me.tsTopRight.TabIndex = 4
        '
        'tsbExit
        '
        Me.tsbExit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
        Me.tsbExit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExit.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tsbExit.Name = "tsbExit"
        Me.tsbExit.Size = New System.Drawing.Size(23, 22)
        '
        'tsbMinimize
        '
        Me.tsbMinimize.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbMinimize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMinimize.Image = CType(resources.GetObject("tsbMinimize.Image"), System.Drawing.Image)
        Me.tsbMinimize.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbMinimize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMinimize.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.tsbMinimize.Name = "tsbMinimize"
        Me.tsbMinimize.Size = New System.Drawing.Size(23, 22)
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.mnuMain)
        Me.pnlMenu.Location = New System.Drawing.Point(3, 1)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(45, 24)
        Me.pnlMenu.TabIndex = 8
        '
        'mnuMain
        '
        Me.mnuMain.BackgroundImage = CType(resources.GetObject("mnuMain.BackgroundImage"), System.Drawing.Image)
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(45, 24)
        Me.mnuMain.TabIndex = 0
        Me.mnuMain.Text = "MenuStrip1"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenSearch, Me.tsmSaveSearch, Me.Sep1, Me.tsmAutoFind, Me.ToolStripMenuItem6, Me.tsmChooseProviders, Me.ToolStripMenuItem3, Me.tsmPrint, Me.ToolStripMenuItem5, Me.tsmAbout, Me.ToolStripMenuItem4, Me.tsmExit})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(35, 20)
        Me.tsmFile.Text = "&File"
        '
        'tsmOpenSearch
        '
        Me.tsmOpenSearch.Name = "tsmOpenSearch"
        Me.tsmOpenSearch.Size = New System.Drawing.Size(165, 22)
        Me.tsmOpenSearch.Text = "&Open Search"
        '
        'tsmSaveSearch
        '
        Me.tsmSaveSearch.Name = "tsmSaveSearch"
        Me.tsmSaveSearch.Size = New System.Drawing.Size(165, 22)
        Me.tsmSaveSearch.Text = "&Save Search"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(162, 6)
        '
        'tsmAutoFind
        '
        Me.tsmAutoFind.Name = "tsmAutoFind"
        Me.tsmAutoFind.Size = New System.Drawing.Size(165, 22)
        Me.tsmAutoFind.Text = "AutoRun"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(162, 6)
        '
        'tsmChooseProviders
        '
        Me.tsmChooseProviders.Name = "tsmChooseProviders"
        Me.tsmChooseProviders.Size = New System.Drawing.Size(165, 22)
        Me.tsmChooseProviders.Text = "Choose Sites"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(162, 6)
        '
        'tsmPrint
        '
        Me.tsmPrint.Name = "tsmPrint"
        Me.tsmPrint.Size = New System.Drawing.Size(165, 22)
        Me.tsmPrint.Text = "Print"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(162, 6)
        '
        'tsmAbout
        '
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(165, 22)
        Me.tsmAbout.Text = "About GasFinder"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(162, 6)
        '
        'tsmExit
        '
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(165, 22)
        Me.tsmExit.Text = "E&xit"
        '
        'pbTop
        '
        Me.pbTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbTop.Location = New System.Drawing.Point(0, 0)
        Me.pbTop.Name = "pbTop"
        Me.pbTop.Size = New System.Drawing.Size(866, 28)
        Me.pbTop.TabIndex = 0
        Me.pbTop.TabStop = False
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.pnlResizer)
        Me.pnlBottom.Controls.Add(Me.pbBottom)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 908)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(866, 28)
        Me.pnlBottom.TabIndex = 25
        '
        'pnlResizer
        '
        Me.pnlResizer.BackgroundImage = CType(resources.GetObject("pnlResizer.BackgroundImage"), System.Drawing.Image)
        Me.pnlResizer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlResizer.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.pnlResizer.Location = New System.Drawing.Point(835, 5)
        Me.pnlResizer.Name = "pnlResizer"
        Me.pnlResizer.Size = New System.Drawing.Size(18, 18)
        Me.pnlResizer.TabIndex = 26
        '
        'pbBottom
        '
        Me.pbBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbBottom.Location = New System.Drawing.Point(0, 0)
        Me.pbBottom.Name = "pbBottom"
        Me.pbBottom.Size = New System.Drawing.Size(866, 28)
        Me.pbBottom.TabIndex = 2
        Me.pbBottom.TabStop = False
        '
        'cmsFields
        '
        Me.cmsFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRemoveField, Me.tsmClearFields, Me.tsmEditFields})
        Me.cmsFields.Name = "cmsTargets"
        Me.cmsFields.Size = New System.Drawing.Size(154, 70)
        '
        'tsmRemoveField
        '
        Me.tsmRemoveField.Name = "tsmRemoveField"
        Me.tsmRemoveField.Size = New System.Drawing.Size(153, 22)
        Me.tsmRemoveField.Text = "Remove Entry"
        '
        'tsmClearFields
        '
        Me.tsmClearFields.Name = "tsmClearFields"
        Me.tsmClearFields.Size = New System.Drawing.Size(153, 22)
        Me.tsmClearFields.Text = "Clear Entries"
        '
        'tsmEditFields
        '
        Me.tsmEditFields.Name = "tsmEditFields"
        Me.tsmEditFields.Size = New System.Drawing.Size(153, 22)
        Me.tsmEditFields.Text = "Edit Entries..."
        '
        'tmrAutoStart
        '
        Me.tmrAutoStart.Interval = 2000
        '
        'frmGasFinder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Magenta
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(866, 936)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.txtScrollFocus)
        Me.Controls.Add(Me.pnlResultsMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlScrollListOuter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 200)
        Me.Name = "frmGasFinder"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GasFinder"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.cmsResults.ResumeLayout(False)
        Me.pnlScrollListOuter.ResumeLayout(False)
        Me.pnlResultsMain.ResumeLayout(False)
        Me.pnlBrowser.ResumeLayout(False)
        Me.pnlCloseTab.ResumeLayout(False)
        Me.pnlResultsFixed.ResumeLayout(False)
        Me.tsResults.ResumeLayout(False)
        Me.tsResults.PerformLayout()
        Me.pnlSearchForm.ResumeLayout(False)
        Me.pnlProgress.ResumeLayout(False)
        Me.pnlTabs.ResumeLayout(False)
        Me.pnlTabsOuter.ResumeLayout(False)
        Me.cmsBrowser.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTopRight.ResumeLayout(False)
        Me.tsTopRight.ResumeLayout(False)
        Me.tsTopRight.PerformLayout()
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlMenu.PerformLayout()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        CType(Me.pbTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pbBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFields.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
