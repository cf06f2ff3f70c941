Public Class UserPanelList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub Remove(ByRef panel As UserPanel)
        Me.Controls.Remove(panel)
        ' The list height is kept equal to the sum of its panels' heights, so a panel must be
        ' removed only once.
        Me.Height = Me.Height - panel.Height
    End Sub

    Public Sub Add(ByRef panel As UserPanel)
        ' Docking to the top stacks the panels, and the list grows by each panel's height.
        panel.Dock = DockStyle.Top
        Me.Height = Me.Height + panel.Height
        Me.Controls.Add(panel)
    End Sub

    Public Sub Clear()
        Me.Controls.Clear()
        Me.Height = 0
    End Sub
End Class
