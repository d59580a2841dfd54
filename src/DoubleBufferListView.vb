''' <summary>
''' A drop-in ListView; the only change from the base control is the paint style set in the
''' constructor.
''' </summary>
Friend Class DoubleBufferListView
    Inherits ListView

    Public Sub New()
        'double buffer the listview to prevent flicker while drawing icons
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

End Class
