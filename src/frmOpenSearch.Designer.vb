<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOpenSearch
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
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnDeleteResults = New System.Windows.Forms.Button
        Me.pnlCommands = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlResults = New System.Windows.Forms.Panel
        Me.lblSearchesHeader = New System.Windows.Forms.Label
        Me.lvwResults = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.pnlBottom.SuspendLayout()
        Me.pnlCommands.SuspendLayout()
        Me.pnlResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnDeleteResults)
        Me.pnlBottom.Controls.Add(Me.pnlCommands)
        Me.pnlBottom.Controls.Add(Me.Label1)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 208)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(489, 30)
        Me.pnlBottom.TabIndex = 6
        '
        'btnDeleteResults
        '
        Me.btnDeleteResults.Location = New System.Drawing.Point(4, 4)
        Me.btnDeleteResults.Name = "btnDeleteResults"
        Me.btnDeleteResults.Size = New System.Drawing.Size(96, 24)
        Me.btnDeleteResults.TabIndex = 8
        Me.btnDeleteResults.Text = "Delete Search"
        Me.btnDeleteResults.UseVisualStyleBackColor = True
        '
        'pnlCommands
        '
        Me.pnlCommands.Controls.Add(Me.btnOK)
        Me.pnlCommands.Controls.Add(Me.btnCancel)
        Me.pnlCommands.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlCommands.Location = New System.Drawing.Point(356, 1)
        Me.pnlCommands.Name = "pnlCommands"
        Me.pnlCommands.Size = New System.Drawing.Size(133, 29)
        Me.pnlCommands.TabIndex = 7
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(0, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Open"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(68, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(489, 1)
        Me.Label1.TabIndex = 0
        '
        'pnlResults
        '
        Me.pnlResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlResults.Controls.Add(Me.lblSearchesHeader)
        Me.pnlResults.Controls.Add(Me.lvwResults)
        Me.pnlResults.Location = New System.Drawing.Point(4, 4)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(480, 200)
        Me.pnlResults.TabIndex = 14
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
        Me.lvwResults.TabIndex = 7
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
        'frmOpenSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.ClientSize = New System.Drawing.Size(489, 238)
        Me.Controls.Add(Me.pnlResults)
        Me.Controls.Add(Me.pnlBottom)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(497, 272)
        Me.MinimumSize = New System.Drawing.Size(497, 272)
        Me.Name = "frmOpenSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Search"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlCommands.ResumeLayout(False)
        Me.pnlResults.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlCommands As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents lblSearchesHeader As System.Windows.Forms.Label
    Friend WithEvents lvwResults As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnDeleteResults As System.Windows.Forms.Button
End Class
