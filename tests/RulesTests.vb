''' <summary>
''' The rules that the jobs rest on: the catalog file's lookups, removal and round trip, and the
''' settings file's defaults and stored forms.
''' </summary>
Public Class RulesTests
    Inherits UiTest

    ''' <summary>
    ''' These tests load the sample catalog written by the base class and check lookups by disc name
    ''' and by serial, then removal. They also save a changed catalog and load it back to compare.
    ''' The settings test reads defaults, stores a value and a form position, then checks both the
    ''' raw XML and a fresh reload. LoadCatalog starts the asynchronous load and pumps messages
    ''' until IsLoading clears, so each test works on a fully loaded catalog.
    ''' </summary>
    Private Shared Function LoadCatalog() As CatalogFile
        Dim catalog As New CatalogFile
        catalog.LoadAsync()
        WaitFor(Function() Not catalog.IsLoading)
        Return catalog
    End Function

    <Fact>
    Public Sub CatalogFindsDiscsByNameWithBothQuotesAndBySerial()
        WriteSampleCatalog()
        Dim catalog As CatalogFile = LoadCatalog()

        ' The sample stores this name with &quot; entities, so a match here shows both quote kinds
        ' survive loading; the name cut at the apostrophe must not match.
        Assert.True(catalog("Bob's ""Backup"""))
        Assert.True(catalog("Photos"))
        Assert.False(catalog("Bob's"))
        ' Serial -1 is the second disc's and 305419896 the first's; 1 belongs to neither.
        Assert.True(catalog(-1))
        Assert.True(catalog(305419896))
        Assert.False(catalog(1))
    End Sub

    <Fact>
    Public Sub CatalogRemovesOnlyTheGivenDiscAndSavesWhatLoadsBackTheSame()
        WriteSampleCatalog()
        Dim catalog As CatalogFile = LoadCatalog()
        Assert.True(catalog.Remove(catalog.Discs(1)))
        ' A new Disc carrying an existing disc's name is not removed, so removal does not go by
        ' name alone.
        Assert.False(catalog.Remove(New Disc("Photos")))

        Dim disc As New Disc("Café") With {.Serial = 42, .Volume = "NEW"}
        Dim folder As New Folder(disc, "Docs")
        disc.Folders.Add(folder)
        ' The size is beyond the 32-bit range, so the round trip checks that a 64-bit size
        ' survives saving.
        folder.Files.Add(New Data.File(folder, "a.txt") With {.Date = New Date(2020, 1, 2, 3, 4, 5), .Size = 12345678901})
        catalog.Add(disc)
        catalog.Save()

        Dim loaded As CatalogFile = LoadCatalog()
        Assert.Equal({"Photos", "Café"}, loaded.Discs.Select(Function(item) item.Name))
        Assert.Equal({305419896, 42}, loaded.Discs.Select(Function(item) item.Serial))
        ' Photos keeps Summer and Beach, plus Docs makes 3 folders; its three files plus a.txt
        ' make 4.
        Assert.Equal({3, 4}, {loaded.FolderCount, loaded.FileCount})
        ' The loaded folder's Files are filled from its element before they are read.
        loaded.Discs(1).Folders(0).RefreshFilesFromElement()
        Dim file As Data.File = loaded.Discs(1).Folders(0).Files.Single()
        Assert.Equal({"a.txt", "\Docs\a.txt"}, {file.Name, file.FullPath})
        Assert.Equal(New Date(2020, 1, 2, 3, 4, 5), file.Date)
        Assert.Equal(12345678901, file.Size)
    End Sub

    <Fact>
    Public Sub SettingsGiveDefaultsForMissingOrEmptyValuesAndReadBackWhatTheyStored()
        Dim settings As New XmlSettingsFile(GlobalVariables.SettingsFileName)
        Assert.Equal("", settings("Search/MatchCase"))
        Assert.Equal(5, settings.IntegerValue("Forms/MainForm/SplitterDistance", 5))
        settings("Search/Files") = ""
        ' A stored empty value falls back to the default, just as a missing one does.
        Assert.True(settings.BooleanValue("Search/Files", True))

        Using form As New Form With {.Name = "SomeForm", .StartPosition = FormStartPosition.Manual, .Location = New Point(3, 4), .Size = New Size(300, 200), .WindowState = FormWindowState.Maximized}
            settings.SaveFormPosition(form)
        End Using
        settings.BooleanValue("Search/Files") = False

        Dim saved As New XmlDocument
        saved.Load(GlobalVariables.SettingsFileName)
        Assert.Equal({"Maximized", "3", "4", "300", "200"}, {"WindowState", "Location/X", "Location/Y", "Size/Width", "Size/Height"}.Select(Function(key) saved.SelectSingleNode("/Settings/Forms/SomeForm/" & key).InnerText))

        Dim reloaded As New XmlSettingsFile(GlobalVariables.SettingsFileName)
        ' A fresh instance reading False shows the setter wrote it to the file.
        Assert.False(reloaded.BooleanValue("Search/Files", True))
        Using form As New Form With {.Name = "SomeForm", .StartPosition = FormStartPosition.Manual}
            reloaded.LoadFormPosition(form)
            Assert.Equal({"Maximized", "{X=3,Y=4}", "{Width=300, Height=200}"}, {form.WindowState.ToString(), form.Location.ToString(), form.Size.ToString()})
        End Using
    End Sub
End Class
