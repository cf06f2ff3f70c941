' Shows the stored user accounts while the client is offline and a progress label while it
' connects, and starts each login. UpdateUsers must run first: it loads StoredUsers, then either
' connects the startup user at once, lists the users who have saved passwords, or opens the
' connect dialog. Every login path sets SelectedUser and hands it to MainSocket. SetStatus then
' receives each connection state, switches between the offline and connecting layouts, and writes
' SelectedUser back to disk when the client goes Online or Offline.
Imports Connection
Imports System.IO

Public Class OfflinePanel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Const StoredUserFile As String = "users.dat"
    Private Const StoredUserDir As String = "\users\"
    Private Const StoredUserInfoFile As String = "\data.usr"

    Private StoredUsers As StoredUserList
    Private SelectedUser As UserPackage

    ''' <summary>
    ''' Offline saves before it redraws, because SetOfflineLayout rebuilds the listing from
    ''' StoredUsers, which SaveUser has just updated. Online saves as well, so the choices made at
    ''' login persist, and then hides the panel.
    ''' </summary>
    Public Sub SetStatus(ByVal status As ConnectionStatus)
        Select Case status
            Case ConnectionStatus.Offline
                SaveUser()
                SetOfflineLayout()
            Case ConnectionStatus.Connecting
                lblStatus.Text = "Connecting..."
                SetConnectingLayout()
            Case ConnectionStatus.Authorizing
                lblStatus.Text = "Authorizing..."
                SetConnectingLayout()
            Case ConnectionStatus.Authorized
                lblStatus.Text = "Authorized..."
                SetConnectingLayout()
            Case ConnectionStatus.SettingUpServices
                lblStatus.Text = "Setting up services..."
                SetConnectingLayout()
            Case ConnectionStatus.Online
                lblStatus.Text = "Online."
                SetConnectingLayout()
                SaveUser()
                Me.Visible = False
            Case ConnectionStatus.LoggingOff
                lblStatus.Text = "Logging Off..."
                SetConnectingLayout()
        End Select

    End Sub

    Private Sub SetConnectingLayout()
        Me.SuspendLayout()
        WelcomePicture.Hide()
        UserPanelList1.Hide()
        ConnectingAnimation.Show()
        lblLoginWithDifferentName.Hide()
        lblStatus.Show()
        Me.ResumeLayout()
        Me.Visible = True
    End Sub

    Private Sub SetOfflineLayout()
        Me.SuspendLayout()
        WelcomePicture.Show()
        MakeListing()
        UserPanelList1.Show()
        ConnectingAnimation.Hide()
        lblLoginWithDifferentName.Show()
        lblStatus.Hide()
        Me.ResumeLayout()
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' The result is whatever LoadFromFile returns, and every caller treats Nothing as having no
    ''' stored data for that name.
    ''' </summary>
    Private Function GetUser(ByVal screenName As String) As UserPackage
        Return UserPackage.LoadFromFile(Application.StartupPath & StoredUserDir & screenName & StoredUserInfoFile)
    End Function

    Public Sub UpdateUsers()

        StoredUsers = StoredUserList.Load(StoredUserFile)

        ' The client connects on its own only when a startup user is marked and that user's data
        ' file loads. Otherwise the list is shown if any user has a saved password, and the dialog
        ' opens if none does.
        If StoredUsers.ConnectOnStartup Is Nothing Then
            If StoredUsers.WithPasswordCount > 0 Then
                MakeListing()
            Else
                GetFromWindow()
            End If
        Else

            SelectedUser = GetUser(StoredUsers.ConnectOnStartup.ScreenName)

            If SelectedUser Is Nothing Then

                If StoredUsers.WithPasswordCount > 0 Then
                    MakeListing()
                Else
                    GetFromWindow()
                End If

            Else

                ' Both flags are set so that the SaveUser on Online keeps this user as the saved
                ' startup login.
                SelectedUser.SavePassword = True
                SelectedUser.ConnectOnStartup = True

                MainSocket.User = SelectedUser
                MainSocket.Connect(myAIMConfig.Server, myAIMConfig.Port)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Only users with a saved password get a panel. The list is cleared first, so repeated calls,
    ''' one for each Offline, do not add duplicates.
    ''' </summary>
    Private Sub MakeListing()
        UserPanelList1.Clear()
        For Each CurUser As StoredUser In StoredUsers.Values
            If CurUser.HasPassword Then
                Dim objNewPanel As New UserPanel
                objNewPanel.User = CurUser
                AddHandler objNewPanel.LoginWithThis, AddressOf LoginWith
                AddHandler objNewPanel.EraseThis, AddressOf RemovePanel
                UserPanelList1.Add(objNewPanel)
            End If
        Next
    End Sub

    Public Sub GetFromWindow()

        Dim connDialog As New ConnectDialog()

        connDialog.Users = StoredUsers
        If connDialog.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            SelectedUser = GetUser(connDialog.ScreenName)
            If SelectedUser Is Nothing Then
                SelectedUser = New UserPackage(connDialog.ScreenName, connDialog.Password)
            Else
                ' A user who already has a data file keeps its stored password when PasswordSet is
                ' True; otherwise the typed password replaces it.
                If Not connDialog.PasswordSet Then SelectedUser.Password = connDialog.Password
            End If
            SelectedUser.SavePassword = connDialog.SavePassword
            SelectedUser.ConnectOnStartup = connDialog.AutoLogin
            MainSocket.User = SelectedUser
            MainSocket.Connect(myAIMConfig.Server, myAIMConfig.Port)
        End If

    End Sub

    ''' <summary>
    ''' If SavePassword is not set, the password is cleared before the package is written to
    ''' data.usr, and the list entry is marked as having none.
    ''' </summary>
    Private Sub SaveUser()
        If SelectedUser Is Nothing Then Exit Sub

        Dim StoredUser As New StoredUser(SelectedUser)
        If Not SelectedUser.SavePassword Then
            SelectedUser.Password = Nothing
            StoredUser.HasPassword = False
        End If
        ' First, remove the user.
        StoredUsers.Remove(SelectedUser.ScreenName)
        ' The entry is rebuilt from the package's current flags, so changes to the password and
        ' startup choices replace the old ones.
        StoredUsers.SetUser(StoredUser)

        ' The user's folder must exist before SaveToFile writes into it, and CreateDirectory does
        ' nothing when the folder is already there.
        Directory.CreateDirectory(Application.StartupPath & StoredUserDir & SelectedUser.ScreenName & "\")
        SelectedUser.SaveToFile(Application.StartupPath & StoredUserDir & SelectedUser.ScreenName & StoredUserInfoFile)
        StoredUsers.Save(StoredUserFile)

    End Sub

    Private Sub DifferentNameClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLoginWithDifferentName.Click
        GetFromWindow()
    End Sub

    Private Sub LoginWith(ByRef user As StoredUser)
        SelectedUser = GetUser(user.ScreenName)
        ' Without the user's data file the name and password are asked for again.
        If SelectedUser Is Nothing Then
            GetFromWindow()
            Exit Sub
        End If
        ' Logging in from the list always keeps the password saved, while ConnectOnStartup keeps
        ' the value loaded from the data file.
        SelectedUser.SavePassword = True
        MainSocket.User = SelectedUser
        MainSocket.Connect(myAIMConfig.Server, myAIMConfig.Port)
    End Sub

    Private Sub RemovePanel(ByRef sender As UserPanel)
        StoredUsers.Remove(sender.User.ScreenName)
        ' Forgotten, so that the next Offline, the one on exit too, does not save her again.
        If Not SelectedUser Is Nothing AndAlso SelectedUser.ScreenName = sender.User.ScreenName Then SelectedUser = Nothing
        UserPanelList1.Remove(sender)
        ' A failed delete is ignored, so the list is still saved without this user.
        Try
            File.Delete(Application.StartupPath & StoredUserDir & sender.User.ScreenName & StoredUserInfoFile)
        Catch ex As Exception
        End Try
        StoredUsers.Save(StoredUserFile)
    End Sub

End Class
