' Runs the main window of an instant-messaging client. It mirrors the connection's state in the
' menus, tray icon and status display, keeps one conversation window per buddy, and manages the
' user's stored away messages. Events from Core.MainSocket are passed to the form's thread with
' Invoke, and UpdateConnectionStatus then walks the sign-in steps: Authorized loads the away list,
' and SendingBuddyList switches the UI online and fills the buddy list. A normal close only hides
' the form to the tray; ExitApp sets CanExit and signs out, and the form really closes when the
' Offline status comes back. Window position and size are read from Core.myAIMConfig at
' construction and written back on the final close.
Imports Connection
Imports System.ComponentModel

Public Class MainForm

    ' <summary>
    ' Stores data for the various users signed-in to the program.
    ' </summary>
    Private Const StoredUserDir As String = "\users\"
    ''' <summary>
    ''' Combined with StoredUserDir and the screen name to form the per-user log folder opened from
    ''' the Buddy menu.
    ''' </summary>
    Private Const StoredUserLogsDir As String = "\logs\"

    ' <summary>
    ' True only if the user has only just Signed On, and their
    ' buddy list has not been completed loaded.
    ' </summary>
    Private JustOnline As Boolean

    ' <summary>
    ' True when we can close the window. If false, and Close()
    ' is called, the window will just minimize to the tray.
    ' </summary>
    Private CanExit As Boolean

    ''' <summary>
    ''' Window state saved by SendToTray just before it minimizes, so RestoreFromTray can return to
    ''' a normal or maximized window rather than a minimized one.
    ''' </summary>
    Private PreviousWindowState As FormWindowState

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Me.Icon = CType(Core.GraphicResources.GetObject("icon_main"), System.Drawing.Icon)

        'set the last position
        If Not (Core.myAIMConfig.LastXY.IsEmpty) Then
            'make sure the form is still on the screen
            Dim b As Rectangle = Screen.GetBounds(Me)
            ' The saved point is used only when it lies inside the bounds of the screen holding
            ' the form; otherwise the designer's start position stands, so the window does not
            ' open out of sight.
            If b.Contains(Core.myAIMConfig.LastXY) Then
                ' StartPosition must be Manual, or the form's own startup positioning would
                ' replace the Location set next.
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = Core.myAIMConfig.LastXY
            End If
        Else
            'no previous record - set it to where it is now
            Core.myAIMConfig.LastXY = Me.Location
        End If

        'set the last WH
        If Not (Core.myAIMConfig.LastWH.IsEmpty) Then
            'we have WH - get it
            Me.Size = Core.myAIMConfig.LastWH
        Else
            'no previous record - set it to where we are right now
            Core.myAIMConfig.LastWH = Me.Size
        End If

        ' The form starts in the signed-out state before any socket handlers are attached, so the
        ' menus and tray show offline until the first status event arrives.
        SetOffline()

        AddHandler Core.MainSocket.ConnectionStatusChange, AddressOf MainSocketConnectionStatusChange
        AddHandler Core.MainSocket.MessageRecieved, AddressOf MainSocketInboundMessage
        AddHandler Core.MainSocket.MyStatusChanged, AddressOf MyStatusChanged

    End Sub

#Region " Connection events "

    ''' <summary>
    ''' Each of these handlers forwards through Me.Invoke, which runs the real update on the form's
    ''' own thread whatever thread raised the event, and waits for it to finish.
    ''' </summary>
    Private Sub MainSocketConnectionStatusChange(ByVal e As Connection.ConnectionStatusEventArgs)
        Me.Invoke(New Connection.ConnectionStatusHandler(AddressOf UpdateConnectionStatus), New Object() {e})
    End Sub

    Private Sub MainSocketInboundMessage(ByVal e As Connection.InboundMessageEventArgs)
        Me.Invoke(New Connection.MessageRecievedHandler(AddressOf ReportMessage), New Object() {e})
    End Sub


    Private Sub MyStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Invoke(New MethodInvoker(AddressOf UpdateMyStatus))
    End Sub

#End Region

#Region " Form clicks "

    Private Sub SignOutClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles FileMenuSignOut.Click, TrayMenuSignOut.Click

        If MessageBox.Show("Are you sure you want to sign out of your Screen Name? All conversation windows will be closed.", _
            "Sign out", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
            Logout()
        End If
    End Sub

    Private Sub MenuCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenuClose.Click
        Me.Close()
    End Sub

    Private Sub menuSetStatusOnlineClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles menuSetStatusOnline.Click, FileMenuOnline.Click, TrayMenuOnline.Click

        Me.ReturnFromAway()
    End Sub

    Private Sub menuNewAwayMessageClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles menuNewAwayMessage.Click, FileMenuNewAway.Click, TrayMenuNewAway.Click

        ' The same editor instance is reused until it reports Done; Activate brings it forward if
        ' it is already open.
        AwayMessageWindow.Show()
        AwayMessageWindow.Activate()
    End Sub

    ''' <summary>
    ''' Handles the editor's result. With save set, the message is added to the collection, stored
    ''' on the user and the three status menus are rebuilt; with away set, the user also switches to
    ''' it at once. Both flags may be set together.
    ''' </summary>
    Private Sub NewMessageWindowDone(ByVal message As AwayMessage, ByVal save As Boolean, ByVal away As Boolean) _
        Handles AwayMessageWindow.Done

        If save Then
            Me.AwayMessages.Add(message)
            MainSocket.User.SetData("AwayMessages", AwayMessages)
            UpdateAwayMessages()
        End If
        If away Then
            Me.SetAway(message)
        End If

        ' Assigning a new instance to the WithEvents field moves the Done handler to it, so the
        ' next New Away Message request opens a fresh, empty editor.
        AwayMessageWindow = New NewAwayMessageWindow
    End Sub

    Private WithEvents AwayMessageWindow As New NewAwayMessageWindow

    Private Sub FileMenuSignInClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenuSignIn.Click, TrayMenuSignIn.Click
        OfflineView.GetFromWindow()
    End Sub

    Private Sub BuddyMenuAddBuddyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuddyMenuAddBuddy.Click
        ' An empty name opens the buddy editor with no preset screen name; ConvoWindowAddBuddy
        ' passes a name instead.
        List.ShowEditor("")
    End Sub

    Private Sub BuddyMenuOpenLogsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BuddyMenuOpenLogs.Click
        Try
            Process.Start(Application.StartupPath & StoredUserDir & MainSocket.User.ScreenName & StoredUserLogsDir)
        Catch ex As Exception
            MessageBox.Show("Unable to open log file directory. You might not have any stored logs yet.", _
                "Open Log", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub HelpMenuWebsiteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuWebsite.Click
        Process.Start("http://sourceforge.net/projects/myaim/")
    End Sub

    Private Sub HelpMenuAboutClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuAbout.Click
        Dim About As New AboutForm()
        About.ShowDialog()
    End Sub

    Private Sub NotifyMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Notify.MouseDown
        ' Clicks equals 2 on the second press of a double-click, so a single click on the tray
        ' icon does nothing here.
        If e.Clicks = 2 Then
            Me.RestoreFromTray()
            Me.Activate()
        End If
    End Sub

    Private Sub ExitClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayMenuExit.Click
        Me.ExitApp()
    End Sub

    Private Sub RestoreFromTrayClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayMenuRestore.Click
        Me.RestoreFromTray()
    End Sub

#End Region

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Mono scales the form by its font just before this, which grew the saved size at each start.
        Me.Size = Core.myAIMConfig.LastWH
        OfflineView.UpdateUsers()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Any close request while CanExit is False, including the title-bar button and File >
        ' Close, is cancelled, and the window goes to the tray instead.
        If Not CanExit Then
            e.Cancel = True
            Me.SendToTray()
        Else
            e.Cancel = False

            'Set LastXY and LastWH
            If Not (Me.WindowState = FormWindowState.Minimized) Then
                Core.myAIMConfig.LastXY = Me.Location
                Core.myAIMConfig.LastWH = Me.Size
            End If

            ' The configuration is written on every real exit, not only when the window values
            ' changed.
            Core.myAIMConfig.SaveToFile()

            MyBase.OnClosing(e)
        End If
    End Sub

    ''' <summary>
    ''' The reverse of SetOffline: it enables the menus that need a signed-in user, disables Sign
    ''' In, and labels the tray icon with the full screen name.
    ''' </summary>
    Private Sub SetOnline()
        Notify.Icon = CType(Core.GraphicResources.GetObject("tray_online"), System.Drawing.Icon)
        Notify.Text = MainSocket.User.FullScreenName

        FileMenuSignIn.Enabled = False
        FileMenuSignOut.Enabled = True
        FileMenuMyStatus.Enabled = True
        FileMenuConfiguration.Enabled = True
        BuddyMenu.Enabled = True

        TrayMenuMyStatus.Enabled = True
        TrayMenuSignOut.Enabled = True
        TrayMenuSignIn.Enabled = False
    End Sub

    Private Sub SetOffline()
        Try
            ' A missing tray_offline resource leaves the tray without an icon rather than failing,
            ' which matters because the constructor calls this.
            Notify.Icon = CType(Core.GraphicResources.GetObject("tray_offline"), System.Drawing.Icon)
        Catch ex As Exception
            '  Do nothing, just no icon.
        End Try

        Notify.Text = "MyAIM b0.1"

        FileMenuSignIn.Enabled = True
        FileMenuSignOut.Enabled = False
        FileMenuMyStatus.Enabled = False
        FileMenuConfiguration.Enabled = False
        BuddyMenu.Enabled = False

        TrayMenuMyStatus.Enabled = False
        TrayMenuSignOut.Enabled = False
        TrayMenuSignIn.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the status display and tray from the user's away flag. When away, it shows the name
    ''' of the stored CurrentAwayMessage, or plain "Away" if none is stored, and the tray text
    ''' becomes for example "Name (Lunch)".
    ''' </summary>
    Private Sub UpdateMyStatus()
        Me.StatusDisplay.ScreenName = MainSocket.User.FullScreenName
        If (MainSocket.User.UserAway) Then
            Dim CurrentAwayMessage As AwayMessage = CType(MainSocket.User.GetObject("CurrentAwayMessage"), AwayMessage)

            Notify.Icon = CType(Core.GraphicResources.GetObject("tray_away"), System.Drawing.Icon)

            If CurrentAwayMessage Is Nothing Then
                StatusDisplay.StatusMessage = "Away"
            Else
                StatusDisplay.StatusMessage = CurrentAwayMessage.MessageName
            End If

            Notify.Text = MainSocket.User.FullScreenName & " (" & StatusDisplay.StatusMessage & ")"
        Else
            Notify.Icon = CType(Core.GraphicResources.GetObject("tray_online"), System.Drawing.Icon)
            Notify.Text = MainSocket.User.FullScreenName

            StatusDisplay.StatusMessage = "Online"
        End If
    End Sub

#Region " Tray "

    Private Sub SendToTray()
        PreviousWindowState = Me.WindowState
        Me.WindowState = FormWindowState.Minimized
        ' Hide, not ShowInTaskbar: changing that recreates the window, and Mono then loads it again.
        ' Hiding makes Mono anchor the children anew from their bounds, and a hidden offline view
        ' has missed any resize since, so it is laid out once first.
        If Not OfflineView.Visible Then
            OfflineView.Show()
            OfflineView.Hide()
        End If
        Me.Hide()
    End Sub

    Private Sub RestoreFromTray()
        ' Acts only when the form is hidden, so a double-click on the tray while the window is
        ' showing leaves its state alone.
        If Not Me.Visible Then
            Me.Show()
            Me.WindowState = PreviousWindowState
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sets the offline view to Disconnecting, asks the socket to disconnect, closes every
    ''' conversation window and sets both JustOnline flags back to True, ready for the next sign-in.
    ''' </summary>
    Private Sub Logout()
        OfflineView.SetStatus(ConnectionStatus.Disconnecting)

        MainSocket.Disconnect()

        ' Keys are copied to an array first because closing a window raises Closed, whose
        ' CloseWindow handler removes that key from ConvoWindowList; removing keys while
        ' enumerating the live Keys collection would break the loop. With no windows the array is
        ' empty and the loop does nothing.
        Dim arrayKeyCollection(ConvoWindowList.Count - 1) As String

        ConvoWindowList.Keys.CopyTo(arrayKeyCollection, 0)
        For Each Key As String In arrayKeyCollection
            ConvoWindowList.Item(Key).Close()
        Next

        Me.JustOnline = True
        List.JustOnline = True

        SetOffline()
    End Sub

    ''' <summary>
    ''' The offline view is updated for every status, and then each step of the sign-in changes the
    ''' form.
    ''' </summary>
    Private Sub UpdateConnectionStatus(ByVal e As ConnectionStatusEventArgs)
        OfflineView.SetStatus(e.StatusCode)

        Select Case e.StatusCode

            Case ConnectionStatus.Offline
                SetOffline()
                Me.Disconnected(e.ErrorArgs)
                ' During ExitApp this is where the form finally closes, now passing OnClosing's
                ' CanExit check.
                If Me.CanExit Then
                    Me.Close()
                End If

            Case ConnectionStatus.Authorizing
                ' Both sign-in and sign-out stay off while credentials are checked; sign-out comes
                ' back at SendingBuddyList.
                Me.FileMenuSignIn.Enabled = False
                Me.FileMenuSignOut.Enabled = False

            Case ConnectionStatus.Authorized
                LoadAwayList()

            Case ConnectionStatus.SendingBuddyList
                ' JustOnline stays True for both the form and List until JustOnlineTimer fires,
                ' marking the buddy list as still loading.
                Me.JustOnline = True
                JustOnlineTimer.Start()
                SetOnline()
                List.LoadBuddyList(MainSocket.User.SSI)

                ' With SaveAwayStatus on and the user still marked away, the stored current away
                ' message is sent again; otherwise the user is set back from away.
                If Core.myAIMConfig.SaveAwayStatus Then
                    If (MainSocket.User.IsAway) Then
                        MainSocket.SetAwayMessage(MainSocket.User.GetString("CurrentAwayMessage"))
                    Else
                        Me.ReturnFromAway()
                    End If
                Else
                    Me.ReturnFromAway()
                End If

                Me.FileMenuSignOut.Enabled = True

        End Select
    End Sub

#Region " Away "

    Private AwayMessages As AwayMessageCollection

    ''' <summary>
    ''' Runs at Authorized, before the buddy list arrives. A user with no stored collection gets an
    ''' empty one, so the menu code never meets Nothing.
    ''' </summary>
    Private Sub LoadAwayList()
        AwayMessages = CType(MainSocket.User.GetObject("AwayMessages"), AwayMessageCollection)

        ' Initialize away messages due to bug.
        If AwayMessages Is Nothing Then
            AwayMessages = New AwayMessageCollection()
        End If

        UpdateAwayMessages()
    End Sub

    ' <summary>
    ' Copy away messages to the various menus.
    ' </summary>
    Private Sub UpdateAwayMessages()
        ' Three separate items are built for each message, one per menu. Every item is inserted at
        ' index 3, so the menus list the messages in reverse order of AwayMessages.Values: A, B, C
        ' show as C, B, A.
        ClearAwayMessages()

        Dim aw As AwayMessage
        For Each aw In AwayMessages.Values
            Dim newMenuItem As New AwayMenuItem(aw)
            AddHandler newMenuItem.ItemClicked, AddressOf SetAway
            AwayMenu.MenuItems.Add(3, newMenuItem)

            Dim fileMenuItem As New AwayMenuItem(aw)
            AddHandler fileMenuItem.ItemClicked, AddressOf SetAway
            FileMenuMyStatus.MenuItems.Add(3, fileMenuItem)

            Dim trayMenuItem As New AwayMenuItem(aw)
            AddHandler trayMenuItem.ItemClicked, AddressOf SetAway
            TrayMenuMyStatus.MenuItems.Add(3, trayMenuItem)
        Next aw
    End Sub

    ''' <summary>
    ''' Relies on the three menus sharing one layout: fixed entries at indices 0 to 2, the away
    ''' items from index 3, then a "-" separator. Items at index 3 are removed from all three menus
    ''' until the separator reaches index 3 in AwayMenu; with no away items the loop does not run.
    ''' </summary>
    Private Sub ClearAwayMessages()
        ' Find and remove all away menu items
        Dim menuItem As MenuItem = AwayMenu.MenuItems(3)

        Do While menuItem.Text <> "-"
            AwayMenu.MenuItems.RemoveAt(3)
            FileMenuMyStatus.MenuItems.RemoveAt(3)
            TrayMenuMyStatus.MenuItems.RemoveAt(3)

            menuItem = AwayMenu.MenuItems(3)
        Loop
    End Sub

    ''' <summary>
    ''' Sends the message text to the server, stores the AwayMessage object as CurrentAwayMessage so
    ''' UpdateMyStatus can show its name, and then sets the away flag.
    ''' </summary>
    Private Sub SetAway(ByRef message As AwayMessage)
        MainSocket.SetAwayMessage(message.Message)
        MainSocket.User.SetData("CurrentAwayMessage", message)
        MainSocket.User.UserAway = True
    End Sub

    ''' <summary>
    ''' Sending an empty away message clears the away state on the server; CurrentAwayMessage is
    ''' left as stored.
    ''' </summary>
    Private Sub ReturnFromAway()
        MainSocket.SetAwayMessage("")
        MainSocket.User.UserAway = False
    End Sub

#End Region

#Region " Errors "

    ''' <summary>
    ''' Shows one error box built from the error type and code; when no error arguments are given,
    ''' nothing is shown. Authorization errors share one lead sentence, with the reason appended
    ''' after it.
    ''' </summary>
    Private Sub Disconnected(ByVal e As ErrorEventArgs)
        Dim ErrorText As String

        If Not (e Is Nothing) Then

            Select Case e.ErrorType

                Case ConnectionErrorType.Connection
                    Select Case e.ErrorCode

                        Case ConnectionError.ReadError
                            ErrorText = "Lost connection to server: Read Error."

                        Case ConnectionError.CouldNotConnect
                            ErrorText = "Unable to connect to server: " & e.Message & " (" & e.MinorErrorCode & ")"

                        Case ConnectionError.LostConnection
                            ErrorText = "Lost connection to server: " & e.Message & " (" & e.MinorErrorCode & ")"
                    End Select

                Case ConnectionErrorType.Authorizing
                    ErrorText = "Unable to sign you in under the selected Screen Name. "

                    Select Case e.ErrorCode

                        Case AIMErrorCode.InvalidNamePass
                            ErrorText &= "Invalid Screen Name or password."

                        Case AIMErrorCode.ServiceTempUnavaliable
                            ErrorText &= "Service temporarily unavaliable."

                        Case AIMErrorCode.UnknownOrGeneralError
                            ErrorText &= "Unknown error."

                        Case AIMErrorCode.IncorrectNamePass
                            ErrorText &= "Incorrect Screen Name or password."

                        Case AIMErrorCode.MismatchNamePass
                            ErrorText &= "Mismatch Screen Name or password."

                        Case AIMErrorCode.InternalClientError
                            ErrorText &= "Internal client error. It is possible that AOL changed the aurtorization method." & ControlChars.NewLine & _
                                "Please check the myAIM website for a newer version."

                        Case AIMErrorCode.InvalidAccountError
                            ErrorText &= "This account is invalid."

                        Case AIMErrorCode.DeletedAccount
                            ErrorText &= "This account was deleted by AOL."

                        Case AIMErrorCode.AccountSuspended
                            ErrorText &= "Your account was suspended temporarily by AOL."

                        Case AIMErrorCode.ServiceTempUnavaliable2
                            ErrorText &= "Your account is temporarily unavaliable."

                        Case AIMErrorCode.RateLimitExceeded
                            ErrorText &= "You are trying to connect too fast. Please wait a few minutes and try again."

                        Case AIMErrorCode.OldVersion
                            ErrorText &= "AOL barred access to this version of myAIM. Please check the myAIM website for a newer version."
                    End Select
            End Select

            MessageBox.Show(ErrorText, "Disconnected", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

#Region " Conversation Windows "

    ''' <summary>
    ''' Keyed by buddy screen name, so there is at most one conversation window per screen name;
    ''' CloseWindow removes the entry when that window closes.
    ''' </summary>
    Private ConvoWindowList As New ConvoWindowCollection

    Public Sub OpenWindow(ByRef SendTo As Connection.SSI.BuddyRecord) Handles List.OpenWindow
        Dim ConvoWindow As ConvoWindow = GetWindow(SendTo)

        ConvoWindow.Show()
        ConvoWindow.Activate()
    End Sub

    Public Sub CloseWindow(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The key comes from the closing window's own buddy, matching the key GetWindow added.
        ConvoWindowList.Remove(CType(sender, ConvoWindow).WindowBuddy.ScreenName)
    End Sub

    Public Sub ConvoWindowAddBuddy(ByRef Buddy As Connection.SSI.BuddyRecord)
        List.ShowEditor(Buddy.ScreenName)
    End Sub

    Public Sub OutboundMessage(ByRef message As Connection.Message)
        MainSocket.SendMessage(message)
    End Sub

    Public Sub ReportMessage(ByVal e As Connection.InboundMessageEventArgs)
        Dim ConvoWindow As ConvoWindow = GetWindow(e.MessageFrom)

        ConvoWindow.Show()
        ' Unlike OpenWindow, this does not call Activate on the window.
        ConvoWindow.AddMessage(e.InboundMessage)
    End Sub

    Private Function ExistsWindow(ByRef user As Connection.SSI.BuddyRecord) As Boolean
        Return ConvoWindowList.Contains(user.ScreenName)
    End Function

    Private Function ExistsWindow(ByRef screenName As String) As Boolean
        Return ConvoWindowList.Contains(screenName)
    End Function

    ''' <summary>
    ''' A new window is wired up and registered only when none exists for the screen name; otherwise
    ''' the stored one is returned. Two messages from the same buddy therefore land in one window,
    ''' and its handlers are attached once.
    ''' </summary>
    Private Function GetWindow(ByRef buddy As Connection.SSI.BuddyRecord) As ConvoWindow
        Dim ConvoWindow As New ConvoWindow

        If Not (ExistsWindow(buddy)) Then
            ConvoWindow.WindowUser = MainSocket.User
            ConvoWindow.WindowBuddy = buddy

            AddHandler ConvoWindow.Closed, AddressOf CloseWindow
            AddHandler ConvoWindow.SendMessage, AddressOf OutboundMessage
            AddHandler ConvoWindow.AddBuddy, AddressOf ConvoWindowAddBuddy

            ConvoWindowList.Add(buddy.ScreenName, ConvoWindow)
        Else
            ConvoWindow = ConvoWindowList(buddy.ScreenName)
        End If

        Return ConvoWindow
    End Function

#End Region

    ''' <summary>
    ''' Ends the loading period started at SendingBuddyList; stopping the timer makes it fire once
    ''' per sign-in.
    ''' </summary>
    Private Sub JustOnlineTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles JustOnlineTimer.Elapsed
        Me.JustOnline = False
        List.JustOnline = False
        Me.JustOnlineTimer.Stop()
    End Sub

    ''' <summary>
    ''' CanExit is set before signing out, so the Offline status that follows closes the form
    ''' instead of sending it to the tray.
    ''' </summary>
    Private Sub ExitApp()
        CanExit = True
        Logout()
    End Sub

    Private Sub FileMenuConfigurationClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenuConfiguration.Click
        ' ConfigScreen receives the form's own AwayMessages collection. After the dialog, the
        ' collection is stored back on the user and the menus are rebuilt, so any edits take
        ' effect.
        Dim Config As New ConfigScreen(Me.AwayMessages, False)
        Config.ShowDialog()

        Core.MainSocket.User.SetData("AwayMessages", Me.AwayMessages)
        Me.UpdateAwayMessages()
    End Sub

    Private Sub FileMenuEditAway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileMenuEditAway.Click, TrayMenuEditAway.Click, AwayMenuEditMessages.Click
        ' Works the same way as the Configuration item: it edits the same collection, stores it on
        ' the user and rebuilds the menus.
        Dim Config As New ConfigScreen(Me.AwayMessages, True)
        Config.ShowDialog()

        Core.MainSocket.User.SetData("AwayMessages", Me.AwayMessages)
        Me.UpdateAwayMessages()
    End Sub
End Class
