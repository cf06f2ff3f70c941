Public Class WelcomePanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' AllPaintingInWmPaint with double buffering avoids a separate background erase, which
        ' reduces flicker.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Repaints the whole panel at its new size.
        Me.Invalidate()
    End Sub


End Class
