' Hosts the project's own ProgressBar on a ToolStrip and exposes its range, step, style, marquee
' speed and value as designer properties that forward to it. Increment and PerformStep forward
' too, so changes go through that control's animated Value setter and its cap at Maximum instead
' of the base control's methods.
Imports System.ComponentModel
Friend Class ToolStripProgressBar
    Inherits System.Windows.Forms.ToolStripControlHost

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property ProgressBar() As ProgressBar
        Get
            ' Control is the ProgressBar given to MyBase.New in the constructor, and the host
            ' cannot replace it, so this cast always succeeds.
            Return CType(Control, ProgressBar)
        End Get
    End Property

    <DefaultValue(100), Description("The speed of the marquee animation in milliseconds."), Category("Behavior")>  _
    Public Property MarqueeAnimationSpeed() As Integer
        Get
            Return ProgressBar.MarqueeAnimationSpeed
        End Get
        Set(ByVal value As Integer)
            ProgressBar.MarqueeAnimationSpeed = value
        End Set
    End Property

    <DefaultValue(100), Description("The upper bound of the range this ToolStripProgressBar is working with."), Category("Behavior")>  _
    Public Property Maximum() As Integer
        Get
            Return ProgressBar.Maximum
        End Get
        Set(ByVal value As Integer)
            ProgressBar.Maximum = value
        End Set
    End Property

    <DefaultValue(0), Description("The lower bound of the range this ToolStripProgressBar is working with."), Category("Behavior")>  _
    Public Property Minimum() As Integer
        Get
            Return ProgressBar.Minimum
        End Get
        Set(ByVal value As Integer)
            ProgressBar.Minimum = value
        End Set
    End Property

    <DefaultValue(10), Description("The cmount to increment the current value of the control when the PerformStep() method is called."), Category("Behavior")>  _
    Public Property [Step]() As Integer
        Get
            Return ProgressBar.Step
        End Get
        Set(ByVal value As Integer)
            ProgressBar.Step = value
        End Set
    End Property

    ''' <summary>
    ''' The designer converts "0" to ProgressBarStyle, which gives Blocks, its first member.
    ''' </summary>
    <DefaultValue(GetType(ProgressBarStyle), "0"), Description("This property allows the user to set the style of the ProgressBar."), Category("Behavior")>  _
    Public Property Style() As ProgressBarStyle
        Get
            Return ProgressBar.Style
        End Get
        Set(ByVal value As ProgressBarStyle)
            ProgressBar.Style = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the value forward animates it, e.g. going from 30 to 40 with Maximum 100 sets 41 and
    ''' then 40 on the hosted bar.
    ''' </summary>
    <DefaultValue(0), Description("The current value for the ProgressBar, in the range specified by the minimum and maximum properties."), Category("Behavior")>  _
    Public Shadows Property Value() As Integer
        Get
            Return ProgressBar.Value
        End Get
        Set(ByVal value As Integer)
            ProgressBar.Value = value
        End Set
    End Property

    Public Sub Increment(ByVal value As Integer)
        ' Adding past Maximum caps the value, e.g. Value 95 plus 10 with Maximum 100 gives 100.
        ProgressBar.Increment(value)
    End Sub

    Public Sub PerformStep()
        ProgressBar.PerformStep()
    End Sub

    Public Sub New()
        ' The ProgressBar property relies on this instance being the hosted Control.
        MyBase.New(New ProgressBar)
    End Sub

End Class
