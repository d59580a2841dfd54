' Shared base for the nodes that can hold other nodes, a disc or a folder, each owning a list of
' child folders and a list of files. Counts can be taken for one level or summed down the subtree.
' Files are not filled when a tree is loaded; RefreshFilesFromElement rebuilds them from the
' node's XML element when asked.
Imports System.Xml

Namespace Data
  Friend MustInherit Class FileContainerNode
    Inherits CatalogNode

#Region "Variables"
    Protected _folders As List(Of Folder), _files As List(Of File)
#End Region

#Region "Constructors"
    Public Sub New(ByVal parent As FileContainerNode, ByVal name As String)
      MyBase.New(parent, name)
      ' Both lists start empty, so counts and loops work on a node with no children.
      Folders = New List(Of Folder)
      Files = New List(Of File)
    End Sub
    Public Sub New(ByVal parent As FileContainerNode, ByVal element As XmlElement)
      Me.New(parent, element.GetAttribute(NameAttribute))
      Me.element = element
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' With recursiveCount, each child folder adds its own recursive count. Two files on a disc
    ''' plus three in its only folder give 2 without recursion and 5 with it.
    ''' </summary>
    Public Overloads ReadOnly Property FileCount(Optional ByVal recursiveCount As Boolean = False) As Integer
      Get
        Dim count As Integer = Files.Count
        If recursiveCount Then
          For Each childFolder As Folder In Folders
            count += childFolder.FileCount(recursiveCount)
          Next childFolder
        End If
        Return count
      End Get
    End Property
    Public Property Files() As List(Of File)
      Get
        Return _files
      End Get
      Protected Set(ByVal value As List(Of File))
        _files = value
      End Set
    End Property
    Public Overloads ReadOnly Property FolderCount(Optional ByVal recursiveCount As Boolean = False) As Integer
      Get
        Dim count As Integer = Folders.Count
        If recursiveCount Then
          For Each childFolder As Folder In Folders
            count += childFolder.FolderCount(recursiveCount)
          Next childFolder
        End If
        Return count
      End Get
    End Property
    Public Property Folders() As List(Of Folder)
      Get
        Return _folders
      End Get
      Protected Set(ByVal value As List(Of Folder))
        _folders = value
      End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Replaces the file list with the direct File children of the attached element. The node must
    ''' have an element, and any files added to the list but not written to the XML are lost.
    ''' </summary>
    Public Sub RefreshFilesFromElement()
      Files.Clear()
      For Each fileElement As XmlElement In element.SelectNodes(File.ElementTag)
        Files.Add(New File(Me, fileElement))
      Next fileElement
    End Sub
#End Region

  End Class
End Namespace
