''' <summary>
''' Help > About: the assembly's information and Copy Info.
''' </summary>
Public Class AboutTests
    Inherits UiTest

    ''' <summary>
    ''' The About box is modal, so WhenShown sets up the checks before the menu click that opens it;
    ''' the click returns once OK has closed the box.
    ''' </summary>
    <Fact>
    Public Sub AboutShowsTheAssemblyInformationAndCopiesIt()
        Using main As MainForm = StartMainForm()
            WhenShown(Of AboutBox)(
                Sub(box)
                    Assert.Equal("About Disc Catalog", box.Text)
                    Assert.Equal({"Disc Catalog", "Version 1.0.0.0", "Copyright © Valtaren 2026", "Valtaren"}, {box.lblProductName.Text, box.lblVersion.Text, box.lblCopyright.Text, box.lblCompanyName.Text})
                    Assert.StartsWith("Catalogues the folders and files of CDs", box.txtDescription.Text)

                    ' Copy Info puts only the product name and version on the clipboard, one per
                    ' line, joined by a CR LF pair.
                    box.btnCopyInfo.PerformClick()
                    Assert.Equal("Disc Catalog" & vbCrLf & "Version 1.0.0.0", Clipboard.GetText())
                    box.btnOK.PerformClick()
                End Sub)
            main.AboutToolStripMenuItem.PerformClick()
        End Using
    End Sub
End Class
