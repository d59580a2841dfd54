' Folder node that can sit under a disc or another folder and holds its own folders and files. Its
' XML form carries only the name, with child folders and then files nested inside.
Imports System.Xml

Namespace Data
  Friend Class Folder
    Inherits FileContainerNode

    Public Const ElementTag = "Folder"

#Region "Methods"
    Friend Overrides Function ToXmlElement(ByVal doc As System.Xml.XmlDocument) As System.Xml.XmlElement
      ' Builds a new element and rebinds this folder to it, recursing so that the whole subtree is
      ' copied into doc.
      element = doc.CreateElement(ElementTag)
      element.SetAttribute(NameAttribute, Name)
      For Each Folder As Folder In Folders
        element.AppendChild(Folder.ToXmlElement(doc))
      Next Folder
      For Each File As File In Files
        element.AppendChild(File.ToXmlElement(doc))
      Next File
      Return element
    End Function
#End Region

#Region "Constructors"
    Public Sub New(ByVal parent As FileContainerNode, ByVal name As String)
      MyBase.New(parent, name)
      Folders = New List(Of Folder)
      Files = New List(Of File)
    End Sub
    Public Sub New(ByVal parent As FileContainerNode, ByVal element As XmlElement)
      Me.New(parent, element.GetAttribute(NameAttribute))
      Me.element = element
    End Sub
#End Region
  End Class
End Namespace
