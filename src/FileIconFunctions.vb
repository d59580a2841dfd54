Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing

Friend Module FileIconFunctions

    Public fileIconImageList As New ImageList

    ''' <summary>
    ''' Icons are cached once per lowercase extension, so a.TXT and b.txt share the key ".txt".
    ''' </summary>
    Public Function GetFileIcon(ByVal filename As String) As Image
        'use the file's extension as the key
        Dim extension As String = Path.GetExtension(filename).ToLower
        ' Files with no extension share the key ". " so the key is never empty and they all
        ' get one icon.
        If extension = String.Empty Then extension = ". "

        'check to see if the icon is already in the image list
        If Not fileIconImageList.Images.Keys.Contains(extension) Then
            'add the icon to the image list
            fileIconImageList.Images.Add(extension, FileIcon.GetSmallFileIcon(extension))
        End If

        'return the icon
        Return fileIconImageList.Images(extension)
    End Function

    ''' <summary>
    ''' Does the same caching as GetFileIcon but returns the key, for controls that use
    ''' fileIconImageList by ImageKey.
    ''' </summary>
    Public Function GetFileIconKey(ByVal filename As String) As String
        'use the file's extension as the key
        Dim extension As String = Path.GetExtension(filename).ToLower
        If extension = String.Empty Then extension = ". "

        'check to see if the icon is already in the image list
        If Not fileIconImageList.Images.Keys.Contains(extension) Then
            'add the icon to the image list
            fileIconImageList.Images.Add(extension, FileIcon.GetSmallFileIcon(extension))
        End If

        'return the key
        Return extension
    End Function

    ''' <summary>
    ''' These keys have no leading dot, so they can never clash with an extension key.
    ''' </summary>
    Public Const DiscImageKey As String = "disc"
    Public Const FolderImageKey As String = "folder"

End Module
