''' <summary>
''' Shows one stored user as a row with login and delete buttons on a hand-painted gradient
''' background. Setting User fills the name label from the user's full screen name. The login button
''' raises LoginWithThis with that user. The delete button raises EraseThis with the panel itself,
''' but only after a Yes answer to a confirmation prompt, and leaves the actual removal to the
''' event's handler.
''' </summary>
Public Class UserPanel

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        If Me.Height > 0 And Me.Width > 0 Then
            Dim bodyArea As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
            Dim tBodyBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(bodyArea, Color.White, Color.FromArgb(225, 225, 225), Drawing2D.LinearGradientMode.Vertical)

            ' The brush spans the whole control but only the clip rectangle is filled, so a
            ' partial repaint still matches the gradient around it.
            pevent.Graphics.FillRectangle(tBodyBrush, pevent.ClipRectangle)
            tBodyBrush.Dispose()
        End If
    End Sub

#Region "FS Events"
#Region "EraseThisEvent"
    Public Event EraseThis(ByRef sender As UserPanel)
#End Region
#Region "LoginWithThisEvent"
    Public Event LoginWithThis(ByRef User As StoredUser)
#End Region
#End Region

#Region "FS Properties"
#Region "User"
    Private UserPanelUser As StoredUser
    Public Property User() As StoredUser
        Get
            Return UserPanelUser
        End Get
        Set(ByVal Value As StoredUser)
            UserPanelUser = Value
            lblUserName.Text = UserPanelUser.FullScreenName
        End Set
    End Property
#End Region
#End Region

#Region "FS Methods"


#Region "Actions"

#Region "login"
    Private Sub LoginButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginButton.Click
        RaiseEvent LoginWithThis(User)
    End Sub
#End Region

#Region "delete"
    Private Sub DeleteButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        If MessageBox.Show("Are you sure you want to delete " & User.FullScreenName & " from the stored user list?", "Remove user", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            RaiseEvent EraseThis(Me)
        End If
    End Sub
#End Region

#End Region

#End Region
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The delete button stays 24 pixels from the right edge while the panel is wider than 208.
        ' Below that it is pinned at 184, the spot it takes at exactly 208 wide.
        If Me.Width > 208 Then
            DeleteButton.Left = Me.Width - 24
        Else
            DeleteButton.Left = 184
        End If
    End Sub
End Class
