''' <summary>
''' Draws a small button from the ButtonImages list, picking the image by its style and by a normal,
''' hover or pressed state that the mouse overrides keep current. Each override sets the state,
''' invalidates the control so OnPaint redraws it, and then calls the base handler so the usual
''' mouse events still fire.
''' </summary>
Public Class PrettyButton
#Region "Members and [Public\Friend] Objects"
    Private State As ButtonState = ButtonState.Normal
    Private Style As ButtonStyle = ButtonStyle.Down
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Size = New Size(20, 20)
    End Sub

    Public Enum ButtonState
        Normal
        Hover
        Pressed
    End Enum

    Public Enum ButtonStyle
        Down
        Cross
    End Enum

    Public Property ImageStyle() As ButtonStyle
        Get
            Return Style
        End Get
        Set(ByVal Value As ButtonStyle)
            Style = Value
        End Set
    End Property

    Protected Overloads Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' The images are laid out three per style in enum order, so Cross (1) in Hover (1) picks
        ' index 1 * 3 + 1 = 4. The image is drawn at its own size and is not scaled to the
        ' control.
        pevent.Graphics.DrawImageUnscaled(ButtonImages.Images(CInt(Style) * 3 + CInt(State)), New Point(0, 0))
    End Sub

    Protected Overloads Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        State = ButtonState.Pressed
        Invalidate()
        MyBase.OnMouseDown(mevent)
    End Sub

    Protected Overloads Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        State = ButtonState.Hover
        Invalidate()
        MyBase.OnMouseUp(mevent)
    End Sub

    Protected Overloads Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)
        State = ButtonState.Hover
        Invalidate()
        MyBase.OnMouseEnter(eventargs)
    End Sub

    Protected Overloads Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        State = ButtonState.Normal
        Invalidate()
        MyBase.OnMouseLeave(eventargs)
    End Sub
End Class
