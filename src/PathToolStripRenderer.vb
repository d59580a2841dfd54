Imports System.Drawing
Imports System.Windows.Forms

Friend Class PathToolStripRenderer
    Inherits ToolStripSystemRenderer

    Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
        'change the way the text is rendered so that the path button is truncated from the left side and ellipses are substituted for the missing text
        Dim asStatusLabel As ToolStripStatusLabel = TryCast(e.Item, ToolStripStatusLabel)

        ' Only status labels are drawn with the path shortened from the left, as in
        ' C:\...\Photos\x.jpg. Other items keep the system rendering.
        If asStatusLabel IsNot Nothing Then
            ' PreserveGraphicsClipping keeps the text inside the clip region the tool strip
            ' has already set.
            TextRenderer.DrawText(e.Graphics, asStatusLabel.Text, asStatusLabel.Font, e.TextRectangle, asStatusLabel.ForeColor, TextFormatFlags.PathEllipsis Or TextFormatFlags.PreserveGraphicsClipping)
        Else
            MyBase.OnRenderItemText(e)
        End If
    End Sub

End Class
