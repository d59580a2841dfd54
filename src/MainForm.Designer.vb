<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddDiscToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteDiscToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.stsStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgLoad = New ToolStripProgressBar()
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.trv = New System.Windows.Forms.TreeView()
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteDiscPopupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.lsvFiles = New Valtaren.DiscCatalog.DoubleBufferListView()
        Me.FileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FileDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FileSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MenuStrip1.SuspendLayout()
        Me.stsStrip.SuspendLayout()
        Me.splitter.Panel1.SuspendLayout()
        Me.splitter.Panel2.SuspendLayout()
        Me.splitter.SuspendLayout()
        Me.mnuPopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(817, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddDiscToolStripMenuItem, Me.DeleteDiscToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'AddDiscToolStripMenuItem
        '
        Me.AddDiscToolStripMenuItem.Image = My.Resources.Resources.AddDisc
        Me.AddDiscToolStripMenuItem.Name = "AddDiscToolStripMenuItem"
        Me.AddDiscToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.AddDiscToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AddDiscToolStripMenuItem.Text = "&Add Disc"
        '
        'DeleteDiscToolStripMenuItem
        '
        Me.DeleteDiscToolStripMenuItem.Enabled = False
        Me.DeleteDiscToolStripMenuItem.Image = My.Resources.Resources.RemoveDisc
        Me.DeleteDiscToolStripMenuItem.Name = "DeleteDiscToolStripMenuItem"
        Me.DeleteDiscToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Delete Or System.Windows.Forms.Keys.Shift), System.Windows.Forms.Keys)
        Me.DeleteDiscToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.DeleteDiscToolStripMenuItem.Text = "&Delete Disc"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(185, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Image = My.Resources.Resources.Find
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.FindToolStripMenuItem.Text = "&Find"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Image = My.Resources.Resources.Refresh
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.RefreshToolStripMenuItem.Text = "&Refresh"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.AboutToolStripMenuItem.Text = "&About CD Catalog"
        '
        'stsStrip
        '
        Me.stsStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.prgLoad})
        Me.stsStrip.Location = New System.Drawing.Point(0, 339)
        Me.stsStrip.Name = "stsStrip"
        Me.stsStrip.Size = New System.Drawing.Size(817, 22)
        Me.stsStrip.TabIndex = 2
        Me.stsStrip.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(802, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prgLoad
        '
        Me.prgLoad.Name = "prgLoad"
        Me.prgLoad.Size = New System.Drawing.Size(150, 20)
        Me.prgLoad.Step = 1
        Me.prgLoad.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgLoad.Visible = False
        '
        'splitter
        '
        Me.splitter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splitter.Location = New System.Drawing.Point(12, 27)
        Me.splitter.Name = "splitter"
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.Controls.Add(Me.trv)
        '
        'splitter.Panel2
        '
        Me.splitter.Panel2.Controls.Add(Me.lsvFiles)
        Me.splitter.Size = New System.Drawing.Size(793, 309)
        Me.splitter.SplitterDistance = 328
        Me.splitter.TabIndex = 1
        '
        'trv
        '
        Me.trv.ContextMenuStrip = Me.mnuPopup
        Me.trv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trv.HideSelection = False
        Me.trv.ImageKey = "Disc"
        Me.trv.ImageList = Me.iml
        Me.trv.LabelEdit = True
        Me.trv.Location = New System.Drawing.Point(0, 0)
        Me.trv.Name = "trv"
        Me.trv.SelectedImageIndex = 0
        Me.trv.Size = New System.Drawing.Size(328, 309)
        Me.trv.StateImageList = Me.iml
        Me.trv.TabIndex = 0
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteDiscPopupToolStripMenuItem})
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.Size = New System.Drawing.Size(189, 26)
        '
        'DeleteDiscPopupToolStripMenuItem
        '
        Me.DeleteDiscPopupToolStripMenuItem.Enabled = False
        Me.DeleteDiscPopupToolStripMenuItem.Image = My.Resources.Resources.RemoveDisc
        Me.DeleteDiscPopupToolStripMenuItem.Name = "DeleteDiscPopupToolStripMenuItem"
        Me.DeleteDiscPopupToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Delete Or System.Windows.Forms.Keys.Shift), System.Windows.Forms.Keys)
        Me.DeleteDiscPopupToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.DeleteDiscPopupToolStripMenuItem.Text = "&Delete Disc"
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "Closed")
        Me.iml.Images.SetKeyName(1, "Open")
        Me.iml.Images.SetKeyName(2, "Disc")
        '
        'lsvFiles
        '
        Me.lsvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FileName, Me.FileDate, Me.FileSize})
        Me.lsvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvFiles.FullRowSelect = True
        Me.lsvFiles.GridLines = True
        Me.lsvFiles.HideSelection = False
        Me.lsvFiles.Location = New System.Drawing.Point(0, 0)
        Me.lsvFiles.Name = "lsvFiles"
        Me.lsvFiles.Size = New System.Drawing.Size(461, 309)
        Me.lsvFiles.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvFiles.TabIndex = 0
        Me.lsvFiles.UseCompatibleStateImageBehavior = False
        Me.lsvFiles.View = System.Windows.Forms.View.Details
        '
        'FileName
        '
        Me.FileName.Text = "Filename"
        '
        'FileDate
        '
        Me.FileDate.Text = "Date"
        Me.FileDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FileSize
        '
        Me.FileSize.Text = "Size"
        Me.FileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 361)
        Me.Controls.Add(Me.splitter)
        Me.Controls.Add(Me.stsStrip)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(491, 399)
        Me.Name = "MainForm"
        Me.Text = "Disc Catalog"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.stsStrip.ResumeLayout(False)
        Me.stsStrip.PerformLayout()
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel2.ResumeLayout(False)
        Me.splitter.ResumeLayout(False)
        Me.mnuPopup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
	Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents AddDiscToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents stsStrip As System.Windows.Forms.StatusStrip
	Friend WithEvents splitter As System.Windows.Forms.SplitContainer
	Friend WithEvents trv As System.Windows.Forms.TreeView
	Friend WithEvents lsvFiles As Valtaren.DiscCatalog.DoubleBufferListView
	Friend WithEvents iml As System.Windows.Forms.ImageList
	Friend WithEvents FileName As System.Windows.Forms.ColumnHeader
	Friend WithEvents FileDate As System.Windows.Forms.ColumnHeader
	Friend WithEvents FileSize As System.Windows.Forms.ColumnHeader
	Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents prgLoad As Valtaren.DiscCatalog.ToolStripProgressBar
	Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents DeleteDiscToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents DeleteDiscPopupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
