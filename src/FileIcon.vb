' Asks the Windows shell for the small icon that goes with a file extension, returns it as a
' managed Icon, and releases the native icon handle the shell gave back.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing

Class FileIcon
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure

    Const SHGFI_ICON = &H100
    Const SHGFI_SMALLICON = &H1
    Const SHGFI_LARGEICON = &H0
    ''' <summary>
    ''' With USEFILEATTRIBUTES the shell answers from the name alone, so the extension passed in
    ''' need not belong to an existing file.
    ''' </summary>
    Const SHGFI_USEFILEATTRIBUTES = &H10

    <DllImport("shell32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SHGetFileInfo( _
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszPath As String, _
        ByVal dwFileAttributes As Integer, _
        ByRef psfi As SHFILEINFO, _
        ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    End Function
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Private nIndex As Integer = 0

    Public Shared Function GetSmallFileIcon(ByVal [extension] As String) As Icon

        Dim sFileInfo As New SHFILEINFO()

        ' Both text buffers are pre-filled to the same lengths as the SizeConst of their
        ' marshalled fields.
        sFileInfo.szDisplayName = New String(vbNullChar, 260)
        sFileInfo.szTypeName = New String(vbNullChar, 80)

        Dim hImg As IntPtr = SHGetFileInfo([extension], 0, sFileInfo, Marshal.SizeOf(sFileInfo), SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES)

        Try
            ' The Icon is cloned before the shell's handle is destroyed in Finally, so the caller
            ' receives its own copy rather than a wrapper around the released handle.
            Return DirectCast(Icon.FromHandle(sFileInfo.hIcon).Clone, Icon)
        Finally
            DestroyIcon(sFileInfo.hIcon)
        End Try
    End Function
End Class
