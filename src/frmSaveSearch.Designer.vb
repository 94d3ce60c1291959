<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSaveSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlCommands = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlBorder = New System.Windows.Forms.Panel()
        Me.pnlSearches = New System.Windows.Forms.Panel()
        Me.lvwResults = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSearchesHeader = New System.Windows.Forms.Label()
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.lblRadius = New System.Windows.Forms.Label()
        Me.lblZip = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDetailsHeader = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.pnlCommands.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlSearches.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCommands
        '
        Me.pnlCommands.Controls.Add(Me.Panel2)
        Me.pnlCommands.Controls.Add(Me.pnlBorder)
        Me.pnlCommands.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCommands.Location = New System.Drawing.Point(0, 301)
        Me.pnlCommands.Name = "pnlCommands"
        Me.pnlCommands.Size = New System.Drawing.Size(488, 33)
        Me.pnlCommands.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnOK)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(301, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(187, 32)
        Me.Panel2.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(98, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(6, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pnlBorder
        '
        Me.pnlBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBorder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBorder.Location = New System.Drawing.Point(0, 0)
        Me.pnlBorder.Name = "pnlBorder"
        Me.pnlBorder.Size = New System.Drawing.Size(488, 1)
        Me.pnlBorder.TabIndex = 2
        '
        'pnlSearches
        '
        Me.pnlSearches.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSearches.Controls.Add(Me.lvwResults)
        Me.pnlSearches.Controls.Add(Me.lblSearchesHeader)
        Me.pnlSearches.Location = New System.Drawing.Point(5, 95)
        Me.pnlSearches.Name = "pnlSearches"
        Me.pnlSearches.Size = New System.Drawing.Size(480, 200)
        Me.pnlSearches.TabIndex = 5
        '
        'lvwResults
        '
        Me.lvwResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwResults.FullRowSelect = True
        Me.lvwResults.GridLines = True
        Me.lvwResults.HideSelection = False
        Me.lvwResults.Location = New System.Drawing.Point(4, 24)
        Me.lvwResults.MultiSelect = False
        Me.lvwResults.Name = "lvwResults"
        Me.lvwResults.Size = New System.Drawing.Size(470, 170)
        Me.lvwResults.TabIndex = 0
        Me.lvwResults.UseCompatibleStateImageBehavior = False
        Me.lvwResults.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 202
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date Saved"
        Me.ColumnHeader2.Width = 110
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Zip Code"
        Me.ColumnHeader3.Width = 74
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Radius"
        '
        'lblSearchesHeader
        '
        Me.lblSearchesHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.lblSearchesHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSearchesHeader.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchesHeader.ForeColor = System.Drawing.Color.White
        Me.lblSearchesHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblSearchesHeader.Name = "lblSearchesHeader"
        Me.lblSearchesHeader.Size = New System.Drawing.Size(478, 20)
        Me.lblSearchesHeader.TabIndex = 41
        Me.lblSearchesHeader.Text = "Saved Gas Price Searches"
        Me.lblSearchesHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSearch
        '
        Me.pnlSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSearch.Controls.Add(Me.lblRadius)
        Me.pnlSearch.Controls.Add(Me.lblZip)
        Me.pnlSearch.Controls.Add(Me.Label1)
        Me.pnlSearch.Controls.Add(Me.lblDetailsHeader)
        Me.pnlSearch.Controls.Add(Me.lblName)
        Me.pnlSearch.Controls.Add(Me.lblDesc)
        Me.pnlSearch.Controls.Add(Me.txtName)
        Me.pnlSearch.Location = New System.Drawing.Point(5, 3)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(480, 86)
        Me.pnlSearch.TabIndex = 4
        '
        'lblRadius
        '
        Me.lblRadius.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblRadius.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRadius.Location = New System.Drawing.Point(298, 55)
        Me.lblRadius.Name = "lblRadius"
        Me.lblRadius.Size = New System.Drawing.Size(79, 20)
        Me.lblRadius.TabIndex = 44
        Me.lblRadius.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZip
        '
        Me.lblZip.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblZip.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZip.Location = New System.Drawing.Point(80, 55)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Size = New System.Drawing.Size(108, 20)
        Me.lblZip.TabIndex = 43
        Me.lblZip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(226, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 17)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Radius"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDetailsHeader
        '
        Me.lblDetailsHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.lblDetailsHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDetailsHeader.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailsHeader.ForeColor = System.Drawing.Color.White
        Me.lblDetailsHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblDetailsHeader.Name = "lblDetailsHeader"
        Me.lblDetailsHeader.Size = New System.Drawing.Size(478, 20)
        Me.lblDetailsHeader.TabIndex = 41
        Me.lblDetailsHeader.Text = "Details"
        Me.lblDetailsHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 29)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(66, 17)
        Me.lblName.TabIndex = 8
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(8, 55)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(66, 17)
        Me.lblDesc.TabIndex = 10
        Me.lblDesc.Text = "Zip Code"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(80, 29)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(394, 20)
        Me.txtName.TabIndex = 0
        '
        'frmSaveSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(488, 334)
        Me.Controls.Add(Me.pnlSearches)
        Me.Controls.Add(Me.pnlCommands)
        Me.Controls.Add(Me.pnlSearch)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(496, 368)
        Me.MinimumSize = New System.Drawing.Size(496, 368)
        Me.Name = "frmSaveSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save Search"
        Me.pnlCommands.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlSearches.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCommands As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlBorder As System.Windows.Forms.Panel
    Friend WithEvents pnlSearches As System.Windows.Forms.Panel
    Friend WithEvents lvwResults As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSearchesHeader As System.Windows.Forms.Label
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents lblRadius As System.Windows.Forms.Label
    Friend WithEvents lblZip As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDetailsHeader As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
End Class
