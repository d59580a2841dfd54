' Top node of the tree, one per catalogued disc, adding a serial and a volume label to the name.
' It is built from a CD element or from a name. ToXmlElement writes it back together with its
' whole folder and file subtree.
Imports System.Xml

Namespace Data
  Friend Class Disc
    Inherits FileContainerNode
    Private _serial As Integer
    Private _volume As String

    Public Const ElementTag = "CD"
    Public Const SerialAttribute = "serial"
    Public Const VolumeAttribute = "volume"

    Public Overrides ReadOnly Property Path() As String
      Get
        ' An empty path makes the FullPath of every node below it start with a backslash, with no
        ' disc name in it.
        Return String.Empty
      End Get
    End Property

    Public Property Serial() As Integer
      Get
        Return _serial
      End Get
      Set(ByVal value As Integer)
        _serial = value
      End Set
    End Property
    Public Property Volume() As String
      Get
        Return _volume
      End Get
      Set(ByVal value As String)
        _volume = value
      End Set
    End Property

    ''' <summary>
    ''' Builds a new element in doc and rebinds this disc to it. Folders are written before files at
    ''' every level, recursively.
    ''' </summary>
    Friend Overrides Function ToXmlElement(ByVal doc As XmlDocument) As XmlElement
      element = doc.CreateElement(ElementTag)
      element.SetAttribute(NameAttribute, Name)
      element.SetAttribute(SerialAttribute, Serial.ToString)
      element.SetAttribute(VolumeAttribute, Volume)
      For Each folder As Folder In Folders
        element.AppendChild(folder.ToXmlElement(doc))
      Next folder
      For Each File As File In Files
        element.AppendChild(File.ToXmlElement(doc))
      Next File
      Return element
    End Function

    Public Sub New(ByVal name As String)
      MyBase.New(Nothing, name)
      Folders = New List(Of Folder)
      Files = New List(Of File)
    End Sub
    Public Sub New(ByVal element As XmlElement)
      Me.New(element.GetAttribute(NameAttribute))
      Me.element = element
      ' The attribute string is converted implicitly. An empty or non-numeric serial throws, and
      ' during loading that fails the whole load.
      Serial = element.GetAttribute(SerialAttribute)
      Volume = element.GetAttribute(VolumeAttribute)
    End Sub
  End Class
End Namespace
