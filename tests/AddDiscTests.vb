''' <summary>
''' Add Disc and AutoPlay: a disc in the (stand-in) CD drive is scanned and catalogued.
''' </summary>
Public Class AddDiscTests
    Inherits UiTest

    ''' <summary>
    ''' The drive is shared by every test in the class; each test inserts its own disc contents
    ''' before the main window starts.
    ''' </summary>
    Private ReadOnly drive As New StandInDrive

    ''' <summary>
    ''' The window and its forms are disposed before the drive, so nothing still reading the disc
    ''' outlives it.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        drive.Dispose()
    End Sub

    ''' <summary>
    ''' Opens Add Disc from the File menu and runs the action once the disc is scanned; the menu
    ''' click returns when the dialog closes.
    ''' </summary>
    Private Shared Sub AddDisc(ByVal main As MainForm, ByVal action As Action(Of AddDiscForm))
        ' The dialog is modal, so the action must be set up before the menu click; it runs only
        ' once Add is enabled, which is when the disc has been scanned.
        WhenShown(Of AddDiscForm)(
            Sub(form)
                WaitFor(Function() form.btnAdd.Enabled)
                action(form)
            End Sub)
        main.AddDiscToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub AddScansTheDiscInTheDriveAndPutsItIntoTheCatalog()
        ' Three files, at the root, in photos and in photos/2019, give the status "3 files in 2
        ' folders", since photos and 2019 each count as a folder.
        drive.Insert("readme.txt", "photos/sea.jpg", "photos/2019/beach.jpg")
        Dim serial As String = Nothing

        Using main As MainForm = StartMainForm()
            AddDisc(main,
                Sub(form)
                    ' The drive list selects the drive with a disc in it, and the name box starts
                    ' out as the volume label.
                    Assert.Equal(drive.MountPoint, form.cboDrive.Text)
                    Assert.Equal(drive.MountPoint, form.lblVolume.Text)
                    Assert.Equal(form.lblVolume.Text, form.txtName.Text)
                    Assert.Equal("3 files in 2 folders", form.lblStatus.Text)
                    ' The serial is kept so that it can be compared with what the catalog file
                    ' holds after the window has closed.
                    serial = form.lblSerial.Text
                    form.txtName.Text = "Holiday"
                    form.btnAdd.PerformClick()
                End Sub)

            ' After Add, the new disc's node is selected, and the status counts the whole catalog.
            Assert.Equal("Holiday", main.trv.SelectedNode.Text)
            Assert.Equal("1 disc containing 3 files in 2 folders", main.lblStatus.Text)
        End Using

        Dim disc As XmlElement = DirectCast(SavedCatalog().SelectSingleNode("/Catalog/CD[@name='Holiday']"), XmlElement)
        ' The label's text is parsed as an Integer and written back in decimal, so the check
        ' compares the number and not the label's formatting.
        Assert.Equal(CStr(CInt(serial)), disc.GetAttribute("serial"))
        Assert.Equal(drive.MountPoint, disc.GetAttribute("volume"))
        ' Nested folders become nested Folder elements, and each File carries its size.
        Assert.NotNull(disc.SelectSingleNode("Folder[@name='photos']/Folder[@name='2019']/File[@name='beach.jpg'][@size='21']"))
        Assert.NotNull(disc.SelectSingleNode("Folder[@name='photos']/File[@name='sea.jpg']"))
        Assert.NotNull(disc.SelectSingleNode("File[@name='readme.txt']"))
        Dim settings As New XmlSettingsFile(GlobalVariables.SettingsFileName)
        ' The drive used is remembered in the settings file for the next time Add Disc opens.
        Assert.Equal(drive.MountPoint, settings("AddDisc/Drive"))
    End Sub

    <Fact>
    Public Sub ADiscAlreadyInTheCatalogByNameOrSerialIsAddedOnlyAfterYes()
        ' The catalog already holds a disc named Holiday with serial 1 and no files, so adding
        ' another Holiday must ask first.
        WriteCatalog("<Catalog><CD name=""Holiday"" serial=""1"" volume=""OLD"" /></Catalog>")
        drive.Insert("readme.txt")

        Using main As MainForm = StartMainForm()
            AddDisc(main,
                Sub(form)
                    form.txtName.Text = "Holiday"
                    ' The answer is set up before the click because the message box is modal; the
                    ' function returns the question's text once it has been asked.
                    Dim question As Func(Of String) = AnswerMessageBox("No")
                    form.btnAdd.PerformClick()
                    Assert.Contains("""Holiday""", question())
                    ' After No, the catalog file on disk still holds only the one disc.
                    Assert.Equal(1, SavedCatalog().SelectNodes("/Catalog/CD").Count)
                    form.txtName.Text = "Work"
                    ' A name not yet in the catalog is added without a question, and the dialog
                    ' closes.
                    form.btnAdd.PerformClick()
                End Sub)
            ' The old Holiday disc has no files, so both discs together hold only readme.txt.
            Assert.Equal("2 discs containing 1 file in 0 folders", main.lblStatus.Text)

            AddDisc(main,
                Sub(form)
                    form.txtName.Text = "Work"
                    Dim question As Func(Of String) = AnswerMessageBox("Yes")
                    form.btnAdd.PerformClick()
                    ' Work now matches by name and serial, so the question is asked, and Yes adds
                    ' a second Work disc.
                    Assert.NotNull(question())
                End Sub)
            Assert.Equal("3 discs containing 2 files in 0 folders", main.lblStatus.Text)
            ' Of the two discs named "Work", the one just added is selected.
            Assert.Same(main.trv.Nodes(2), main.trv.SelectedNode)
        End Using
    End Sub

    <Fact>
    Public Sub ACatalogThatFailedToLoadIsReportedAndNotSavedOver()
        ' The catalog is cut off inside an element, so it cannot be parsed.
        WriteCatalog("<Catalog><CD name=""Holiday"" serial=""1"" volume=""OLD"" /><CD name=""Broken")
        drive.Insert("readme.txt")
        ' The load error is reported while the window starts, so its answer must be set up before
        ' StartMainForm.
        Dim message As Func(Of String) = AnswerMessageBox("OK")

        Using main As MainForm = StartMainForm()
            Assert.StartsWith("The catalog could not be loaded: ", message())
            AddDisc(main, Sub(form) form.btnAdd.PerformClick())
        End Using

        ' Adding a disc after a failed load leaves the broken file unchanged, down to its cut-off
        ' last element.
        Assert.EndsWith("<CD name=""Broken", IO.File.ReadAllText(GlobalVariables.CatalogFileName))
    End Sub

    <Fact>
    Public Sub CancelDuringAScanClosesWithoutAdding()
        drive.Insert("a/one.txt", "b/two.txt")
        ' A remembered drive that is not there: no scan starts until the user picks the drive.
        Dim settings As New XmlSettingsFile(GlobalVariables.SettingsFileName)
        settings("AddDisc/Drive") = "E:\"

        Using main As MainForm = StartMainForm()
            WhenShown(Of AddDiscForm)(
                Sub(form)
                    ' The remembered drive is not listed, so nothing is selected and no scan runs.
                    Assert.Null(form.cboDrive.SelectedItem)
                    form.cboDrive.SelectedIndex = 0
                    ' Picking the drive starts a scan, and the progress bar shows while it runs.
                    Assert.True(form.prg.Visible)
                    form.btnCancel.PerformClick()
                    ' After Cancel, the button stays disabled while the scan is stopping.
                    Assert.False(form.btnCancel.Enabled)
                End Sub)
            main.AddDiscToolStripMenuItem.PerformClick()

            ' Nothing is added, and no catalog file is written at all.
            Assert.Equal(0, main.trv.Nodes.Count)
        End Using
        Assert.False(IO.File.Exists(GlobalVariables.CatalogFileName))
    End Sub

    <Fact>
    Public Sub ADiscInsertedOrSwappedWhileTheDialogIsOpenIsRead()
        Using main As MainForm = StartMainForm()
            WhenShown(Of AddDiscForm)(
                Sub(form)
                    ' An empty drive is listed but not ready.
                    Assert.Equal(drive.MountPoint, form.cboDrive.Text)
                    ' An empty drive is not ready, so there is nothing to add and no serial to
                    ' show.
                    Assert.False(form.btnAdd.Enabled)
                    Assert.Equal(String.Empty, form.lblSerial.Text)
                    drive.Insert("one.txt")
                    ' No button is pressed: the form notices the new disc by itself, and waiting
                    ' for the status shows the rescan has finished.
                    WaitFor(Function() form.lblStatus.Text = "1 file in 0 folders")
                    Dim firstSerial As String = form.lblSerial.Text
                    drive.Insert("a/two.txt", "b/three.txt")
                    WaitFor(Function() form.lblStatus.Text = "2 files in 2 folders")
                    ' The serial comes from the disc's top entries, so one.txt and the folders a
                    ' and b give different serials.
                    Assert.NotEqual(firstSerial, form.lblSerial.Text)
                    Assert.Equal(drive.MountPoint, form.lblVolume.Text)

                    ' A file whose name cannot be read stops the scan: the error shows, and the
                    ' disc cannot be added.
                    drive.Insert("c/four.txt")
                    ' Standard input can be redirected only when UseShellExecute is False.
                    Using shell As Process = Process.Start(New ProcessStartInfo("bash") With {.UseShellExecute = False, .RedirectStandardInput = True})
                        ' bash's $'...' quoting writes the name's raw byte straight to the file
                        ' system; the new file also changes the write time of folder c, which
                        ' counts toward the serial.
                        shell.StandardInput.WriteLine("touch ""{0}/c/bad""$'\xff'.txt", drive.MountPoint)
                        shell.StandardInput.Close()
                        ' The file must exist before the wait for the error starts.
                        shell.WaitForExit()
                    End Using
                    WaitFor(Function() form.lblStatus.Text.StartsWith("Could not find file"))
                    ' A failed scan leaves Add disabled, so only Cancel can close the dialog.
                    Assert.False(form.btnAdd.Enabled)
                    form.btnCancel.PerformClick()
                End Sub)
            main.AddDiscToolStripMenuItem.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub TheShellsAutoPlayQueryIsRefusedAndAddDiscOpens()
        drive.Insert("readme.txt")

        Using main As MainForm = StartMainForm()
            ' The dialog belongs to the window's thread, as one opened from the menu does.
            Dim openedOnTheWindowsThread As Boolean? = Nothing
            WhenShown(Of AddDiscForm)(
                Sub(form)
                    ' Both the handle and the pumped messages are needed before InvokeRequired
                    ' tells which thread owns the form.
                    WaitFor(Function() form.IsHandleCreated)
                    Pump()
                    ' InvokeRequired is False only when the calling thread owns the form's handle.
                    openedOnTheWindowsThread = Not form.InvokeRequired
                    form.btnCancel.PerformClick()
                End Sub)

            ' The shell's part: the registered message, sent to the window in front.
            Dim query As Message = Message.Create(main.Handle, AutoPlay.AutoPlayMsg, IntPtr.Zero, IntPtr.Zero)
            ' The message is handed straight to the window's procedure, so its Result can be read
            ' as soon as the call returns.
            main.WindowTarget.OnMessage(query)

            ' The window must answer the query with -1.
            Assert.Equal(New IntPtr(-1), query.Result)
            ' The dialog opens after the message has been answered, so its thread can only be
            ' checked once it has shown.
            WaitFor(Function() openedOnTheWindowsThread.HasValue)
            Assert.True(openedOnTheWindowsThread)
            WaitFor(Function() Not Application.OpenForms.OfType(Of AddDiscForm).Any())
        End Using
    End Sub
End Class
