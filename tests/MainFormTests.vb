''' <summary>
''' The main window's jobs: start and load, browse, delete, rename, refresh and exit.
''' </summary>
Public Class MainFormTests
    Inherits UiTest

    <Fact>
    Public Sub StartLoadsTheCatalogIntoTheTreeAndSelectsTheFirstDisc()
        WriteSampleCatalog()

        Using main As MainForm = StartMainForm()
            Assert.Equal({"Photos", "Bob's ""Backup"""}, main.trv.Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
            Assert.Equal({"Summer"}, main.trv.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(node) node.Text))
            Assert.Equal("Beach", main.trv.Nodes(0).Nodes(0).Nodes(0).Text)
            Assert.Same(main.trv.Nodes(0), main.trv.SelectedNode)
            Assert.Equal("2 discs containing 4 files in 3 folders", main.lblStatus.Text)
            Assert.True(main.trv.Enabled)
            main.Close()
        End Using

        IO.File.Delete(GlobalVariables.CatalogFileName)
        Using main As MainForm = StartMainForm()
            Assert.Equal(0, main.trv.Nodes.Count)
            Assert.Equal("0 discs containing 0 files in 0 folders", main.lblStatus.Text)
        End Using
    End Sub
End Class
