''' <summary>
''' Carries a progress Value and its Maximum to event handlers, both read-only.
''' </summary>
Friend Class ProgressChangedEventArgs
    Inherits System.EventArgs

    Public ReadOnly Value As Integer
    Public ReadOnly Maximum As Integer

    Public Sub New(ByVal value As Integer, ByVal maximum As Integer)
        Me.Value = value
        Me.Maximum = maximum
    End Sub
End Class
