' Leaf node for one catalogued file, carrying its date and size next to the name. It is read from
' a File element and written back by ToXmlElement as attributes only.
Imports System.Xml

Namespace Data
  Friend Class File
    Inherits CatalogNode
    Private _date As Date
    Private _size As Long

    Public Const ElementTag = "File"
    Public Const DateAttribute = "date"
    Public Const SizeAttribute = "size"

    Public Property [Date]() As Date
      Get
        Return _date
      End Get
      Set(ByVal value As Date)
        _date = value
      End Set
    End Property
    Public Property Size() As Long
      Get
        Return _size
      End Get
      Set(ByVal value As Long)
        _size = value
      End Set
    End Property

    Friend Overrides Function ToXmlElement(ByVal doc As System.Xml.XmlDocument) As System.Xml.XmlElement
      element = doc.CreateElement(ElementTag)
      element.SetAttribute(NameAttribute, Name)
      ' The date is written as text in the current culture's default format, which is the form the
      ' reading constructor parses back.
      element.SetAttribute(DateAttribute, [Date].ToString)
      element.SetAttribute(SizeAttribute, Size.ToString)
      Return element
    End Function

#Region "Constructors"
    Public Sub New(ByVal parent As FileContainerNode, ByVal name As String)
      MyBase.New(parent, name)
    End Sub
    Public Sub New(ByVal parent As FileContainerNode, ByVal element As XmlElement)
      Me.New(parent, element.GetAttribute(NameAttribute))
      Me.element = element
      ' Both values are converted implicitly from attribute strings; an empty or malformed value
      ' throws.
      [Date] = element.GetAttribute(DateAttribute)
      Size = element.GetAttribute(SizeAttribute)
    End Sub
#End Region
  End Class
End Namespace
