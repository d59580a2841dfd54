''' <summary>
''' Find: searching disc, folder and file names, its options, and going to a result.
''' </summary>
Public Class FindTests
    Inherits UiTest

    ''' <summary>
    ''' Opens Find from the Edit menu and runs the action in it; returns when Find has closed.
    ''' </summary>
    Friend Shared Sub Find(ByVal main As MainForm, ByVal action As Action(Of FindForm))
        ' Find is modal, so the action is set up before the menu click that opens it.
        WhenShown(Of FindForm)(
            Sub(form)
                action(form)
                ' Closing Find here, if the action left it open, lets the menu click return.
                If form.Visible Then form.Close()
            End Sub)
        main.FindToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Searches for the text and gives the result rows, their columns joined by "|", with "\" for
    ''' the separator that Path.GetDirectoryName gives a file's folder on this platform.
    ''' </summary>
    Friend Shared Function Search(ByVal form As FindForm, ByVal text As String) As String()
        ' Each search replaces the text and clicks Find, so rows from an earlier search never mix
        ' in.
        form.txtFind.Text = text
        form.btnFind.PerformClick()
        ' The text box is enabled again when the search ends, so waiting on it means the rows are
        ' complete.
        WaitFor(Function() form.txtFind.Enabled)
        ' Only column 1, the folder path, has its separators changed: "/Summer/Beach" becomes
        ' "\Summer\Beach", while names, dates and sizes stay as shown.
        Return form.lsv.Items.Cast(Of ListViewItem).Select(Function(row) String.Join("|", row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(column, index) If(index = 1, column.Text.Replace("/", "\"), column.Text)))).ToArray()
    End Function

    ''' <summary>
    ''' The five menu items are the options stored with each search and restored when Find opens
    ''' again.
    ''' </summary>
    Private Shared Sub SetOptions(ByVal form As FindForm, ByVal matchCase As Boolean, ByVal regularExpressions As Boolean, ByVal discs As Boolean, ByVal folders As Boolean, ByVal files As Boolean)
        form.MatchCaseToolStripMenuItem.Checked = matchCase
        form.UseRegularExpressionsToolStripMenuItem.Checked = regularExpressions
        form.SearchDiscsToolStripMenuItem.Checked = discs
        form.SearchFoldersToolStripMenuItem.Checked = folders
        form.SearchFilesToolStripMenuItem.Checked = files
    End Sub

    <Fact>
    Public Sub FindListsMatchingDiscsFoldersAndFilesAndGoesToAFilesFolder()
        WriteSampleCatalog()
        ' The expected date uses the current culture's short date form, as the list does, so the
        ' test holds on any machine.
        Dim day As String = New Date(2019, 7, 14).ToShortDateString()

        Using main As MainForm = StartMainForm()
            Find(main,
                Sub(form)
                    ' Without Match Case, "O" matches Photos, notes.txt, Bob's "Backup", Docs and
                    ' report.doc; a disc row holds only its name, a folder row the disc and path,
                    ' a file row five columns.
                    Assert.Equal({"Photos", "Photos|\Summer|notes.txt|" & day & "|42", "Bob's ""Backup""", "Bob's ""Backup""|\Docs", "Bob's ""Backup""|\Docs|report.doc|" & day & "|99,999"}, Search(form, "O"))
                    Assert.Equal("5 matches found", form.lblStatus.Text)

                    form.lsv.Items(1).Selected = True
                    ' OnDoubleClick is protected, so it is called through reflection to act as a
                    ' double click on the selected row, notes.txt.
                    GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form.lsv, {EventArgs.Empty})
                    Assert.False(form.Visible)
                End Sub)

            ' Going to a result selects the file's folder in the tree, and the list shows that
            ' folder's files.
            Assert.Equal("Summer", main.trv.SelectedNode.Text)
            Assert.Equal({"notes.txt"}, main.lsvFiles.Items.Cast(Of ListViewItem).Select(Function(row) row.Text))
        End Using
    End Sub

    <Fact>
    Public Sub CaseRegularExpressionsAndScopesDecideTheMatches()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            Find(main,
                Sub(form)
                    SetOptions(form, matchCase:=True, regularExpressions:=False, discs:=True, folders:=True, files:=True)
                    ' With Match Case, "jpg" misses Sea.JPG, and "JPG" finds it; Take(3) drops the
                    ' date and size columns.
                    Assert.Empty(Search(form, "jpg"))
                    Assert.Equal({"Photos|\Summer\Beach|Sea.JPG"}, Search(form, "JPG").Select(Function(row) String.Join("|", row.Split("|"c).Take(3))))
                    Assert.Equal("1 match found", form.lblStatus.Text)

                    SetOptions(form, matchCase:=False, regularExpressions:=False, discs:=True, folders:=False, files:=False)
                    Assert.Equal({"Photos"}, Search(form, "PHOTO"))

                    SetOptions(form, matchCase:=False, regularExpressions:=False, discs:=False, folders:=True, files:=False)
                    ' With only folders searched, "e" matches Summer and Beach but not Docs.
                    Assert.Equal({"Photos|\Summer", "Photos|\Summer\Beach"}, Search(form, "e"))

                    SetOptions(form, matchCase:=False, regularExpressions:=True, discs:=False, folders:=False, files:=True)
                    ' Column 2 is the file name; without Match Case, TXT also matches notes.txt,
                    ' while Sea.JPG fails the extension test.
                    Assert.Equal({"notes.txt", "report.doc"}, Search(form, "^\D+\.(TXT|doc)$").Select(Function(row) row.Split("|"c)(2)))
                    Search(form, "(")
                    ' A pattern that does not parse yields no rows, and the status shows the
                    ' parser's message.
                    Assert.Equal("parsing ""("" - Not enough )'s.", form.lblStatus.Text)

                    SetOptions(form, matchCase:=True, regularExpressions:=True, discs:=True, folders:=True, files:=True)
                    ' With Match Case, [a-z]+ cannot match the capital S of Sea.JPG, so the search
                    ' finds nothing.
                    Assert.Empty(Search(form, "^[a-z]+\.JPG$"))
                    Assert.Equal("0 matches found", form.lblStatus.Text)

                    form.txtFind.Text = "   "
                    ' Text made only of spaces leaves Find disabled.
                    Assert.False(form.btnFind.Enabled)
                End Sub)

            ' The options of the last search are stored, and restored when Find opens again.
            Dim settings As New XmlSettingsFile(GlobalVariables.SettingsFileName)
            ' The options are written to the settings file when a search runs, so this one holds
            ' the last search's Match Case.
            Assert.Equal("True", settings("Search/MatchCase"))
            Find(main,
                Sub(form)
                    Assert.Equal({True, True, True, True, True}, {form.MatchCaseToolStripMenuItem.Checked, form.UseRegularExpressionsToolStripMenuItem.Checked, form.SearchDiscsToolStripMenuItem.Checked, form.SearchFoldersToolStripMenuItem.Checked, form.SearchFilesToolStripMenuItem.Checked})
                    SetOptions(form, matchCase:=False, regularExpressions:=False, discs:=False, folders:=True, files:=False)
                    ' The search stores these options, which the next opening of Find must
                    ' restore.
                    Search(form, "x")
                End Sub)
            Find(main,
                Sub(form)
                    Assert.Equal({False, False, False, True, False}, {form.MatchCaseToolStripMenuItem.Checked, form.UseRegularExpressionsToolStripMenuItem.Checked, form.SearchDiscsToolStripMenuItem.Checked, form.SearchFoldersToolStripMenuItem.Checked, form.SearchFilesToolStripMenuItem.Checked})
                End Sub)
        End Using
    End Sub
End Class
