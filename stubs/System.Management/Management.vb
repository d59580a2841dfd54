' Stand-in for WMI (System.Management), for running Disc Catalog under Mono on Linux, where the
' framework's System.Management throws NotImplementedException. It holds only the members that
' AddDiscForm and DiscDriveWatcher call, and answers their Win32_LogicalDisk queries and
' __InstanceModificationEvent queries from the machine's drives (DriveInfo).

#Region "Objects"
Public Class PropertyData
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As Object

    Friend Sub New(ByVal name As String, ByVal value As Object)
        Me.Name = name
        Me.Value = value
    End Sub
End Class

Public Class PropertyDataCollection
    Private ReadOnly items As New Dictionary(Of String, PropertyData)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Nothing when the object has no property of that name.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
        Get
            Dim data As PropertyData = Nothing
            items.TryGetValue(propertyName, data)
            Return data
        End Get
    End Property

    Friend Sub Add(ByVal propertyName As String, ByVal value As Object)
        items(propertyName) = New PropertyData(propertyName, value)
    End Sub
End Class

Public Class ManagementBaseObject
    Public ReadOnly Property Properties As New PropertyDataCollection
    Friend ReadOnly ClassName As String

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Dim data As PropertyData = Properties(propertyName)
            Return If(data Is Nothing, Nothing, data.Value)
        End Get
    End Property

    Friend Sub New(ByVal className As String)
        Me.ClassName = className
    End Sub
End Class

Public Class ManagementObject
    Inherits ManagementBaseObject

    Friend Sub New(ByVal className As String)
        MyBase.New(className)
    End Sub
End Class

Public Class ManagementObjectCollection
    Implements IEnumerable

    Private ReadOnly items As List(Of ManagementObject)

    Friend Sub New(ByVal items As List(Of ManagementObject))
        Me.items = items
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return items.GetEnumerator()
    End Function
End Class
#End Region

#Region "Win32_LogicalDisk"
Friend Module LogicalDisks
    Public Const ClassName As String = "Win32_LogicalDisk"

    ''' <summary>
    ''' One Win32_LogicalDisk a drive that meets every condition of a WQL Where clause, such as
    ''' "DeviceID='D:' And DriveType=5" or "TargetInstance ISA 'Win32_LogicalDisk' and
    ''' TargetInstance.DriveType = 5". DeviceID is the first two characters of the drive's name, as
    ''' "D:" is of "D:\"; DriveType keeps DriveInfo's numbers, which are WMI's (5 is a CD-ROM).
    ''' </summary>
    Public Function Query(ByVal condition As String) As List(Of ManagementObject)
        Dim result As New List(Of ManagementObject)

        For Each drive As DriveInfo In DriveInfo.GetDrives()
            Dim disk As New ManagementObject(ClassName)
            disk.Properties.Add("DeviceID", Left(drive.Name, 2))
            disk.Properties.Add("DriveType", CInt(drive.DriveType))
            If Not Matches(disk, condition) Then Continue For

            If drive.IsReady Then
                disk.Properties.Add("VolumeName", drive.VolumeLabel)
                disk.Properties.Add("VolumeSerialNumber", SerialNumber(drive.RootDirectory))
            End If
            result.Add(disk)
        Next drive

        Return result
    End Function

    Private Function Matches(ByVal disk As ManagementObject, ByVal condition As String) As Boolean
        If String.IsNullOrWhiteSpace(condition) Then Return True

        For Each clause As String In Regex.Split(condition.Trim(), "\s+and\s+", RegexOptions.IgnoreCase)
            Dim isA As Match = Regex.Match(clause, "^TargetInstance\s+ISA\s+'(\w+)'$", RegexOptions.IgnoreCase)
            Dim equals As Match = Regex.Match(clause, "^(?:TargetInstance\.)?(\w+)\s*=\s*(?:'([^']*)'|(\S+))$", RegexOptions.IgnoreCase)

            If isA.Success Then
                If Not String.Equals(isA.Groups(1).Value, disk.ClassName, StringComparison.OrdinalIgnoreCase) Then Return False
            ElseIf equals.Success Then
                Dim expected As String = equals.Groups(2).Value & equals.Groups(3).Value
                If Not String.Equals(CStr(disk(equals.Groups(1).Value)), expected, StringComparison.OrdinalIgnoreCase) Then Return False
            Else
                Throw New NotSupportedException("WQL condition not supported: " & clause)
            End If
        Next clause

        Return True
    End Function

    ''' <summary>
    ''' Eight hex digits hashed (32-bit FNV-1a) from the names, sizes and times of the disc's top
    ''' folder entries: the same disc always gives the same serial, another disc another.
    ''' </summary>
    Private Function SerialNumber(ByVal root As DirectoryInfo) As String
        Dim hash As UInteger = 2166136261UI

        For Each entry As FileSystemInfo In root.GetFileSystemInfos().OrderBy(Function(item) item.Name, StringComparer.Ordinal)
            Dim size As Long = If(TypeOf entry Is FileInfo, DirectCast(entry, FileInfo).Length, -1)
            For Each c As Char In String.Format("{0}|{1}|{2}/", entry.Name, size, entry.LastWriteTimeUtc.Ticks)
                hash = CUInt(((hash Xor AscW(c)) * 16777619UL) And &HFFFFFFFFUL)
            Next c
        Next entry

        Return hash.ToString("X8")
    End Function
End Module
#End Region

#Region "Queries"
Public Class ManagementObjectSearcher
    Private ReadOnly queryString As String

    Public Sub New(ByVal queryString As String)
        Me.queryString = queryString
    End Sub

    ''' <summary>
    ''' Answers "Select * From Win32_LogicalDisk [Where ...]".
    ''' </summary>
    Public Function [Get]() As ManagementObjectCollection
        Dim query As Match = Regex.Match(queryString, "^\s*Select\s+\*\s+From\s+(\w+)(?:\s+Where\s+(.*))?$", RegexOptions.IgnoreCase)

        If Not query.Success OrElse Not String.Equals(query.Groups(1).Value, LogicalDisks.ClassName, StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException("WQL query not supported: " & queryString)
        End If

        Return New ManagementObjectCollection(LogicalDisks.Query(query.Groups(2).Value))
    End Function
End Class

Public Class ConnectionOptions
    Public Property EnablePrivileges As Boolean
End Class

Public Class ManagementScope
    Public Sub New(ByVal path As String, ByVal options As ConnectionOptions)
    End Sub
End Class

Public Class WqlEventQuery
    Public Property EventClassName As String
    Public Property WithinInterval As TimeSpan
    Public Property Condition As String
End Class
#End Region

#Region "Events"
Public Class EventArrivedEventArgs
    Inherits EventArgs

    Public ReadOnly Property NewEvent As ManagementBaseObject

    Friend Sub New(ByVal newEvent As ManagementBaseObject)
        Me.NewEvent = newEvent
    End Sub
End Class

Public Delegate Sub EventArrivedEventHandler(ByVal sender As Object, ByVal e As EventArrivedEventArgs)

''' <summary>
''' Looks at the drives that meet the query's condition once every WithinInterval, and raises
''' EventArrived, on a thread of its own, for each drive whose disc has come, gone or changed since
''' the last look. The event's TargetInstance is the drive's Win32_LogicalDisk, without a volume
''' name or serial when its disc has gone.
''' </summary>
Public Class ManagementEventWatcher
    Inherits ComponentModel.Component

    Private ReadOnly query As WqlEventQuery
    Private ReadOnly gate As New Object
    Private timer As Threading.Timer
    Private disks As Dictionary(Of String, ManagementObject)

    Public Event EventArrived As EventArrivedEventHandler

    Public Sub New(ByVal scope As ManagementScope, ByVal query As WqlEventQuery)
        Me.query = query
    End Sub

    Public Sub Start()
        If Not String.Equals(query.EventClassName, "__InstanceModificationEvent", StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException("WMI event class not supported: " & query.EventClassName)
        End If

        SyncLock gate
            disks = Look()
            timer = New Threading.Timer(AddressOf Poll, Nothing, query.WithinInterval, Threading.Timeout.InfiniteTimeSpan)
        End SyncLock
    End Sub

    Public Sub [Stop]()
        SyncLock gate
            If timer IsNot Nothing Then timer.Dispose()
            timer = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' A drive listed twice, as a mount point with two folders mounted on it, counts once.
    ''' </summary>
    Private Function Look() As Dictionary(Of String, ManagementObject)
        Dim result As New Dictionary(Of String, ManagementObject)
        For Each disk As ManagementObject In LogicalDisks.Query(query.Condition)
            result(CStr(disk("DeviceID"))) = disk
        Next disk
        Return result
    End Function

    Private Sub Poll(ByVal state As Object)
        Dim now As Dictionary(Of String, ManagementObject) = Look()

        For Each deviceID As String In disks.Keys.Union(now.Keys).ToList()
            Dim before As ManagementObject = Nothing, after As ManagementObject = Nothing
            disks.TryGetValue(deviceID, before)
            now.TryGetValue(deviceID, after)
            If before IsNot Nothing AndAlso after IsNot Nothing AndAlso CStr(before("VolumeSerialNumber")) = CStr(after("VolumeSerialNumber")) Then Continue For

            If after Is Nothing Then
                after = New ManagementObject(LogicalDisks.ClassName)
                after.Properties.Add("DeviceID", deviceID)
                after.Properties.Add("DriveType", before("DriveType"))
            End If
            Dim newEvent As New ManagementBaseObject(query.EventClassName)
            newEvent.Properties.Add("TargetInstance", after)
            If timer Is Nothing Then Return
            RaiseEvent EventArrived(Me, New EventArrivedEventArgs(newEvent))
        Next deviceID
        disks = now

        SyncLock gate
            If timer IsNot Nothing Then timer.Change(query.WithinInterval, Threading.Timeout.InfiniteTimeSpan)
        End SyncLock
    End Sub
End Class
#End Region
