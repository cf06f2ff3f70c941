' Draws a header strip with a screen name, a status in parentheses after it, and a button that
' opens a context menu the caller supplies. Setting ScreenName re-measures the name so the status
' label follows it. The background is painted by hand: a white fill, then a vertical gradient over
' all but the bottom three pixels. Each resize forces a full repaint.
Option Strict On
Option Explicit On 
Public Class StatusPanel

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' The control paints its own background, and double buffering keeps the two-layer fill
        ' from flickering.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property ScreenName() As String
        Get
            Return lblScreenName.Text
        End Get
        Set(ByVal Value As String)
            lblScreenName.Text = Value
            ' Keeps the status label right after the name once the name's text changes.
            UpdateWidth()
        End Set
    End Property
    Private StatusPanelStatusMessage As String
    Public Property StatusMessage() As String
        Get
            Return StatusPanelStatusMessage
        End Get
        Set(ByVal Value As String)
            StatusPanelStatusMessage = Value
            ' The raw text is kept for the getter while the label shows it wrapped, so "Away"
            ' appears as "(Away)".
            lblStatus.Text = "(" & Value & ")"
        End Set
    End Property

#Region "Awaymenu property"
    Private StatusPanelAwayMenu As ContextMenu
    Public Property AwayMenu() As ContextMenu
        Get
            Return StatusPanelAwayMenu
        End Get
        Set(ByVal Value As ContextMenu)
            StatusPanelAwayMenu = Value
        End Set
    End Property
#End Region

    Private Sub UpdateWidth()
        Dim g As Graphics = Me.CreateGraphics
        ' The width comes from measuring the text in the label's font on this control's surface,
        ' and CType rounds the Single result to the nearest Integer.
        lblScreenName.Width = CType(g.MeasureString(lblScreenName.Text, lblScreenName.Font).Width, Integer)
        lblStatus.Left = lblScreenName.Left + lblScreenName.Width
        g.Dispose()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' Height must exceed 3 because the gradient rectangle is 3 pixels shorter than the
        ' control, and a gradient brush cannot be built on an empty rectangle. For a height of 20,
        ' the gradient covers rows 0 to 16 and rows 17 to 19 stay white.
        If Me.Width > 0 And Me.Height > 3 Then
            Dim gradientArea As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
            Dim buttonArea As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height - 3)
            Dim cNodeBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(buttonArea, Color.White, Color.FromArgb(225, 225, 225), Drawing2D.LinearGradientMode.Vertical)
            Dim sNodeBrush As SolidBrush = New SolidBrush(Color.White)

            'Draw the background
            pevent.Graphics.FillRectangle(sNodeBrush, gradientArea)

            'Draw the button
            pevent.Graphics.FillRectangle(cNodeBrush, buttonArea)
            cNodeBrush.Dispose()
            sNodeBrush.Dispose()
        End If
    End Sub

    Private Sub btnStatusSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatusSet.Click
        ' The menu opens in the button's own coordinates, one pixel below its bottom edge.
        StatusPanelAwayMenu.Show(btnStatusSet, New Point(0, btnStatusSet.Height + 1))
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The gradient is sized to the whole control, so a size change needs the full surface
        ' repainted.
        Me.Invalidate()
        MyBase.OnResize(e)
    End Sub
End Class
