<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: the program's data folder is a new temporary folder (never the user's), each
''' test starts without a catalog or settings file, and the helpers drive the forms as a user
''' would, pumping their messages while they wait.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Private Shared ReadOnly DataHome As String = Path.Combine(Path.GetTempPath(), "DiscCatalogTests-" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", DataHome)
    End Sub

    ''' <summary>
    ''' The test host, not the program, is the entry assembly whose information My.Application
    ''' gives (data folder, About box), so the program's own is handed to it, as when it runs.
    ''' </summary>
    Protected Sub New()
        Dim application As Object = Valtaren.DiscCatalog.My.MyProject.Application
        Dim field As Reflection.FieldInfo = GetType(ApplicationServices.ApplicationBase).GetField("m_AssemblyInfo", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        field.SetValue(application, New ApplicationServices.AssemblyInfo(GetType(MainForm).Assembly))
        If Directory.Exists(DataHome) Then Directory.Delete(DataHome, True)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            form.Close()
            Pump()
            form.Dispose()
        Next form
    End Sub

    ''' <summary>
    ''' Two discs, three folders and four files; the second disc's name holds both kinds of quote.
    ''' </summary>
    Protected Shared Sub WriteSampleCatalog()
        Dim day As String = New Date(2019, 7, 14, 10, 30, 0).ToString()
        WriteCatalog(String.Format("<Catalog>" &
            "<CD name=""Photos"" serial=""305419896"" volume=""PHOTOS"">" &
            "<Folder name=""Summer""><Folder name=""Beach""><File name=""Sea.JPG"" date=""{0}"" size=""1234567"" /></Folder>" &
            "<File name=""notes.txt"" date=""{0}"" size=""42"" /></Folder>" &
            "<File name=""index.html"" date=""{0}"" size=""2048"" /></CD>" &
            "<CD name=""Bob's &quot;Backup&quot;"" serial=""-1"" volume=""BACKUP"">" &
            "<Folder name=""Docs""><File name=""report.doc"" date=""{0}"" size=""99999"" /></Folder></CD>" &
            "</Catalog>", day))
    End Sub

    Protected Shared Sub WriteCatalog(ByVal xml As String)
        Directory.CreateDirectory(Path.GetDirectoryName(GlobalVariables.CatalogFileName))
        IO.File.WriteAllText(GlobalVariables.CatalogFileName, xml)
    End Sub

    Protected Shared Function SavedCatalog() As XmlDocument
        Dim doc As New XmlDocument
        doc.Load(GlobalVariables.CatalogFileName)
        Return doc
    End Function

    ''' <summary>
    ''' Creates and shows the main window as the program does, and waits until the catalog is
    ''' loaded.
    ''' </summary>
    Friend Shared Function StartMainForm() As MainForm
        ' The program's message loop posts the background workers' events to the window's thread.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim main As New MainForm
        main.Show()
        WaitFor(Function() main.lblStatus.Text.Contains(" containing "))
        Return main
    End Function

    Protected Shared Sub Pump()
        Application.DoEvents()
        Thread.Sleep(10)
        Application.DoEvents()
    End Sub

    Protected Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Throw New TimeoutException("The condition was not met in time.")
            Pump()
        Loop
    End Sub

    ''' <summary>
    ''' Delivers a window message to the control, as the window system does for a key press or a
    ''' mouse click.
    ''' </summary>
    Protected Shared Sub Send(ByVal control As Control, ByVal id As Integer, ByVal wParam As Integer, Optional ByVal lParam As Integer = 0)
        control.WindowTarget.OnMessage(Message.Create(control.Handle, id, New IntPtr(wParam), New IntPtr(lParam)))
        Pump()
    End Sub

    Protected Const KeyDown As Integer = &H100
    Protected Const RightButtonDown As Integer = &H204

    ''' <summary>
    ''' Runs the action on the first visible form that fits, once it is shown: from inside its
    ''' modal loop when a dialog is about to be opened.
    ''' </summary>
    Protected Shared Sub WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal action As Action(Of Form))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(candidate) candidate.Visible AndAlso fits(candidate))
                If form Is Nothing Then Exit Sub
                timer.Dispose()
                action(form)
            End Sub
        timer.Start()
    End Sub

    Protected Shared Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        WhenShown(Function(form) TypeOf form Is T, Sub(form) action(DirectCast(form, T)))
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button of that text ("Yes" or "No"), and keeps the
    ''' box's message (which Mono's message box keeps in a field) for the test.
    ''' </summary>
    Protected Shared Function AnswerMessageBox(ByVal answer As String) As Func(Of String)
        Dim message As String = Nothing
        WhenShown(Function(form) form.GetType().Name = "MessageBoxForm",
                  Sub(box)
                      message = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box))
                      box.Controls.OfType(Of Button).First(Function(button) button.Text.Replace("&", "") = answer).PerformClick()
                  End Sub)
        Return Function() message
    End Function
End Class
