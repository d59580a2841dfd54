''' <summary>
''' A CD drive for the tests: the mount point that the CD drive stand-in (libcdrom.so, preloaded
''' into the test host) reports as a CD-ROM. It begins empty; a disc is a folder bind-mounted there.
''' Needs root.
''' </summary>
Friend NotInheritable Class StandInDrive
    Implements IDisposable

    Public ReadOnly MountPoint As String = Path.Combine(Path.GetTempPath(), "DiscCatalogTests-" & Guid.NewGuid().ToString("N"))
    Private discs As Integer

    Public Sub New()
        Environment.SetEnvironmentVariable("DISC_CATALOG_CDROM", MountPoint)
    End Sub

    ''' <summary>
    ''' Makes a disc of the files (paths below its root, each holding its own path as text) and
    ''' puts it into the drive in one step, over the disc already there.
    ''' </summary>
    Public Sub Insert(ByVal ParamArray files As String())
        Dim root As String = Directory.CreateDirectory(MountPoint & "-" & discs).FullName
        For Each file As String In files
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(root, file)))
            IO.File.WriteAllText(Path.Combine(root, file), file)
        Next file
        Directory.CreateDirectory(MountPoint)
        Run("mount", "--bind", root, MountPoint)
        discs += 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For disc As Integer = 1 To discs
            Run("umount", MountPoint)
        Next disc
    End Sub

    Private Shared Sub Run(ByVal command As String, ByVal ParamArray arguments As String())
        Using process As Process = Process.Start(New ProcessStartInfo(command, String.Join(" ", arguments.Select(Function(argument) """" & argument & """"))) With {.UseShellExecute = False})
            process.WaitForExit()
            If process.ExitCode <> 0 Then Throw New InvalidOperationException(command & " failed: " & process.ExitCode)
        End Using
    End Sub
End Class
