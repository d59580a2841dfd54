' Carries one Disc to event handlers in a read-only field.
Namespace Data
Friend Class DiscEventArgs
    Inherits System.EventArgs

    Public ReadOnly Disc As Disc


    Public Sub New(ByVal disc As Disc)
        MyBase.New()

        Me.Disc = disc
    End Sub
End Class
End Namespace
