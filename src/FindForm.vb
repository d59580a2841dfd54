' Searches a loaded disc catalog for discs, folders and files whose names match the typed text,
' running the search on a BackgroundWorker. btnFind_Click saves the option menu states, prepares
' the list and progress bar, and starts the worker. findWorker_DoWork walks each disc through the
' recursive SearchForText, which tests names with IsMatch and sends each hit as a ListViewItem
' through ReportProgress. findWorker_ProgressChanged runs on the UI thread and turns these reports
' into status text, list rows or progress steps, and findWorker_RunWorkerCompleted restores the
' form. Closing the form while a search runs becomes a cancellation, and the form closes once the
' worker finishes.
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.IO
Imports Valtaren.DiscCatalog.Data

Partial Friend Class FindForm

    ''' <summary>
    ''' Gap in pixels before the icon and again between the icon and the text in owner-drawn cells.
    ''' </summary>
    Private Const IconPadding As Integer = 2

    ''' <summary>
    ''' These are settings keys for the option menu states, read in FindForm_Load and written in
    ''' btnFind_Click so each search's choices carry over to the next opening.
    ''' </summary>
    Private Const MatchCaseXpath As String = "Search/MatchCase"
    Private Const UseRegularExpressionsXpath As String = "Search/UseRegularExpressions"
    Private Const SearchDiscsXpath As String = "Search/Discs"
    Private Const SearchFoldersXpath As String = "Search/Folders"
    Private Const SearchFilesXpath As String = "Search/Files"

    ''' <summary>
    ''' This is the catalog passed to the constructor: the worker walks its Discs, and its DiscCount
    ''' sizes the progress bar.
    ''' </summary>
    Private catalog As CatalogFile
    ''' <summary>
    ''' It is created for each search and set to Nothing on completion. Because it is WithEvents,
    ''' assigning a new instance attaches the Handles methods below, and FormClosing treats a
    ''' non-Nothing value as a search in progress.
    ''' </summary>
    Private WithEvents findWorker As BackgroundWorker

    Public Sub New(ByVal catalog As CatalogFile)

        InitializeComponent()

        Me.catalog = catalog

    End Sub

    ''' <summary>
    ''' Disabling the options menu during a search also keeps the Checked values from changing
    ''' mid-search, since IsMatch and SearchForText read them from the worker thread.
    ''' </summary>
    Private Sub EnableDisableForm(ByVal isEnabled As Boolean)

        OptionsToolStripMenuItem.Enabled = isEnabled
        txtFind.Enabled = isEnabled
        btnFind.Enabled = isEnabled

    End Sub

    Private Function HasFlag(ByVal state As ListViewItemStates, ByVal flag As ListViewItemStates) As Boolean

        ' True only when every bit of flag is set in state. For example, Selected Or Focused
        ' masked with Selected gives Selected, so the test passes.
        Return (state And flag) = flag

    End Function

    ''' <summary>
    ''' Called on the worker thread. When case is ignored, plain searchText has already been lowered
    ''' in btnFind_Click; a regular expression is not, as lowering "\D" would make it "\d".
    ''' </summary>
    Private Function IsMatch(ByVal input As String, ByVal matchText As String) As Boolean

        ' An invalid pattern makes Regex.IsMatch throw, which ends DoWork, and the exception
        ' reaches findWorker_RunWorkerCompleted as e.Error.
        If UseRegularExpressionsToolStripMenuItem.Checked Then
            If MatchCaseToolStripMenuItem.Checked Then
                Return Regex.IsMatch(input, matchText)
            Else
                Return Regex.IsMatch(input, matchText, RegexOptions.IgnoreCase)
            End If
        Else
            If MatchCaseToolStripMenuItem.Checked Then
                Return input.Contains(matchText)
            Else
                Return input.ToLower.Contains(matchText.ToLower)
            End If
        End If

    End Function

    ' Recursively searches the disc(s) for text.
    Private Sub SearchForText(ByVal parentNode As FileContainerNode, ByVal searchText As String)

        ' Cancellation is checked on entry, after the node's own name test, before each file and
        ' before each subfolder, so a cancel request stops the walk within about one name
        ' comparison.
        If findWorker.CancellationPending Then
            Return
        End If

        ' Look at discs or folders before searching deeper in the hierarchy.

        If TypeOf (parentNode) Is Disc Then

            If SearchDiscsToolStripMenuItem.Checked Then

                ' See if the disc name contains the text.

                Dim foundDisc As Disc = CType(parentNode, Disc)
                If IsMatch(foundDisc.Name, searchText) Then

                    ' Report found disc.

                    Dim item As New ListViewItem(foundDisc.Name)
                    item.Tag = foundDisc
                    ' Disc hits fill only the first column, while folder hits add the path, and
                    ' file hits add path, name, date and size.
                    findWorker.ReportProgress(0, item)

                End If
                
            End If

        ElseIf TypeOf (parentNode) Is Folder Then

            If SearchFoldersToolStripMenuItem.Checked Then

                ' See if the folder name contains the text.

                Dim foundFolder As Folder = CType(parentNode, Folder)
                If IsMatch(foundFolder.Name, searchText) Then

                    ' Report found folder.

                    Dim item As New ListViewItem(foundFolder.RootNode.Name)
                    item.SubItems.Add(foundFolder.FullPath)
                    item.Tag = foundFolder
                    findWorker.ReportProgress(0, item)

                End If
                
            End If

        End If

        If findWorker.CancellationPending Then
            Return
        End If


        ' See if any files match the text.

        If SearchFilesToolStripMenuItem.Checked Then

            ' Files must be refreshed as folders or files may be lost when search completes.

            parentNode.RefreshFilesFromElement()

            ' Files at this level are tested before recursing, so a node's files appear in the
            ' list ahead of those in its subfolders, giving a depth-first order.
            For Each currentFile As Data.File In parentNode.Files

                If findWorker.CancellationPending Then
                    Return
                End If

                If IsMatch(currentFile.Name, searchText) Then

                    ' Report found file.

                    Dim item As New ListViewItem(currentFile.RootNode.Name)
                    ' GetDirectoryName keeps only the folder part: a full path of
                    ' Music\Rock\song.mp3 gives Music\Rock, and the name goes in its own column.
                    item.SubItems.Add(Path.GetDirectoryName(currentFile.FullPath))
                    item.SubItems.Add(currentFile.Name)
                    item.SubItems.Add(String.Format("{0:d}", currentFile.Date))
                    ' The group-separator format shows a size of 1234567 as 1,234,567 under a
                    ' culture that groups with commas.
                    item.SubItems.Add(String.Format("{0:#,0}", currentFile.Size))
                    item.Tag = currentFile
                    findWorker.ReportProgress(0, item)

                End If

            Next

        End If

        ' Check subfolders.

        For Each subFolder As Folder In parentNode.Folders

            If findWorker.CancellationPending Then
                Return
            End If

            SearchForText(subFolder, searchText)

        Next

    End Sub

    Private Sub findWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles findWorker.DoWork

        Dim searchText As String = CStr(e.Argument)

        ' For each disc the worker sends a status message, searches the disc, then sends a report
        ' with no UserState, which advances the progress bar toward the DiscCount maximum set in
        ' btnFind_Click.
        For Each currentDisc As Disc In catalog.Discs
            findWorker.ReportProgress(0, String.Format("Searching ""{0}""...", currentDisc.Name))
            SearchForText(currentDisc, searchText)
            findWorker.ReportProgress(0)
        Next

        ' After a cancel the loop still visits the remaining discs, but SearchForText returns at
        ' once. Setting e.Cancel is what makes RunWorkerCompleted see Cancelled.
        If findWorker.CancellationPending Then
            e.Cancel = True
        End If

    End Sub

    Private Sub findWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles findWorker.ProgressChanged

        ' This runs on the UI thread, so it is where the list and status controls are touched, and
        ' the UserState type picks the action.
        If TypeOf (e.UserState) Is String Then

            lblStatus.Text = CStr(e.UserState)
            stsStrip.Refresh()

        ElseIf TypeOf (e.UserState) Is ListViewItem Then

            lsv.Items.Add(CType(e.UserState, ListViewItem))

        Else

            prg.PerformStep()

        End If

    End Sub

    Private Sub findWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles findWorker.RunWorkerCompleted

        ' Clearing the field before Close matters: FormClosing refuses to close while findWorker
        ' is set, so leaving it set would block the close started below.
        findWorker.Dispose()
        findWorker = Nothing

        If e.Cancelled Then

            ' Close without updating anything.

            Me.Close()

        Else

            prg.Visible = False
            lsv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            ' EndUpdate pairs with the BeginUpdate in btnFind_Click, ending the update mode the
            ' list was held in during the search.
            lsv.EndUpdate()
            ' For example, 1 item gives "1 match found" and 3 give "3 matches found"; zero also
            ' takes the plural and then beeps.
            lblStatus.Text = String.Format("{0:#,0} match{1} found", lsv.Items.Count, If(lsv.Items.Count = 1, "", "es"))
            ' A search that failed, e.g. on an invalid regular expression, shows its error instead.
            If e.Error IsNot Nothing Then
                lblStatus.Text = e.Error.Message
            End If
            If lsv.Items.Count = 0 Then
                Beep()
            End If
            EnableDisableForm(True)

            txtFind.Focus()
            Me.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged

        ' Whitespace-only text leaves Find disabled, though the text itself is searched untrimmed.
        btnFind.Enabled = txtFind.Text.Trim.Length > 0

    End Sub

    Private Sub lsv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsv.DoubleClick

        ' This needs a selected item and an owner that is a MainForm. The Tag holds the disc,
        ' folder or file node set in SearchForText.
        Dim item As ListViewItem = lsv.SelectedItems(0)
        Dim ownerForm As MainForm = CType(Me.Owner, MainForm)
        ownerForm.SelectNode(CType(item.Tag, CatalogNode))
        Me.Close()
        ownerForm.trv.Focus()

    End Sub

    ' Use default header drawing to match other lists.

    Private Sub lsv_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lsv.DrawColumnHeader

        e.DrawDefault = True

    End Sub

    ' Add an image for column items as appropriate. 

    Private Sub lsv_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lsv.DrawSubItem

        Dim img As Image = Nothing
        Dim colorBackground As Color
        Dim colorText As Color

        ' Disc, path and filename cells get an icon; other columns, such as date and size, fall
        ' through to default drawing.
        Select Case e.ColumnIndex

            ' Set an image depending on the column.

            Case DiscColumnHeader.DisplayIndex
                img = FileIconFunctions.fileIconImageList.Images(FileIconFunctions.DiscImageKey)

            Case PathColumnHeader.DisplayIndex
                img = FileIconFunctions.fileIconImageList.Images(FileIconFunctions.FolderImageKey)

            Case FilenameColumnHeader.DisplayIndex

                ' An empty filename cell gets no icon and is drawn by default.
                If Not String.IsNullOrEmpty(e.SubItem.Text) Then
                    img = FileIconFunctions.GetFileIcon(e.SubItem.Text)
                End If

        End Select

        If img IsNot Nothing Then

            ' Draw column with image.

            If HasFlag(e.ItemState, ListViewItemStates.Selected) Then
                colorBackground = SystemColors.Highlight
                colorText = SystemColors.HighlightText
            ElseIf HasFlag(e.ItemState, ListViewItemStates.Grayed) Then
                colorBackground = lsv.BackColor
                colorText = SystemColors.GrayText
            Else
                colorBackground = lsv.BackColor
                colorText = lsv.ForeColor
            End If

            ' Draw background.

            Using backgroundBrush As New SolidBrush(colorBackground)
                e.Graphics.FillRectangle(backgroundBrush, e.Bounds)
            End Using

            Dim columnWidth As Integer = lsv.Columns(e.ColumnIndex).Width

            ' Draw image.

            Dim imageLocation As Point = e.Bounds.Location
            Dim imageSize As Size = img.Size
            imageLocation.Offset(IconPadding, 0)
            ' The image is clipped to fit the column. With padding 2, a 16-pixel icon in a
            ' 12-pixel column is drawn 10 pixels wide from its left edge, because the source
            ' rectangle uses the same clipped size.
            If imageSize.Width + IconPadding > columnWidth Then
                imageSize.Width = columnWidth - IconPadding
            End If

            e.Graphics.DrawImage(img, New Rectangle(imageLocation, imageSize), New Rectangle(New Point(0, 0), imageSize), GraphicsUnit.Pixel)

            ' Draw text.

            imageLocation.Offset(img.Width + IconPadding, 0)
            ' The text starts after padding, icon and padding again. In a 100-pixel column with a
            ' 16-pixel icon it begins 20 pixels in and is 80 wide, ending in an ellipsis if
            ' longer.
            Dim textBounds As New Rectangle(imageLocation, New Size(columnWidth - img.Width - IconPadding * 2, e.Bounds.Height))
            TextRenderer.DrawText(e.Graphics, e.SubItem.Text, e.SubItem.Font, textBounds, colorText, TextFormatFlags.EndEllipsis)

            ' Turning off default drawing keeps the framework from painting over this custom cell.
            e.DrawDefault = False

        Else

            ' Use default item drawing.

            e.DrawDefault = True

        End If

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        Me.Cursor = Cursors.WaitCursor

        EnableDisableForm(False)

        ' The options are saved when a search starts, so the next opening of the form restores
        ' them.
        settings.BooleanValue(MatchCaseXpath) = MatchCaseToolStripMenuItem.Checked
        settings.BooleanValue(UseRegularExpressionsXpath) = UseRegularExpressionsToolStripMenuItem.Checked
        settings.BooleanValue(SearchDiscsXpath) = SearchDiscsToolStripMenuItem.Checked
        settings.BooleanValue(SearchFoldersXpath) = SearchFoldersToolStripMenuItem.Checked
        settings.BooleanValue(SearchFilesXpath) = SearchFilesToolStripMenuItem.Checked

        lsv.BeginUpdate()
        lsv.Items.Clear()
        prg.Maximum = catalog.DiscCount
        prg.Value = 0
        prg.Visible = True

        Dim searchText As String = txtFind.Text
        If Not MatchCaseToolStripMenuItem.Checked AndAlso Not UseRegularExpressionsToolStripMenuItem.Checked Then
            searchText = searchText.ToLower
        End If

        ' A new worker is created for each search, since the completed handler disposes the
        ' previous one.
        findWorker = New BackgroundWorker
        findWorker.WorkerReportsProgress = True
        findWorker.WorkerSupportsCancellation = True
        findWorker.RunWorkerAsync(searchText)

    End Sub

    Private Sub FindForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                ' When the form is shown as a dialog, setting DialogResult closes it, which passes
                ' through FormClosing and so cancels a running search instead of closing at once.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        End Select

    End Sub

    Private Sub FindForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        settings.LoadFormPosition(Me)
        lsv.Items.Clear()

        ' The defaults are case-insensitive plain-text search across discs, folders and files.
        MatchCaseToolStripMenuItem.Checked = settings.BooleanValue(MatchCaseXpath, False)
        UseRegularExpressionsToolStripMenuItem.Checked = settings.BooleanValue(UseRegularExpressionsXpath, False)
        SearchDiscsToolStripMenuItem.Checked = settings.BooleanValue(SearchDiscsXpath, True)
        SearchFoldersToolStripMenuItem.Checked = settings.BooleanValue(SearchFoldersXpath, True)
        SearchFilesToolStripMenuItem.Checked = settings.BooleanValue(SearchFilesXpath, True)

    End Sub

    Private Sub FindForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Position is saved only on an actual close, not on the attempts that FormClosing cancels
        ' during a search.
        settings.SaveFormPosition(Me)

    End Sub

    Private Sub FindForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Prevent form closing if the worker is still active.

        If findWorker IsNot Nothing Then
            ' This requests cancellation and refuses this close. RunWorkerCompleted then clears
            ' findWorker and calls Close again, which now goes through.
            findWorker.CancelAsync()
            e.Cancel = True
        End If

    End Sub

End Class
