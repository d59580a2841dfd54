' Keeps a disc catalogue as one XML document and, beside it, a list of Disc objects built from
' that document. LoadAsync reads the file on a BackgroundWorker. Each CD element becomes a Disc
' with its folder tree and is reported as progress, which raises DiscLoaded; Loaded follows when
' the worker completes. Add and Remove change the XML and the list together, and Save writes the
' XML back to the same file. A doc of Nothing, left by a failed load, makes the lookups return
' False or zero and makes Add and Save do nothing.
Imports System.ComponentModel
Imports System.Text
Imports System.Xml

Namespace Data
  Friend Class CatalogFile
    ''' <summary>
    ''' Replaced by each load and set to Nothing when a load fails; the guarded members then treat
    ''' the catalogue as empty and unchangeable.
    ''' </summary>
    Private doc As New XmlDocument
    Private _discs As New List(Of Disc)

    Public Const ElementTag = "Catalog"

    ''' <summary>
    ''' Finds a CD element by name at any depth. The name goes through XPathLiteral, so quotes in it
    ''' cannot break the query.
    ''' </summary>
    Default Public ReadOnly Property ContainsDisc(ByVal name As String) As Boolean
      Get
        If doc Is Nothing Then Return False
        Return doc.SelectSingleNode( _
         String.Format("//{0}[@{1}={2}]", Disc.ElementTag, Disc.NameAttribute, XPathLiteral(name)) _
        ) IsNot Nothing
      End Get
    End Property
    ''' <summary>
    ''' The serial is written as a bare number, so XPath compares the attribute as a number: 42 also
    ''' matches an attribute of "042".
    ''' </summary>
    Default Public ReadOnly Property ContainsDisc(ByVal serial As Integer) As Boolean
      Get
        If doc Is Nothing Then Return False
        Return doc.SelectSingleNode( _
         String.Format("//{0}[@{1}={2}]", Disc.ElementTag, Disc.SerialAttribute, serial) _
        ) IsNot Nothing
      End Get
    End Property
    ''' <summary>
    ''' Counts CD elements anywhere in the XML, not the entries in Discs.
    ''' </summary>
    Public ReadOnly Property DiscCount() As Integer
      Get
        If doc Is Nothing Then Return 0
        Return doc.SelectNodes(String.Format("//{0}", Disc.ElementTag)).Count
      End Get
    End Property
    ''' <summary>
    ''' Each call returns a new array, so callers cannot change the list through it, but the Disc
    ''' objects inside are shared.
    ''' </summary>
    Public ReadOnly Property Discs() As Disc()
      Get
        If _discs Is Nothing Then Return Nothing
        Return _discs.ToArray
      End Get
    End Property
    Public ReadOnly Property FileCount() As Integer
      Get
        If doc Is Nothing Then Return 0
        Return doc.SelectNodes(String.Format("//{0}", File.ElementTag)).Count
      End Get
    End Property

    Public ReadOnly Property Filename() As String
      Get
        Return GlobalVariables.CatalogFileName
      End Get
    End Property
    Public ReadOnly Property FolderCount() As Integer
      Get
        If doc Is Nothing Then Return 0
        Return doc.SelectNodes(String.Format("//{0}", Folder.ElementTag)).Count
      End Get
    End Property
    ''' <summary>
    ''' True from LoadAsync until RunWorkerCompleted clears the worker field.
    ''' </summary>
    Public ReadOnly Property IsLoading() As Boolean
      Get
        Return loadWorker IsNot Nothing
      End Get
    End Property

    ''' <summary>
    ''' Creates and appends the Catalog root the first time it is needed. A fresh document from a
    ''' missing file therefore gets its root when the first disc is added.
    ''' </summary>
    Private ReadOnly Property RootNode() As XmlNode
      Get
        Dim node As XmlNode = doc.SelectSingleNode(String.Format("/{0}", ElementTag))
        If node Is Nothing Then Return doc.AppendChild(doc.CreateElement(ElementTag))
        Return node
      End Get
    End Property

    Private WithEvents loadWorker As BackgroundWorker

    ''' <summary>
    ''' Runs on the worker thread. A missing or unnamed file leaves a fresh empty document, so a
    ''' later Save can create the file. Any exception here, whether from parsing or from a disc
    ''' attribute that will not convert, reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub loadWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles loadWorker.DoWork
      doc = New XmlDocument
      _discs.Clear()
      If String.IsNullOrEmpty(Filename) Then Exit Sub
      If Not IO.File.Exists(Filename) Then Exit Sub
      doc.Load(Filename)
      Dim currentDisc As Disc
      For Each element As XmlElement In doc.SelectNodes(String.Format("//{0}", Disc.ElementTag))
        currentDisc = New Disc(element)
        ' Only folders are built here. Each container's Files stays empty until
        ' RefreshFilesFromElement reads it.
        AddChildFolders(currentDisc, element)
        _discs.Add(currentDisc)
        ' The percentage is unused. The Disc travels in UserState so that ProgressChanged, which
        ' BackgroundWorker raises through the starting thread's context, can pass it on.
        loadWorker.ReportProgress(0, currentDisc)
      Next element
    End Sub
    Private Sub loadWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles loadWorker.ProgressChanged
      OnDiscLoaded(New DiscEventArgs(DirectCast(e.UserState, Disc)))
    End Sub
    Private Sub loadWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles loadWorker.RunWorkerCompleted
      ' Clearing the field is what turns IsLoading back to False, and it happens before Loaded is
      ' raised.
      loadWorker.Dispose()
      loadWorker = Nothing
      If e.Error IsNot Nothing Then
        ' A catalogue that failed to load is dropped, so that Save cannot write it over the file.
        doc = Nothing
        _discs.Clear()
        MsgBox(String.Format("The catalog could not be loaded: {0}", e.Error.Message), MsgBoxStyle.Exclamation, "Load Error")
      End If
      ' Loaded follows success and failure alike, after any error message has been shown.
      OnLoaded(EventArgs.Empty)
    End Sub

    Public Event DiscAdded(ByVal sender As Object, ByVal e As DiscEventArgs)
    Public Event DiscRemoved(ByVal sender As Object, ByVal e As DiscEventArgs)
    Public Event Loaded(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Loading(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DiscLoaded(ByVal sender As Object, ByVal e As DiscEventArgs)

    Protected Overridable Sub OnDiscAdded(ByVal e As DiscEventArgs)
      RaiseEvent DiscAdded(Me, e)
    End Sub
    Protected Overridable Sub OnDiscRemoved(ByVal e As DiscEventArgs)
      RaiseEvent DiscRemoved(Me, e)
    End Sub
    Protected Overridable Sub OnLoaded(ByVal e As EventArgs)
      RaiseEvent Loaded(Me, e)
    End Sub
    Protected Overridable Sub OnLoading(ByVal e As EventArgs)
      RaiseEvent Loading(Me, e)
    End Sub
    Protected Overridable Sub OnDiscLoaded(ByVal e As DiscEventArgs)
      RaiseEvent DiscLoaded(Me, e)
    End Sub

    ''' <summary>
    ''' Builds the tree depth first. At each level only the direct Folder children are taken, and
    ''' each one is added to its parent before its own children are read.
    ''' </summary>
    Private Sub AddChildFolders(ByVal parent As FileContainerNode, ByVal parentElement As XmlElement)
      Dim child As Folder
      For Each childElement As XmlElement In parentElement.SelectNodes(Folder.ElementTag)
        child = New Folder(parent, childElement)
        parent.Folders.Add(child)
        AddChildFolders(child, childElement)
      Next childElement
    End Sub

    ''' <summary>
    ''' Quotes a string for use in XPath. Without a single quote it uses single quotes; without a
    ''' double quote it uses double quotes; otherwise it splits at each single quote, so a'b"c
    ''' becomes concat('a',"'",'b"c'). Nothing is treated as an empty string.
    ''' </summary>
    Private Shared Function XPathLiteral(ByVal value As String) As String
      If value Is Nothing Then value = String.Empty
      If Not value.Contains("'") Then Return "'" & value & "'"
      If Not value.Contains("""") Then Return """" & value & """"
      Return "concat('" & value.Replace("'", "',""'"",'") & "')"
    End Function

    ''' <summary>
    ''' Nothing here rejects a duplicate. The XML and the list are both appended; a catalogue that
    ''' failed to load takes no disc.
    ''' </summary>
    Public Sub Add(ByVal disc As Disc)
      If doc Is Nothing Then Exit Sub
      RootNode.AppendChild(disc.ToXmlElement(doc))
      _discs.Add(disc)
      OnDiscAdded(New DiscEventArgs(disc))
    End Sub
    ''' <summary>
    ''' Loading is raised before the worker starts. WorkerReportsProgress must be set, or
    ''' ReportProgress in DoWork throws.
    ''' </summary>
    Public Sub LoadAsync()
      OnLoading(EventArgs.Empty)
      loadWorker = New BackgroundWorker
      loadWorker.WorkerReportsProgress = True
      loadWorker.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Returns False when the disc is not in the list. After a failed load the list is empty, so
    ''' RootNode is never reached while doc is Nothing. In the XML, only direct CD children of the
    ''' root are searched, and the first one with the same serial is removed.
    ''' </summary>
    Public Function Remove(ByVal disc As Disc) As Boolean
      If _discs.Remove(disc) Then
        For Each element As XmlElement In RootNode.SelectNodes(Disc.ElementTag)
          If CInt(element.GetAttribute(Disc.SerialAttribute)) = disc.Serial Then
            RootNode.RemoveChild(element)
            Exit For
          End If
        Next element
        OnDiscRemoved(New DiscEventArgs(disc))
        Return True
      Else
        Return False
      End If
    End Function
    Public Sub Save()
      If doc Is Nothing Then Exit Sub
      ' The data folder does not exist yet on a new profile.
      IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Filename))
      ' Use the special XmlTextWriter to prevent the <?xml ... /> line from being written to the file.
      Using writer As New XmlTextWriter(Filename, Encoding.UTF8)
        ' Formatting.None writes the document with no indentation or added line breaks.
        writer.Formatting = Formatting.None
        Using reader As New XmlNodeReader(doc)
          writer.WriteNode(reader, True)
        End Using
      End Using
      Return
    End Sub
  End Class
End Namespace
