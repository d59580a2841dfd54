' Shows a disc catalog as a tree of discs and folders beside a list of the selected container's
' files. Loading is driven by CatalogFile events: Loading clears both views and suspends tree
' drawing, each DiscLoaded adds one disc subtree and advances the progress bar, and Loaded ends
' the tree update and re-enables input. Every tree node keeps its catalog object in Tag, which
' selection, renaming and deletion read back. An AutoPlay window message starts a background
' worker that marshals a click on Add Disc back to the window thread. Settings are opened in Load
' and saved in FormClosed, and closing is refused while a load runs.
Imports System
Imports System.ComponentModel
Imports Valtaren.DiscCatalog.Data
Imports System.Windows.Forms

Friend Class MainForm
	''' <summary>
	''' Declared WithEvents so the handlers below receive its load and add events; it is created in
	''' MainForm_Load and set to Nothing in MainForm_FormClosed.
	''' </summary>
	Private WithEvents catalog As CatalogFile
	''' <summary>
	''' The node whose files the list now shows; trv_AfterSelect compares against it to skip
	''' refilling the list when the same node is selected again.
	''' </summary>
	Private lastShownNode As TreeNode
	''' <summary>
	''' A new worker is made for each AutoPlay message in WndProc, and it disposes and clears itself
	''' at the end of its own DoWork.
	''' </summary>
	Private WithEvents addDiscWorker As BackgroundWorker

	Private Const DiscImageKey As String = "Disc"
	Private Const ClosedFolderImageKey As String = "Closed"
	Private Const OpenFolderImageKey As String = "Open"

	''' <summary>
	''' Recursive: the item gets a node, then each of its Folders gets one beneath it with the
	''' closed image, so a disc holding folder A that holds B yields three nodes nested three deep.
	''' Files get no nodes; they are listed only when a container is selected.
	''' </summary>
	Private Sub AddTreeNode(ByVal nodes As TreeNodeCollection, ByVal item As FileContainerNode, ByVal imageKey As String)
		Dim newNode As TreeNode

		newNode = nodes.Add(item.Name)
		' Name is set equal to Text so discs can be found by key. With two discs of the same name,
		' the key finds only one of them, so catalog_DiscAdded selects the new, last disc by index.
		newNode.Name = newNode.Text
		newNode.SelectedImageKey = imageKey
		newNode.ImageKey = imageKey
		newNode.Tag = item
		For Each folder As Folder In item.Folders
			AddTreeNode(newNode.Nodes, folder, ClosedFolderImageKey)
		Next folder
	End Sub

	Private Sub EnableFormInput(ByVal enabled As Boolean)
		trv.Enabled = enabled
		lsvFiles.Enabled = enabled

		AddDiscToolStripMenuItem.Enabled = enabled
		FindToolStripMenuItem.Enabled = enabled
		RefreshToolStripMenuItem.Enabled = enabled
	End Sub

	''' <summary>
	''' Depth-first search that tests each node's Tag with Equals before its children and stops at
	''' the first match. Setting SelectedNode raises AfterSelect, which fills the list. Returns
	''' False when the object is not in the tree.
	''' </summary>
	Private Function SelectNode(ByVal nodes As TreeNodeCollection, ByVal nodeToFind As CatalogNode) As Boolean
		For Each node As TreeNode In nodes
			If DirectCast(node.Tag, CatalogNode).Equals(nodeToFind) Then
				trv.SelectedNode = node
				Return True
			End If

			If SelectNode(node.Nodes, nodeToFind) = True Then
				Return True
			End If
		Next node

		Return False
	End Function

	Public Function SelectNode(ByVal node As CatalogNode) As Boolean
		' Files have no tree node, so a file resolves to its parent container, whose node lists
		' it.
		If TypeOf node Is File Then
			node = node.Parent
		End If

		Return SelectNode(trv.Nodes, node)
	End Function

	Private Sub UpdateStatus()
		' Each If adds an "s" unless the count is exactly 1, so 1 disc with 0 files and 0 folders
		' gives "1 disc containing 0 files in 0 folders".
		lblStatus.Text = String.Format("{0:#,0} disc{1} containing {2:#,0} file{3} in {4:#,0} folder{5}", catalog.DiscCount, If(catalog.DiscCount = 1, "", "s"), catalog.FileCount, If(catalog.FileCount = 1, "", "s"), catalog.FolderCount, If(catalog.FolderCount = 1, "", "s"))
	End Sub

	Private Sub catalog_DiscAdded(ByVal sender As Object, ByVal e As DiscEventArgs) Handles catalog.DiscAdded

		AddTreeNode(trv.Nodes, e.Disc, DiscImageKey)
		' The new disc is the last node because AddTreeNode appended it.
		trv.SelectedNode = trv.Nodes(trv.Nodes.Count - 1)
		UpdateStatus()

	End Sub

	Private Sub catalog_DiscLoaded(ByVal sender As Object, ByVal e As DiscEventArgs) Handles catalog.DiscLoaded
		' catalog_Loading resets Maximum to 0, so only the first DiscLoaded of a load sets it from
		' DiscCount.
		If prgLoad.Maximum = 0 Then
			prgLoad.Maximum = catalog.DiscCount
		End If

		' The label reads the bar's Value before PerformStep advances it.
		lblStatus.Text = String.Format("Loaded disc {0:#,0} of {1:#,0}", prgLoad.Value, prgLoad.Maximum)
		prgLoad.PerformStep()
		stsStrip.Update()
		' An event with no disc only advances the progress.
		If Not e.Disc Is Nothing Then
			AddTreeNode(trv.Nodes, e.Disc, DiscImageKey)
		End If
	End Sub

	Private Sub catalog_Loaded(ByVal sender As Object, ByVal e As EventArgs) Handles catalog.Loaded

		prgLoad.Visible = False
		UpdateStatus()

		' Both counts are checked so that Nodes(0) exists.
		If catalog.DiscCount > 0 AndAlso trv.Nodes.Count > 0 Then
			trv.SelectedNode = trv.Nodes(0)
		End If

		' Ends the BeginUpdate left open by catalog_Loading, so the tree is not redrawn during the
		' whole load.
		trv.EndUpdate()
		EnableFormInput(True)

		Me.Cursor = Cursors.Default
		trv.Focus()
	End Sub

	Private Sub catalog_Loading(ByVal sender As Object, ByVal e As EventArgs) Handles catalog.Loading

		Me.Cursor = Cursors.WaitCursor

		EnableFormInput(False)
		' This is cleared so that no node of the old tree is kept after a reload.
		lastShownNode = Nothing

		lblStatus.Text = "Loading catalog..."

		lsvFiles.BeginUpdate()
		lsvFiles.Items.Clear()
		lsvFiles.EndUpdate()

		' Left open on purpose; catalog_Loaded calls EndUpdate once every disc is added.
		trv.BeginUpdate()
		trv.Nodes.Clear()

		prgLoad.Maximum = 0
		prgLoad.Visible = True

	End Sub

	Private Sub trv_AfterCollapse(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trv.AfterCollapse

		' Only folder nodes change image; disc nodes keep the disc image.
		If TypeOf e.Node.Tag Is Folder Then
			e.Node.ImageKey = ClosedFolderImageKey
			e.Node.SelectedImageKey = ClosedFolderImageKey
		End If

	End Sub

	Private Sub trv_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trv.AfterExpand

		If TypeOf e.Node.Tag Is Folder Then
			e.Node.ImageKey = OpenFolderImageKey
			e.Node.SelectedImageKey = OpenFolderImageKey
		End If

	End Sub

	Private Sub trv_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trv.AfterSelect

		' Both delete items are enabled only while a disc node is selected.
		DeleteDiscToolStripMenuItem.Enabled = (Not trv.SelectedNode Is Nothing AndAlso TypeOf trv.SelectedNode.Tag Is Disc)
		DeleteDiscPopupToolStripMenuItem.Enabled = (Not trv.SelectedNode Is Nothing AndAlso TypeOf trv.SelectedNode.Tag Is Disc)

		If lastShownNode Is e.Node Then
			Exit Sub
		End If

		lastShownNode = e.Node
		Me.Cursor = Cursors.WaitCursor

		lsvFiles.BeginUpdate()
		lsvFiles.Items.Clear()

		' AddTreeNode puts a FileContainerNode in every Tag, so this cast holds for discs and
		' folders alike.
		Dim container As FileContainerNode = DirectCast(e.Node.Tag, FileContainerNode)

		' The container's files are refreshed each time a different node is shown, before Files is
		' read.
		container.RefreshFilesFromElement()
		For Each item As File In container.Files
			Dim listItem As ListViewItem
			listItem = lsvFiles.Items.Add(item.Name)
			listItem.ImageKey = FileIconFunctions.GetFileIconKey(item.Name)
			listItem.SubItems.Add(String.Format("{0:d}", item.Date))
			listItem.SubItems.Add(String.Format("{0:#,0}", item.Size))
		Next item

		' Column sizing and first-item selection happen only when the list has items.
		If lsvFiles.Items.Count > 0 Then
			lsvFiles.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
			lsvFiles.Items(0).Selected = True
		End If

		lsvFiles.EndUpdate()
		Me.Cursor = Cursors.Default

	End Sub

	Private Sub trv_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles trv.AfterLabelEdit

		' Label is Nothing when the edit is cancelled, so that and an empty name are both
		' rejected.
		If String.IsNullOrEmpty(e.Label) Then
			e.CancelEdit = True
			Exit Sub
		End If

		' Only a disc is renamed, and only when the name differs; the catalog is saved at once.
		If TypeOf trv.SelectedNode.Tag Is Disc Then
			If (DirectCast(trv.SelectedNode.Tag, Disc)).Name <> e.Label Then
				DirectCast(trv.SelectedNode.Tag, Disc).Name = e.Label
				Me.Cursor = Cursors.WaitCursor
				trv.SelectedNode.Text = e.Label
				' The form is repainted before the save so the new name shows while saving.
				Me.Refresh()
				catalog.Save()
				Me.Cursor = Cursors.Default
			End If
		End If

	End Sub

	Private Sub trv_BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles trv.BeforeLabelEdit

		' Only disc nodes may be renamed; F2 in trv_KeyDown starts an edit that this cancels for
		' folders.
		If Not TypeOf trv.SelectedNode.Tag Is Disc Then
			e.CancelEdit = True
		End If

	End Sub

	Private Sub trv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles trv.KeyDown

		If e.KeyCode = Keys.F2 AndAlso trv.SelectedNode IsNot Nothing Then
			trv.SelectedNode.BeginEdit()
		End If

	End Sub

	Private Sub trv_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles trv.MouseDown

		If e.Button = Windows.Forms.MouseButtons.Right Then
			' A right click selects the node under the pointer so the popup delete item acts on
			' it; over empty space GetNodeAt returns Nothing and clears the selection.
			trv.SelectedNode = trv.GetNodeAt(e.X, e.Y)
		End If

	End Sub

	Private Sub addDiscWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles addDiscWorker.DoWork

		' The click, and so the dialog, runs on the window's thread; the worker waits for it.
		Invoke(New MethodInvoker(AddressOf AddDiscToolStripMenuItem.PerformClick))
		' Invoke waits until the dialog closes, so the worker can dispose itself here.
		addDiscWorker.Dispose()
		addDiscWorker = Nothing

	End Sub

	Private Sub AddDiscToolStripMenuItem_Click() Handles AddDiscToolStripMenuItem.Click
		Dim form As New AddDiscForm(catalog)

		form.ShowDialog()
		form.Dispose()

	End Sub

	Private Sub DeleteDiscToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDiscToolStripMenuItem.Click, DeleteDiscPopupToolStripMenuItem.Click
		Dim discToDelete As Disc

		If (trv.SelectedNode IsNot Nothing AndAlso TypeOf trv.SelectedNode.Tag Is Disc) Then
			discToDelete = DirectCast(trv.SelectedNode.Tag, Disc)
			' Only Yes deletes; the catalog is changed and saved before the tree node is removed.
			If (MsgBox(String.Format("Are you sure you want to delete the disc titled ""{0}""?", discToDelete.Name), MsgBoxStyle.YesNo, "Delete Confirmation") = MsgBoxResult.Yes) Then
				catalog.Remove(discToDelete)
				catalog.Save()

				trv.Nodes.Remove(trv.SelectedNode)
				UpdateStatus()
			End If
		End If
	End Sub

	Private Sub ExitToolStripMenuItem_Click() Handles ExitToolStripMenuItem.Click
		Me.Close()

	End Sub

	Private Sub FindToolStripMenuItem_Click() Handles FindToolStripMenuItem.Click

		Dim form As New FindForm(catalog)

		form.ShowDialog(Me)
		form.Dispose()

	End Sub

	Private Sub RefreshToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshToolStripMenuItem.Click

		' The catalog events handled above then clear and rebuild the tree.
		catalog.LoadAsync()

	End Sub

	Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
		AboutBox.ShowDialog()

	End Sub

	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
		If m.Msg = AutoPlay.AutoPlayMsg Then
			' The message is answered here and not passed on; the dialog opens from a worker so
			' this message returns first.
			m.Result = New IntPtr(-1)
			addDiscWorker = New BackgroundWorker()
			addDiscWorker.RunWorkerAsync()
		Else
			MyBase.WndProc(m)
		End If
	End Sub

	Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		' The first catalog load happens only after the form is shown, through the Refresh item.
		RefreshToolStripMenuItem.PerformClick()

	End Sub

	Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Settings are opened before anything reads them and set to Nothing again in FormClosed.
		GlobalVariables.settings = New XmlSettingsFile(GlobalVariables.SettingsFileName)

		GlobalVariables.settings.LoadFormPosition(Me)
		splitter.SplitterDistance = GlobalVariables.settings.IntegerValue(String.Format("Forms/{0}/SplitterDistance", Me.Name), splitter.SplitterDistance)

		catalog = New CatalogFile()

		lsvFiles.SmallImageList = FileIconFunctions.fileIconImageList
		' The disc and closed-folder images from iml are copied into the shared icon list under
		' FileIconFunctions' keys.
		FileIconFunctions.fileIconImageList.Images.Add(FileIconFunctions.DiscImageKey, iml.Images(DiscImageKey))
		FileIconFunctions.fileIconImageList.Images.Add(FileIconFunctions.FolderImageKey, iml.Images(ClosedFolderImageKey))
	End Sub

	Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Closing is cancelled while the catalog is still loading.
		e.Cancel = catalog.IsLoading

	End Sub

	Private Sub MainForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

		GlobalVariables.settings.SaveFormPosition(Me)
		' Written under the same key that MainForm_Load reads.
		GlobalVariables.settings.IntegerValue(String.Format("Forms/{0}/SplitterDistance", Me.Name)) = splitter.SplitterDistance
		GlobalVariables.settings.Save()

		lsvFiles.BeginUpdate()
		lsvFiles.Items.Clear()
		lsvFiles.EndUpdate()

		trv.BeginUpdate()
		trv.Nodes.Clear()
		trv.EndUpdate()

		catalog = Nothing
		GlobalVariables.settings = Nothing
	End Sub
End Class
