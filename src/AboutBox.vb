Friend NotInheritable Class AboutBox

    Private Sub lblWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWebsite.LinkClicked
        ' Starts the link text with the shell's default handler, so the label text has to stay a
        ' complete address.
        System.Diagnostics.Process.Start(lblWebsite.Text)
    End Sub

    Private Sub btnCopyInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyInfo.Click
        Dim infoText As String = lblProductName.Text & ControlChars.NewLine
        infoText &= lblVersion.Text

        System.Windows.Forms.Clipboard.SetText(infoText)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' Falls back to the assembly file name when no title attribute is set, so the caption is
        ' not left blank after "About".
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.lblProductName.Text = My.Application.Info.ProductName
        Me.lblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.lblCopyright.Text = My.Application.Info.Copyright
        Me.lblCompanyName.Text = My.Application.Info.CompanyName
        Me.txtDescription.Text = My.Application.Info.Description
    End Sub

End Class
