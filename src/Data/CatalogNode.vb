' Base of every node in the catalogue tree, holding a name, a parent and optionally the XML
' element the node was read from or last written to. Path and FullPath build a backslash-separated
' path by following Parent links up to the top. Subclasses supply ToXmlElement to write themselves
' out.
Imports System.Xml

Namespace Data
  Friend MustInherit Class CatalogNode

#Region "Constant Variables"
    Public Const NameAttribute = "name"
#End Region

#Region "Variables"
    ''' <summary>
    ''' Nothing for a node built from a name alone; set when the node is read from XML or written by
    ''' ToXmlElement.
    ''' </summary>
    Protected element As XmlElement
    Private _name As String
    Protected Const PathSeparator As Char = "\"c
#End Region

#Region "Properties"
    Public ReadOnly Property FullPath() As String
      Get
        ' Walks up through the parents, putting each one's Path and a backslash in front. Because
        ' a Disc's Path is empty, file a.mp3 in folder Music on a disc gives \Music\a.mp3.
        Dim current As CatalogNode = Me, result As String = current.Path
        While current.Parent IsNot Nothing
          current = current.Parent
          result = current.Path & PathSeparator & result
        End While
        Return result
      End Get
    End Property
    Public Property Name() As String
      Get
        Return _name
      End Get
      Set(ByVal value As String)
        ' Keeps the name attribute of an attached element in step with the object.
        _name = value
        If element IsNot Nothing Then element.SetAttribute(NameAttribute, value)
      End Set
    End Property
    Public ReadOnly Parent As FileContainerNode
    Public Overridable ReadOnly Property Path() As String
      Get
        ' A backslash inside a name becomes a slash, so the name a\b yields a/b and cannot add a
        ' path level.
        If Name.Contains(PathSeparator) Then Return Name.Replace(PathSeparator, "/"c)
        Return Name
      End Get
    End Property
    Public ReadOnly Property RootNode() As CatalogNode
      Get
        Dim current As CatalogNode = Me
        While current.Parent IsNot Nothing
          current = current.Parent
        End While
        Return current
      End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New(ByVal parent As FileContainerNode, ByVal name As String)
      Me.Name = name
      Me.Parent = parent
      element = Nothing
    End Sub
    Public Sub New(ByVal parent As FileContainerNode, ByVal element As XmlElement)
      ' The name is read while element is still Nothing, so the setter does not write it back; the
      ' element is attached only afterwards.
      Me.New(parent, element.GetAttribute(NameAttribute))
      Me.element = element
    End Sub
#End Region

#Region "Methods"
    Friend MustOverride Function ToXmlElement(ByVal doc As XmlDocument) As XmlElement
#End Region

  End Class
End Namespace
