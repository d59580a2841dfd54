Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Globalization
Imports Valtaren.DiscCatalog.Data

''' <summary>
''' Dialog that reads a disc's label and serial, then scans its folder tree on a BackgroundWorker.
''' The drive watcher refreshes the dialog when a disc is inserted.
''' </summary>
Friend Class AddDiscForm
    Private catalog As CatalogFile
    Private disc As Disc
    Private WithEvents driveWatcher As DiscDriveWatcher
    Private WithEvents loadWorker As BackgroundWorker
    Private Const AddDiscDriveXpath As String = "AddDisc/Drive"

#Region "Private Methods"
    Private Sub EnableForm(ByVal enabled As Boolean)
        cboDrive.Enabled = enabled
        txtName.Enabled = enabled
        btnAdd.Enabled = enabled

        If enabled Then btnAdd.Focus()
    End Sub
    Private Function GetDiscSerialNumber() As Integer
        Dim query As String = String.Format("Select * From Win32_LogicalDisk " & _
                                            "Where DeviceID='{0}' And DriveType={1}",
                                            cboDrive.Text.Substring(0, 2),
                                            CInt(DriveType.CDRom))
        Dim searcher As New ManagementObjectSearcher(query)
        Dim collection As ManagementObjectCollection = searcher.Get()
        ' Requires a ready CD drive. The query filters on DriveType 5, and an empty result leaves
        ' no object to read the serial from.
        Dim serial As String = CStr(collection.Cast(Of ManagementObject).ElementAtOrDefault(0)("VolumeSerialNumber"))
        ' The WMI serial is a hex string parsed as two's complement. For example "0000001F" gives
        ' 31 and "FFFFFFFF" gives -1.
        Return Integer.Parse(serial, NumberStyles.HexNumber)
    End Function
    Private Sub LoadDiscAsync(ByVal drive As DriveInfo)
        prg.Visible = True
        lblStatus.Text = "Loading disc structure..."
        stsStrip.Renderer = New PathToolStripRenderer

        loadWorker = New BackgroundWorker
        loadWorker.WorkerReportsProgress = True
        loadWorker.WorkerSupportsCancellation = True
        ' The disc is made here, as the worker reads no controls. Its name is the volume name, which
        ' RefreshDiscInformation puts into the name box next.
        disc = New Disc(lblVolume.Text)
        ' The serial comes back from the label text set in RefreshDiscInformation.
        disc.Serial = CInt(lblSerial.Text)
        disc.Volume = lblVolume.Text
        ' The drive is passed as the argument so the worker gets it from e.Argument rather than
        ' from the combo box.
        loadWorker.RunWorkerAsync(drive)
    End Sub
    Private Sub LoadFolderStructure(ByVal parentFolder As FileContainerNode, ByVal parentFolderPath As String)
        ' Sort directories before file in order to generate edit friendly
        ' xml.

        ' Add all sub directories first
        For Each subFolderPath As String In Directory.GetDirectories(parentFolderPath)
            ' Checked before every entry so a cancelled scan unwinds quickly, leaving a partial
            ' tree.
            If loadWorker.CancellationPending Then Exit Sub

            Dim subFolder As New Folder(parentFolder, Path.GetFileName(subFolderPath))
            parentFolder.Folders.Add(subFolder)

            ' Only the path in UserState is used; the percentage stays 0 because the marquee bar
            ' shows no amount.
            loadWorker.ReportProgress(0, subFolder.FullPath)

            ' Recurse on each sub directory
            LoadFolderStructure(subFolder, subFolderPath)
        Next

        If loadWorker.CancellationPending Then Exit Sub

        ' Then add all files
        For Each filePath As String In Directory.GetFiles(parentFolderPath)
            If loadWorker.CancellationPending Then Exit Sub

            Dim file As New Data.File(parentFolder, Path.GetFileName(filePath))
            Dim info As New FileInfo(filePath)
            file.Size = info.Length
            file.Date = info.CreationTime

            loadWorker.ReportProgress(0, file.FullPath)

            parentFolder.Files.Add(file)
        Next
    End Sub
    Private Sub RefreshDiscInformation()
        ' Disable editing while the drive is getting information
        EnableForm(False)

        ' Clear status messages
        lblStatus.Text = String.Empty

        ' Show disc information
        Dim drive As DriveInfo = CType(cboDrive.SelectedItem, DriveInfo)
        ' With no disc ready nothing is scanned and the controls stay disabled until a disc event
        ' arrives.
        If drive.IsReady Then
            lblVolume.Text = drive.VolumeLabel
            lblSerial.Text = GetDiscSerialNumber().ToString

            LoadDiscAsync(drive)
        Else
            lblVolume.Text = String.Empty
            lblSerial.Text = String.Empty
        End If

        ' By default the volume name is used for the disc name
        txtName.Text = lblVolume.Text
    End Sub

#End Region

#Region " loadWorker Methods "

    Private Sub loadWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles loadWorker.DoWork
        ' File enumeration follows
        Dim drive As DriveInfo = CType(e.Argument, DriveInfo)
        LoadFolderStructure(disc, drive.RootDirectory.FullName)

        ' Initiate cancel
        If loadWorker.CancellationPending Then
            ' This makes RunWorkerCompleted see Cancelled and close the dialog.
            e.Cancel = True
        End If
    End Sub
    Private Sub loadWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles loadWorker.ProgressChanged
        lblStatus.Text = CStr(e.UserState)
    End Sub
    Private Sub loadWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles loadWorker.RunWorkerCompleted
        Dim nFiles As Integer = disc.FileCount(True)
        Dim nFolders As Integer = disc.FolderCount(True)
        ' Restores the system renderer, replacing the path renderer set when loading started.
        stsStrip.RenderMode = ToolStripRenderMode.System
        ' For example 1 file gives "1 file" and 1234 folders gives "1,234 folders".
        lblStatus.Text = String.Format("{0:#,0} file{1} in {2:#,0} folder{3}",
                                       nFiles, If(nFiles = 1, "", "s"),
                                       nFolders, If(nFolders = 1, "", "s"))
        prg.Visible = False

        loadWorker.Dispose()
        ' Once this is Nothing, Cancel closes the dialog directly instead of cancelling a scan.
        loadWorker = Nothing

        If e.Cancelled Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        ElseIf e.Error IsNot Nothing Then
            ' A scan that failed leaves a partial tree: the error shows, and Add stays disabled.
            lblStatus.Text = e.Error.Message
        Else
            EnableForm(True)
        End If
    End Sub

#End Region

#Region " driveWatcher Methods "

    Private Sub driveWatcher_DiscEventArrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs) Handles driveWatcher.DiscEventArrived
        If Not e.NewEvent.Properties("TargetInstance") Is Nothing Then
            ' WMI raises events off the UI thread, so the refresh is marshalled with Invoke.
            Invoke(New RefreshDiscInformationDelegate(AddressOf RefreshDiscInformation))
        End If
    End Sub

#End Region

#Region " Controls "

    Private Sub cboDrive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDrive.SelectedIndexChanged
        RefreshDiscInformation()
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The catalog does not reject duplicates, so a disc it already holds by serial or by name
        ' is added again only when the user confirms. No adds and saves nothing.
        If catalog(disc.Serial) OrElse catalog(txtName.Text) Then
            If (MsgBox(String.Format("The catalog already holds a disc with this serial number or the title ""{0}"". Are you sure you want to add it?", txtName.Text), MsgBoxStyle.YesNo, "Add Confirmation") = MsgBoxResult.No) Then
                DialogResult = System.Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If

        disc.Name = txtName.Text
        catalog.Add(disc)
        catalog.Save()

        settings(AddDiscDriveXpath) = cboDrive.Text
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Not loadWorker Is Nothing Then
            ' Disabled so the scan is cancelled once; the dialog closes when the worker completes.
            btnCancel.Enabled = False
            loadWorker.CancelAsync()
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    Protected Overloads Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = AutoPlay.AutoPlayMsg Then
            ' The message is answered here with a nonzero result and not passed to the base
            ' handler.
            m.Result = CType(-1, IntPtr)
            Exit Sub
        End If

        MyBase.WndProc(m)
    End Sub
    Private Sub AddDiscForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load from xml settings
        settings.LoadFormPosition(Me)

        ' Disable the form controls to enable one by one when the
        ' drive information is ready
        EnableForm(False)

        ' Set list of available drives
        ' We don't want to perform any disk activity before the
        ' disc insertion event
        For Each drive As DriveInfo In My.Computer.FileSystem.Drives
            ' DriveType needs no media, so listing drives causes no disc activity.
            If drive.DriveType = DriveType.CDRom Then
                cboDrive.Items.Add(drive)
            End If
        Next

        ' Add watcher for disc insertion events
        driveWatcher = New DiscDriveWatcher
        driveWatcher.Start()
    End Sub
    Private Sub AddDiscForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Store on physically close of the window to retain cancelled searches
        settings.SaveFormPosition(Me)

        ' Stops events from invoking refreshes on a closed form.
        driveWatcher.Stop()
    End Sub
    Private Sub AddDiscForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If cboDrive.Items.Count > 0 Then
            ' Setting Text on a DropDownList selects the matching drive and starts a refresh; an
            ' unknown stored drive selects nothing.
            cboDrive.Text = settings(AddDiscDriveXpath, cboDrive.Items(0).ToString)

            If Not cboDrive.SelectedItem Is Nothing Then txtName.Focus()
        End If
    End Sub

#End Region


    Private Delegate Sub RefreshDiscInformationDelegate()


    Public Sub New(ByVal catalog As CatalogFile)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.catalog = catalog
    End Sub
End Class
