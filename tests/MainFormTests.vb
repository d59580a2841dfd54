''' <summary>
''' The main window's jobs: start and load, browse, delete, rename, refresh and exit.
''' </summary>
Public Class MainFormTests
    Inherits UiTest

    <Fact>
    Public Sub StartLoadsTheCatalogIntoTheTreeAndSelectsTheFirstDisc()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            ' Discs are listed in the catalog file's order, with their names as written, quotes
            ' included.
            Assert.Equal({"Photos", "Bob's ""Backup"""}, main.trv.Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
            Assert.Equal({"Summer"}, main.trv.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
            Assert.Equal("Beach", main.trv.Nodes(0).Nodes(0).Nodes(0).Text)
            Assert.Same(main.trv.Nodes(0), main.trv.SelectedNode)
            ' The counts cover every disc: Summer, Beach and Docs make 3 folders, and the two
            ' discs hold 4 files in all.
            Assert.Equal("2 discs containing 4 files in 3 folders", main.lblStatus.Text)
            Assert.True(main.trv.Enabled)
            ' Closing the window before the catalog is deleted keeps the two starts apart.
            main.Close()
        End Using

        ' With no catalog file, the window starts empty and asks nothing, since no message box
        ' answer is set up.
        IO.File.Delete(GlobalVariables.CatalogFileName)
        Using main As MainForm = StartMainForm()
            Assert.Equal(0, main.trv.Nodes.Count)
            Assert.Equal("0 discs containing 0 files in 0 folders", main.lblStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAFolderListsItsOwnFilesAndExpandingOpensIt()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            Dim summer As TreeNode = main.trv.Nodes(0).Nodes(0)
            main.trv.SelectedNode = summer
            ' Pump lets the window handle what the selection queued before the file list is read.
            Pump()

            ' A folder lists only its own files, so Beach's Sea.JPG is not among Summer's files.
            Dim row As ListViewItem = main.lsvFiles.Items.Cast(Of ListViewItem).Single()
            Assert.Equal({"notes.txt", New Date(2019, 7, 14).ToShortDateString(), "42"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(item) item.Text))
            ' A file's image key is its extension.
            Assert.Equal(".txt", row.ImageKey)

            main.trv.SelectedNode = summer.Nodes(0)
            Pump()
            ' The image key is lower-cased from Sea.JPG to .jpg, and the size shows group
            ' separators.
            Assert.Equal({"Sea.JPG|.jpg|1,234,567"}, main.lsvFiles.Items.Cast(Of ListViewItem).Select(Function(item) item.Text & "|" & item.ImageKey & "|" & item.SubItems(2).Text))

            summer.Expand()
            ' Expanding a folder switches both image keys to Open, collapsing it switches them
            ' back to Closed, and a disc node keeps Disc.
            Assert.Equal("Open", summer.ImageKey)
            Assert.Equal("Open", summer.SelectedImageKey)
            summer.Collapse()
            Assert.Equal("Closed", summer.ImageKey)
            main.trv.Nodes(0).Collapse()
            Assert.Equal("Disc", main.trv.Nodes(0).ImageKey)
        End Using
    End Sub

    <Fact>
    Public Sub EachOfTwoDiscsOfTheSameNameListsItsOwnFiles()
        ' The two discs share a name but not a serial, so a node's files cannot be found by the
        ' disc's name alone.
        WriteCatalog("<Catalog><CD name=""Photos"" serial=""1"" volume=""A""><File name=""a.txt"" date=""2019-07-14"" size=""1"" /></CD>" &
                     "<CD name=""Photos"" serial=""2"" volume=""B""><File name=""b.txt"" date=""2019-07-14"" size=""2"" /></CD></Catalog>")

        Using main As MainForm = StartMainForm()
            main.trv.SelectedNode = main.trv.Nodes(1)
            Pump()
            ' The second node lists only b.txt, the file of the second disc.
            Assert.Equal({"b.txt"}, main.lsvFiles.Items.Cast(Of ListViewItem).Select(Function(row) row.Text))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyTheChosenDiscAfterYes()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            main.trv.SelectedNode = main.trv.Nodes(0).Nodes(0)
            Pump()
            ' Delete applies only to a disc, so both menu items are disabled while a folder is
            ' selected.
            Assert.False(main.DeleteDiscToolStripMenuItem.Enabled)
            Assert.False(main.DeleteDiscPopupToolStripMenuItem.Enabled)

            ' A right click selects the disc under the pointer for the popup menu.
            Dim backup As TreeNode = main.trv.Nodes(1)
            ' The mouse message packs y into the high 16 bits and x into the low 16, here two
            ' pixels inside the node's top left corner; wParam 2 marks the right button as down.
            Send(main.trv, RightButtonDown, 2, (backup.Bounds.Top + 2) << 16 Or (backup.Bounds.Left + 2))
            Assert.Same(backup, main.trv.SelectedNode)
            Assert.True(main.DeleteDiscPopupToolStripMenuItem.Enabled)

            Dim question As Func(Of String) = AnswerMessageBox("No")
            main.DeleteDiscPopupToolStripMenuItem.PerformClick()
            ' The disc's name is quoted as it stands, with its own quotes inside the outer ones.
            Assert.Equal("Are you sure you want to delete the disc titled ""Bob's ""Backup""""?", question())
            Assert.Equal(2, main.trv.Nodes.Count)

            ' Backup is still selected, so the main menu's Delete asks about the same disc, and
            ' Yes removes it.
            AnswerMessageBox("Yes")
            main.DeleteDiscToolStripMenuItem.PerformClick()
            Assert.Equal({"Photos"}, main.trv.Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
            Assert.Equal("1 disc containing 3 files in 2 folders", main.lblStatus.Text)
        End Using

        ' Only the Photos disc is left in the saved catalog.
        Assert.Equal({"305419896"}, SavedCatalog().SelectNodes("/Catalog/CD/@serial").Cast(Of XmlNode).Select(Function(serial) serial.Value))
    End Sub

    <Fact>
    Public Sub F2RenamesADiscButNotAFolderAndAnEmptyLabelKeepsTheName()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            Dim rename As Action(Of String) =
                Sub(label)
                    ' F2 starts editing only on a disc node; the edit box appears as a TextBox
                    ' inside the tree.
                    Send(main.trv, KeyDown, Keys.F2)
                    Assert.True(main.trv.SelectedNode.IsEditing)
                    main.trv.Controls.OfType(Of TextBox).Single().Text = label
                    ' EndEdit(False) commits the typed label instead of cancelling it.
                    main.trv.SelectedNode.EndEdit(False)
                    Pump()
                End Sub

            rename("Summer 2019")
            Assert.Equal("Summer 2019", main.trv.Nodes(0).Text)
            ' An empty label is refused, and the node keeps its last name, Summer 2019.
            rename("")
            Assert.Equal("Summer 2019", main.trv.Nodes(0).Text)

            main.trv.SelectedNode = main.trv.Nodes(0).Nodes(0)
            Send(main.trv, KeyDown, Keys.F2)
            Assert.False(main.trv.SelectedNode.IsEditing)
        End Using

        ' The rename is saved to the catalog file, and the other disc keeps its name.
        Assert.Equal({"Summer 2019", "Bob's ""Backup"""}, SavedCatalog().SelectNodes("/Catalog/CD/@name").Cast(Of XmlNode).Select(Function(name) name.Value))
    End Sub

    <Fact>
    Public Sub RefreshReloadsACatalogChangedOnDisk()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            ' The file is changed after start, so only Refresh can show the new disc.
            WriteCatalog("<Catalog><CD name=""Other"" serial=""7"" volume=""OTHER"" /></Catalog>")
            main.RefreshToolStripMenuItem.PerformClick()
            ' The reload finishes later than the click returns, so the test waits for the new
            ' status.
            WaitFor(Function() main.lblStatus.Text = "1 disc containing 0 files in 0 folders")

            Assert.Equal({"Other"}, main.trv.Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
            ' The old disc's files are cleared from the list along with the old tree.
            Assert.Equal(0, main.lsvFiles.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ExitIsRefusedWhileLoadingAndSavesTheWindowForTheNextStart()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            main.RefreshToolStripMenuItem.PerformClick()
            ' Refresh has just started a reload, and Exit during it leaves the window open.
            main.ExitToolStripMenuItem.PerformClick()
            Assert.False(main.IsDisposed)
            Assert.True(main.Visible)
            ' The tree is disabled while loading, so its being enabled again means the load is
            ' done.
            WaitFor(Function() main.trv.Enabled)

            main.Location = New Point(40, 30)
            main.Size = New Size(700, 500)
            main.splitter.SplitterDistance = 250
            main.ExitToolStripMenuItem.PerformClick()
            ' Once loading is over, Exit closes the window and saves its place, size and splitter.
            Assert.False(main.Visible)
        End Using

        Dim settings As New XmlSettingsFile(GlobalVariables.SettingsFileName)
        ' The window was not maximized or minimized, so the state is stored as Normal.
        Assert.Equal("Normal", settings("Forms/MainForm/WindowState"))
        Using main As MainForm = StartMainForm()
            ' The next start puts the window back exactly as it was left.
            Assert.Equal(New Point(40, 30), main.Location)
            Assert.Equal(New Size(700, 500), main.Size)
            Assert.Equal(250, main.splitter.SplitterDistance)
        End Using
    End Sub
End Class
