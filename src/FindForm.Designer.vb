<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindForm))
        Me.lsv = New Valtaren.DiscCatalog.DoubleBufferListView()
        Me.DiscColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PathColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FilenameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DateColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SizeColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MatchCaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseRegularExpressionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SearchDiscsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.stsStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prg = New Valtaren.DiscCatalog.ToolStripProgressBar()
        Me.MenuStrip1.SuspendLayout()
        Me.stsStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'lsv
        '
        Me.lsv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.DiscColumnHeader, Me.PathColumnHeader, Me.FilenameColumnHeader, Me.DateColumnHeader, Me.SizeColumnHeader})
        Me.lsv.FullRowSelect = True
        Me.lsv.GridLines = True
        Me.lsv.Location = New System.Drawing.Point(12, 56)
        Me.lsv.MultiSelect = False
        Me.lsv.Name = "lsv"
        Me.lsv.OwnerDraw = True
        Me.lsv.Size = New System.Drawing.Size(381, 166)
        Me.lsv.TabIndex = 3
        Me.lsv.UseCompatibleStateImageBehavior = False
        Me.lsv.View = System.Windows.Forms.View.Details
        '
        'DiscColumnHeader
        '
        Me.DiscColumnHeader.Text = "Disc"
        '
        'PathColumnHeader
        '
        Me.PathColumnHeader.Text = "Path"
        '
        'FilenameColumnHeader
        '
        Me.FilenameColumnHeader.Text = "Filename"
        '
        'DateColumnHeader
        '
        Me.DateColumnHeader.Text = "Date"
        Me.DateColumnHeader.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SizeColumnHeader
        '
        Me.SizeColumnHeader.Text = "Size"
        Me.SizeColumnHeader.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Location = New System.Drawing.Point(12, 29)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(300, 20)
        Me.txtFind.TabIndex = 1
        '
        'btnFind
        '
        Me.btnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFind.Enabled = False
        Me.btnFind.Location = New System.Drawing.Point(318, 27)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 23)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "Find"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(405, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MatchCaseToolStripMenuItem, Me.UseRegularExpressionsToolStripMenuItem, Me.ToolStripMenuItem1, Me.SearchDiscsToolStripMenuItem, Me.SearchFoldersToolStripMenuItem, Me.SearchFilesToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'MatchCaseToolStripMenuItem
        '
        Me.MatchCaseToolStripMenuItem.CheckOnClick = True
        Me.MatchCaseToolStripMenuItem.Name = "MatchCaseToolStripMenuItem"
        Me.MatchCaseToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.MatchCaseToolStripMenuItem.Text = "Match &Case"
        '
        'UseRegularExpressionsToolStripMenuItem
        '
        Me.UseRegularExpressionsToolStripMenuItem.CheckOnClick = True
        Me.UseRegularExpressionsToolStripMenuItem.Name = "UseRegularExpressionsToolStripMenuItem"
        Me.UseRegularExpressionsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.UseRegularExpressionsToolStripMenuItem.Text = "Use &Regular Expressions"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(196, 6)
        '
        'SearchDiscsToolStripMenuItem
        '
        Me.SearchDiscsToolStripMenuItem.CheckOnClick = True
        Me.SearchDiscsToolStripMenuItem.Name = "SearchDiscsToolStripMenuItem"
        Me.SearchDiscsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SearchDiscsToolStripMenuItem.Text = "Search &Discs"
        '
        'SearchFoldersToolStripMenuItem
        '
        Me.SearchFoldersToolStripMenuItem.CheckOnClick = True
        Me.SearchFoldersToolStripMenuItem.Name = "SearchFoldersToolStripMenuItem"
        Me.SearchFoldersToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SearchFoldersToolStripMenuItem.Text = "Search F&olders"
        '
        'SearchFilesToolStripMenuItem
        '
        Me.SearchFilesToolStripMenuItem.CheckOnClick = True
        Me.SearchFilesToolStripMenuItem.Name = "SearchFilesToolStripMenuItem"
        Me.SearchFilesToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SearchFilesToolStripMenuItem.Text = "Search &Files"
        '
        'stsStrip
        '
        Me.stsStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.prg})
        Me.stsStrip.Location = New System.Drawing.Point(0, 225)
        Me.stsStrip.Name = "stsStrip"
        Me.stsStrip.Size = New System.Drawing.Size(405, 22)
        Me.stsStrip.TabIndex = 4
        Me.stsStrip.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(390, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "0 matches found"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prg
        '
        Me.prg.Name = "prg"
        Me.prg.Size = New System.Drawing.Size(100, 20)
        Me.prg.Step = 1
        Me.prg.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prg.Visible = False
        '
        'FindForm
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 247)
        Me.Controls.Add(Me.stsStrip)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.lsv)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(421, 276)
        Me.Name = "FindForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.stsStrip.ResumeLayout(False)
        Me.stsStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lsv As Valtaren.DiscCatalog.DoubleBufferListView
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchDiscsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchFoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilenameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DiscColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents PathColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SizeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents stsStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MatchCaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseRegularExpressionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents prg As Valtaren.DiscCatalog.ToolStripProgressBar
End Class
