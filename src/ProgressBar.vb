Imports System.ComponentModel

Friend Class ProgressBar
    Inherits System.Windows.Forms.ProgressBar

    <Description("The current value for the ProgressBar, in the range specified by the minimum and maximum properties."), DefaultValue(0), Category("Behavior")>  _
    Public Shadows Property Value() As Integer
        Get
            Return MyBase.Value
        End Get
        Set(ByVal val As Integer)
            'I use the following method of animating because the MS ProgressBar control is a known jerky animation as in VS when building
            'When using this control, animate it using PerformStep and Increment and for the rare occassion where you need a jump in the action (such as initially starting the value) manually set the value using Value
            'The problem I have found is that current progress bar animates even more jerky when the processor is under a load
            'That is why I created this property, to give a smoother animated look when I was working in the DataGridView.  I just need the progress bar to keep moving
            'when the processor is under a load so the jerkiness isn't noticed

            'if the value is being incremented, animate it
            If val >= MyBase.Value + 1 AndAlso val <= Maximum - 1 Then
                ' Setting one past the target and then stepping back makes the native bar draw
                ' at once instead of easing slowly up to val. This needs val + 1 <= Maximum.
                MyBase.Value = val + 1
                MyBase.Value = val
            ElseIf val = Maximum Then 'if the value is being set to the max, increase the maximum by one temporarily
                ' Value cannot go past Maximum, so the range is widened by one for the same
                ' trick. Lowering it back leaves Value equal to Maximum.
                Maximum += 1
                MyBase.Value = val
                Maximum -= 1
            Else
                ' Decreases and unchanged values are set directly. Values outside
                ' Minimum..Maximum still throw, as in the base control.
                MyBase.Value = val
            End If
        End Set
    End Property

    Public Sub Increment(ByVal value As Integer)
        'I have to write an overload of an Increment class because I want the value property to be animated when it's set
        If Me.Value + value >= Maximum Then
            Me.Value = Maximum
        Else
            Me.Value = Me.Value + value
        End If
    End Sub

    ''' <summary>
    ''' Sends stepping through Increment and the animated Value setter above.
    ''' </summary>
    Public Sub PerformStep()
        Increment(Me.Step)
    End Sub

End Class
