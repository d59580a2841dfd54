' Keeps settings in an XML document under a Settings root, addressed by slash-separated paths such
' as Forms/Main/Size/Width. The constructor loads the file, or starts an empty Settings root when
' the file is absent. Integer, boolean, point and size accessors all read and write through the
' string indexer, which returns a default on a miss and creates missing elements on write. With
' AutoSave on, every write saves the whole document. The form helpers store window state, location
' and size under each form's name.
Imports System.Xml
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Class XmlSettingsFile

#Region "Constants"

    Private Const PathSeparator As Char = "/"c

#End Region

#Region "Fields and properties"

    ''' <summary>
    ''' Starts as True, so each setter writes straight to disk until it is turned off.
    ''' </summary>
    Private _autoSave As Boolean = True
    Private _filename As String

    Public Property AutoSave() As Boolean
        Get
            Return _autoSave
        End Get
        Set(ByVal value As Boolean)
            _autoSave = value
        End Set
    End Property

    Public Property Filename() As String
        Get
            Return _filename
        End Get
        Private Set(ByVal value As String)
            _filename = value
        End Set
    End Property

#End Region

#Region "Generic xpath based get & set methods"
    Public Default Property StringValue(ByVal xpath As String) As String
        Get
            Return Me.StringValue(xpath, String.Empty)
        End Get
        Set(ByVal value As String)
            ' Missing elements along the path are created before the text is set, so a write to a
            ' new key works; with AutoSave on, each such write saves the file.
            SetElementText(xpath, value)

            If AutoSave Then
                Save()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads never create elements; a missing or empty element yields defaultValue.
    ''' </summary>
    Public Default ReadOnly Property StringValue(ByVal xpath As String, ByVal defaultValue As String) As String
        Get
            Return GetElementText(xpath, defaultValue)
        End Get
    End Property
#End Region

#Region "Integer property"
    Public Property IntegerValue(ByVal xpath As String) As Integer
        Get
            Return Me.IntegerValue(xpath, 0)
        End Get
        Set(ByVal value As Integer)
            StringValue(xpath) = value.ToString
        End Set
    End Property

    Public ReadOnly Property IntegerValue(ByVal xpath As String, ByVal defaultValue As Integer) As Integer
        Get
            ' The default passes through the string lookup as text; stored text that CInt cannot
            ' convert raises an exception rather than falling back to the default.
            Return CInt(Me.StringValue(xpath, defaultValue.ToString))
        End Get
    End Property
#End Region

#Region "Boolean property"
    Public Property BooleanValue(ByVal xpath As String) As Boolean
        Get
            Return Me.BooleanValue(xpath, False)
        End Get
        Set(ByVal value As Boolean)
            ' Boolean.ToString writes True or False, which CBool in the getter reads back.
            StringValue(xpath) = value.ToString
        End Set
    End Property

    Public ReadOnly Property BooleanValue(ByVal xpath As String, ByVal defaultValue As Boolean) As Boolean
        Get
            Return CBool(Me.StringValue(xpath, defaultValue.ToString))
        End Get
    End Property
#End Region

#Region "Point & Size"
#Region "Point"
    Public Property PointValue(ByVal xpath As String) As Point
        Get
            Return PointValue(xpath, Point.Empty)
        End Get
        Set(ByVal value As Point)
            ' A Point becomes two child elements, X and Y, each written through the string setter,
            ' so one Point assignment with AutoSave on saves the file twice.
            IntegerValue(xpath & "/X") = value.X
            IntegerValue(xpath & "/Y") = value.Y
        End Set
    End Property

    Public ReadOnly Property PointValue(ByVal xpath As String, ByVal defaultValue As Point) As Point
        Get
            Dim x As Integer = IntegerValue(xpath & "/X", defaultValue.X)
            Dim y As Integer = IntegerValue(xpath & "/Y", defaultValue.Y)

            Return New Point(x, y)
        End Get
    End Property
#End Region

#Region "Size"
    Public Property SizeValue(ByVal xpath As String) As Size
        Get
            Return SizeValue(xpath, Size.Empty)
        End Get
        Set(ByVal value As Size)
            IntegerValue(xpath & "/Width") = value.Width
            IntegerValue(xpath & "/Height") = value.Height
        End Set
    End Property

    Public ReadOnly Property SizeValue(ByVal xpath As String, ByVal defaultValue As Size) As Size
        Get
            Dim width As Integer = IntegerValue(xpath & "/Width", defaultValue.Width)
            Dim height As Integer = IntegerValue(xpath & "/Height", defaultValue.Height)

            Return New Size(width, height)
        End Get
    End Property
#End Region
#End Region

#Region "Generic Form Methods"


    Public Sub LoadFormPosition(ByVal form As Form)
        ' A form with no saved data gets Normal state and keeps its current Location and Size,
        ' because those are passed as the defaults.
        form.WindowState = CType([Enum].Parse(GetType(FormWindowState), StringValue(String.Format("Forms/{0}/WindowState", form.Name), FormWindowState.Normal.ToString)), FormWindowState)
        form.Location = PointValue(String.Format("Forms/{0}/Location", form.Name), form.Location)
        form.Size = SizeValue(String.Format("Forms/{0}/Size", form.Name), form.Size)
    End Sub

    Public Sub SaveFormPosition(ByVal form As Form)
        ' The counterpart of LoadFormPosition, writing the same three keys.
        StringValue(String.Format("Forms/{0}/WindowState", form.Name)) = form.WindowState.ToString
        ' With AutoSave on, this method saves the file five times: once for the window state and
        ' twice each for Location and Size.
        PointValue(String.Format("Forms/{0}/Location", form.Name)) = form.Location
        SizeValue(String.Format("Forms/{0}/Size", form.Name)) = form.Size
    End Sub


#End Region

#Region "Fields"

    Private document As XmlDocument

    Private rootNode As XmlNode

#End Region

#Region "General private helper methods"

    ''' <summary>
    ''' Walks the path one element at a time, selecting each child or appending it when absent, then
    ''' recursing on the rest. For Forms/Main/Size it finds or makes Forms, then Main, then Size.
    ''' When the remaining path is empty it returns the last node.
    ''' </summary>
    Private Function CreateXPath(ByVal parent As XmlNode, ByVal xpath As String) As XmlNode
        Dim entries As String() = xpath.Trim(PathSeparator).Split(PathSeparator)
        Dim entry As String = entries.First()

        If String.IsNullOrEmpty(entry) Then
            Return parent
        End If

        Dim node As XmlNode = parent.SelectSingleNode(entry)

        If node Is Nothing Then
            node = parent.AppendChild(document.CreateElement(entry))
        End If

        Return CreateXPath(node, String.Join(PathSeparator, entries.Skip(1).ToArray()))
    End Function

    Private Sub SetElementText(ByVal xpath As String, ByVal value As String)
        xpath = xpath.TrimEnd(PathSeparator)
        Dim node As XmlNode = CreateXPath(rootNode, xpath)

        node.InnerText = value
    End Sub

    Private Function GetElementText(ByVal xpath As String, Optional ByVal defaultValue As String = "") As String
        ' Trailing slashes are dropped so that Forms/Main/ and Forms/Main name the same element,
        ' which is then looked up by XPath relative to the root.
        xpath = xpath.TrimEnd(PathSeparator)
        Dim node As XmlNode = rootNode.SelectSingleNode(xpath)

        If node Is Nothing OrElse node.InnerText = "" Then
            Return defaultValue
        End If

        Return node.InnerText
    End Function

    Private Sub Load()
        Me.document = New XmlDocument

        If String.IsNullOrEmpty(Filename) OrElse Not IO.File.Exists(Me.Filename) Then
            Me.rootNode = Me.document.AppendChild(Me.document.CreateElement("Settings"))
        Else
            Me.document.Load(_filename)

            ' A loaded document with no nodes gets a fresh Settings root.
            If document.ChildNodes.Count = 0 Then
                Me.rootNode = Me.document.AppendChild(Me.document.CreateElement("Settings"))
            Else
                Me.rootNode = document.SelectSingleNode("Settings")
            End If
        End If
    End Sub

#End Region

#Region "Public Methods"
    Public Sub Save()
        ' Create the directory if it doesn't exist; a bare file name is in the current one
        Dim folder As String = System.IO.Path.GetDirectoryName(Me._filename)
        If folder <> String.Empty AndAlso Not System.IO.Directory.Exists(folder) Then
            System.IO.Directory.CreateDirectory(folder)
        End If

        Me.document.Save(_filename)
    End Sub

    Public Sub DeleteFile()
        ' Only the file is removed; the document stays in memory, so a later Save writes it again.
        System.IO.File.Delete(Me._filename)
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal fileName As String)
        If String.IsNullOrEmpty(fileName) Then
            ' An empty name is rejected as well as Nothing, so Load and Save have a path to use.
            Throw New ArgumentNullException("filename")
        End If

        Me.Filename = fileName
        Me.Load()
    End Sub
#End Region
End Class
