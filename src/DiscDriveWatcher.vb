Imports System.Management

''' <summary>
''' Wraps a WMI event watcher and re-raises its events; handlers run on a WMI callback thread, not
''' the UI thread.
''' </summary>
Friend NotInheritable Class DiscDriveWatcher
    Private driveWatcher As ManagementEventWatcher

    Public Event DiscEventArrived(ByVal sender As Object, _
                                  ByVal e As EventArrivedEventArgs)

    Public Sub Start()
        ' Can setup WMI events to handle the moment media is inserted via media change events. 
        ' Need to allow WMI to run with administration privilege to get this moment.
        Dim connection As ConnectionOptions = New ConnectionOptions
        connection.EnablePrivileges = True
        Dim scope As ManagementScope = New ManagementScope("root\CIMV2", connection)
        Try
            Dim query As New WqlEventQuery()
            query.EventClassName = "__InstanceModificationEvent"
            ' WMI polls Win32_LogicalDisk once per second for this query, so a disc change can be
            ' reported up to a second late.
            query.WithinInterval = New TimeSpan(0, 0, 1)

            ' Win32_LogicalDisk.DriveType = 5 indicates a CD drive
            ' http://msdn.microsoft.com/en-us/library/aa394132(VS.85).aspx
            query.Condition = String.Format("TargetInstance ISA 'Win32_LogicalDisk' and TargetInstance.DriveType = {0}", _
                                            CInt(IO.DriveType.CDRom))
            driveWatcher = New ManagementEventWatcher(scope, query)

            ' Register an event handler
            AddHandler driveWatcher.EventArrived, AddressOf OnDiscEventArrived

            ' Start listening for events
            driveWatcher.Start()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub [Stop]()
        ' Does nothing when Start never created a watcher.
        If driveWatcher IsNot Nothing Then
            driveWatcher.Stop()
            RemoveHandler driveWatcher.EventArrived, AddressOf OnDiscEventArrived
            driveWatcher.Dispose()
        End If
    End Sub

    Private Sub OnDiscEventArrived(ByVal sender As Object, ByVal e As EventArrivedEventArgs)
        ' Passes the inner watcher as sender, not this class; e.NewEvent carries the changed
        ' Win32_LogicalDisk as TargetInstance.
        RaiseEvent DiscEventArrived(sender, e)
    End Sub
End Class
