' Shows a server-stored buddy list as a tree: one node per group record, each buddy under its
' group while online, and one shared offline group at the bottom holding every offline buddy.
' LoadBuddyList builds the tree from an SSIData snapshot and subscribes each buddy record's
' StatusChanged event. UpdateStatus then moves nodes between their group and the offline group and
' plays sounds. Add, remove and rename requests go out through MainSocket with a callback; each
' callback marshals to the matching Complete method, which updates the tree and any open editor
' window. Records and nodes point at each other through their Tag values, and UpdateStatus and the
' Complete methods rely on that link.
Imports Connection.SSI
Public Class BuddyList
    Private Const StoredUserDir = "\users\"
    Private Const StoredUserLogsDir = "\logs\"
    ''' <summary>
    ''' Starts True. While True, UpdateStatus expands the group of any online buddy and plays no
    ''' sign-in or sign-out sounds. This keeps the first load from sounding once per buddy. Changed
    ''' only through JustOnline.
    ''' </summary>
    Private BuddyListJustOnline As Boolean = True
    ''' <summary>
    ''' Nothing while no editor is open. The Handles clauses below wire its AddBuddy, NewGroup and
    ''' Closed events to this list.
    ''' </summary>
    Private WithEvents NewBuddyWindow As BuddyListEditor
    ''' <summary>
    ''' Built without a record. It is cleared and re-added last on every load, and the right-click
    ''' menu never opens for it.
    ''' </summary>
    Private OfflineGroup As New GroupNode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' The image is loaded from the img folder relative to the current directory on every
        ' paint. It is drawn unscaled, 100 pixels from the right edge and 200 from the bottom.
        pevent.Graphics.DrawImageUnscaled(Image.FromFile(IO.Path.Combine("img", "buddylistbg.gif")), Me.Width - 100, Me.Height - 200)
    End Sub

#Region "Item events"
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Console.WriteLine(e.Clicks)
        ' The node under the cursor becomes the selection even on a right click, or Nothing on
        ' empty space. The context-menu handlers below act on SelectedNode and depend on this. The
        ' type checks are exact matches, so a subclass of BuddyNode or GroupNode would match
        ' neither branch.
        Dim Item As TreeNode = Me.GetNodeAt(e.X, e.Y)
        Me.SelectedNode = Item
        If Not Item Is Nothing Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Item.GetType Is GetType(BuddyNode) Then
                    If e.Clicks = 2 Then
                        RaiseEvent OpenWindow(CType(Item.Tag, Connection.SSI.BuddyRecord))
                    End If
                ElseIf Item.GetType Is GetType(GroupNode) Then
                    Item.Toggle()
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                If Item.GetType Is GetType(BuddyNode) Then
                    BuddyMenu.Show(Me, New Point(e.X, e.Y))
                ElseIf Item.GetType Is GetType(GroupNode) Then
                    If Not (Item Is OfflineGroup) Then
                        GroupMenu.Show(Me, New Point(e.X, e.Y))
                    End If
                End If
            End If
        End If
        ' The base handler runs after the custom handling, so its own selection and mouse events
        ' still fire.
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        MyBase.OnMouseHover(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
    End Sub
#End Region

#Region "Node events"
    Protected Overrides Sub OnBeforeExpand(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        ' Image 0 marks an expanded group. Setting the selected image too keeps the icon from
        ' changing when the node is selected.
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub

    Protected Overrides Sub OnBeforeCollapse(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        ' Image 1 marks a collapsed group, mirroring OnBeforeExpand.
        e.Node.ImageIndex = 1
        e.Node.SelectedImageIndex = 1
    End Sub
#End Region

#Region "Buddy List Commands"
    Private Sub RemoveBuddyCallback(ByVal result As Integer, ByVal item As Object)
        ' Invoke runs the Complete method on the control's thread with the same result and item,
        ' and blocks the caller until it returns. The four callbacks below work the same way, so
        ' tree changes never run on whatever thread MainSocket calls back on.
        Me.Invoke(New Connection.SSIEditResultCallbackHandler(AddressOf RemoveBuddyComplete), New Object() {result, item})
    End Sub
    Private Sub AddBuddyCallback(ByVal result As Integer, ByVal item As Object)
        Me.Invoke(New Connection.SSIEditResultCallbackHandler(AddressOf AddBuddyComplete), New Object() {result, item})
    End Sub
    Private Sub AddGroupCallback(ByVal result As Integer, ByVal item As Object)
        Me.Invoke(New Connection.SSIEditResultCallbackHandler(AddressOf AddGroupComplete), New Object() {result, item})
    End Sub
    Private Sub RemoveGroupCallback(ByVal result As Integer, ByVal item As Object)
        Me.Invoke(New Connection.SSIEditResultCallbackHandler(AddressOf RemoveGroupComplete), New Object() {result, item})
    End Sub
    Private Sub RenameGroupCallback(ByVal result As Integer, ByVal item As Object)
        Me.Invoke(New Connection.SSIEditResultCallbackHandler(AddressOf RenameGroupComplete), New Object() {result, item})
    End Sub
#End Region

#Region "Buddy List Event Handlers"
    Public Sub StatusChanged(ByVal sender As Connection.SSI.BuddyRecord)
        ' Subscribed in CreateBuddyNode. Marshals the record to the UpdateStatus overload that
        ' takes a BuddyRecord.
        Me.Invoke(New Connection.BuddyStatusChangedHandler(AddressOf UpdateStatus), New Object() {sender})
    End Sub
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Win32 SendMessage is bound to the treeview's own handle in ScrollToTop. It is synchronous,
    ''' so the scroll is done before ScrollToTop returns.
    ''' </summary>
    Private Declare Function WinMessage Lib "User32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
#End Region

    Public Sub ScrollToTop()
        WinMessage(Me.Handle, &H115, &H5, 0) 'Windows message to scroll to top of treeview
    End Sub

    Public Sub LoadBuddyList(ByRef data As Connection.SSI.SSIData)
        ' The snapshot is kept so RemoveGroupComplete can rebuild from it and ShowEditor can hand
        ' its Master to the editor.
        BuddyData = data
        ' UpdateStatus nests its own BeginUpdate/EndUpdate pairs inside this one. The TreeView
        ' counts these calls, so redraw resumes only at the outer EndUpdate.
        Me.BeginUpdate()
        Me.Nodes.Clear()
        OfflineGroup.Nodes.Clear()
        For Each Group As GroupRecord In data.Master.Groups
            Dim GroupNode As GroupNode = CreateGroupNode(Group)
            For Each Buddy As Connection.SSI.BuddyRecord In Group.Buddies
                Dim BuddyNode As BuddyNode = CreateBuddyNode(Buddy)
                ' Every buddy first goes under its own group. UpdateStatus then moves offline ones
                ' into OfflineGroup, before the group node is even in the tree.
                GroupNode.AddBuddy(BuddyNode)
                UpdateStatus(BuddyNode)
            Next
            Me.Nodes.Add(GroupNode)
        Next
        ' Added after all groups so the offline group is the last root node.
        Me.Nodes.Add(OfflineGroup)
        Me.EndUpdate()
        ' Runs after EndUpdate, so groups start expanded whatever UpdateStatus did.
        Me.ExpandAll()
        Me.ScrollToTop()
    End Sub

    Public Sub AddBuddy(ByVal group As UInt16, ByVal screenName As String) Handles NewBuddyWindow.AddBuddy
        ' Handles the editor's AddBuddy event with a group ID. The tree only changes if
        ' AddBuddyComplete reports success.
        MainSocket.AddBuddy(screenName, group, New Connection.SSIEditResultCallbackHandler(AddressOf AddBuddyCallback))
    End Sub
    Public Sub AddGroup(ByVal name As String)
        ' An empty name sends nothing and shows no message. A Nothing name throws on Length.
        If name.Length > 0 Then
            MainSocket.AddGroup(name, New Connection.SSIEditResultCallbackHandler(AddressOf AddGroupCallback))
        End If
    End Sub
    Public Sub RemoveBuddy(ByVal buddy As Connection.SSI.BuddyRecord)
        MainSocket.RemoveBuddy(buddy, New Connection.SSIEditResultCallbackHandler(AddressOf RemoveBuddyCallback))
    End Sub
    Public Sub RemoveGroup(ByVal group As Connection.SSI.GroupRecord)
        MainSocket.RemoveGroup(group, New Connection.SSIEditResultCallbackHandler(AddressOf RemoveGroupCallback))
    End Sub
    Public Sub RenameGroup(ByVal group As Connection.SSI.GroupRecord, ByVal newName As String)
        If newName.Length > 0 Then
            MainSocket.RenameGroup(group, newName, New Connection.SSIEditResultCallbackHandler(AddressOf RenameGroupCallback))
        End If
    End Sub

#Region "Buddy list UI"
    Public Function CreateBuddyNode(ByVal buddy As Connection.SSI.BuddyRecord) As BuddyNode
        Dim node As BuddyNode = New BuddyNode(buddy)
        ' A reload makes new nodes for the same records, which keep one handler.
        RemoveHandler buddy.StatusChanged, AddressOf StatusChanged
        ' RemoveHandler on a handler that is not attached does nothing, so the first load
        ' subscribes normally.
        AddHandler buddy.StatusChanged, AddressOf StatusChanged
        Return node
    End Function
    Public Function CreateGroupNode(ByVal group As Connection.SSI.GroupRecord) As GroupNode
        Return New GroupNode(group)
    End Function
    Public Sub UpdateStatus(ByVal node As BuddyNode)
        Me.UpdateStatus(node.Tag)
    End Sub
    Public Sub UpdateStatus(ByVal sender As Connection.SSI.BuddyRecord)
        ' Events for a record flagged removed are ignored, so its node is neither relabelled nor
        ' moved back into a group.
        If sender.IsRemoved Then
            Exit Sub
        End If

        ' The record's Tag must hold its BuddyNode. Another type makes the cast throw, and Nothing
        ' fails on the next line.
        Dim Buddy As BuddyNode = CType(sender.Tag, BuddyNode)
        Buddy.Text = sender.FullScreenName
        If sender.IsOnline Then
            ' The target group node comes from the group record's Tag.
            If Buddy.Group Is OfflineGroup Then
                Me.BeginUpdate()
                OfflineGroup.Nodes.Remove(Buddy)
                CType(sender.Group.Tag, GroupNode).AddBuddy(Buddy)
                Me.EndUpdate()
            End If

            ' This runs on every online event while the flag is set, even when the buddy was
            ' already online.
            If BuddyListJustOnline = True Then        'Expand if user signed on during this session
                Buddy.Group.Expand()
            End If

            ' Sounds only on a real change: WasOnline False with IsOnline True gives the sign-in
            ' sound. Example: WasOnline False, JustOnline False, PlayEventSounds True plays
            ' SigninSound. Any True JustOnline mutes it.
            If (sender.WasOnline = False And JustOnline = False And myAIMConfig.PlayEventSounds = True) Then        'Play sound (if configured)
                PlayWave(myAIMConfig.SigninSound)
            End If

        Else    'This guy is offline
            If Not Buddy.Group Is OfflineGroup Then
                Me.BeginUpdate()
                ' The node leaves through its group's RemoveBuddy but enters OfflineGroup.Nodes
                ' directly, not through AddBuddy.
                Buddy.Group.RemoveBuddy(Buddy)
                OfflineGroup.Nodes.Add(Buddy)
                Me.EndUpdate()
            End If

            ' Mirrors the sign-in rule: only a buddy that was online and now is not triggers
            ' SignoutSound.
            If (sender.WasOnline = True And JustOnline = False And myAIMConfig.PlayEventSounds = True) Then
                PlayWave(myAIMConfig.SignoutSound)
            End If

        End If

        ' Runs after any move, so the node's own display reflects the new state.
        Buddy.UpdateStatus()
    End Sub
#End Region

#Region "Buddy list Event Callbacks"
    ''' <summary>
    ''' On success the new record gets a node and a status subscription, and goes under its group.
    ''' UpdateStatus then moves it to the offline group if needed. Each listed failure only shows a
    ''' message, and any other result code does nothing.
    ''' </summary>
    Private Sub AddBuddyComplete(ByVal result As Integer, ByVal item As Object)
        Dim Buddy As Connection.SSI.BuddyRecord = CType(item, Connection.SSI.BuddyRecord)
        Select Case result
            Case Connection.SSIEditResult.Success
                Dim ui As BuddyNode = Me.CreateBuddyNode(Buddy)
                CType(Buddy.Group.Tag, GroupNode).AddBuddy(ui)
                Me.UpdateStatus(ui)
                MessageBox.Show(Buddy.FullScreenName & " added successfully.", "Add new buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Connection.SSIEditResult.BuddyExists
                MessageBox.Show("Unable to add " & Buddy.FullScreenName & " to your list because this item already exists.", "Add new buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Connection.SSIEditResult.ScreenNameInvalid
                MessageBox.Show("Unable to add " & Buddy.FullScreenName & " to your list because it is invalid.", "Add new buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Connection.SSIEditResult.ListLimitReached
                MessageBox.Show("Unable to add " & Buddy.FullScreenName & " to your list because your list is full.", "Add new buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Connection.SSIEditResult.CantAddICQContact
                MessageBox.Show("Unable to add ICQ contact to an AIM list.", "Add new buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Connection.SSIEditResult.RequiresAuthorization
                MessageBox.Show("Unable to add " & Buddy.FullScreenName & " to your list because it requires authorization.", "Add new buddy", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub
    ''' <summary>
    ''' Failures are dropped silently. On success the new group node is appended, then the offline
    ''' group is taken out and re-added so it stays last.
    ''' </summary>
    Private Sub AddGroupComplete(ByVal result As Integer, ByVal item As Object)
        If result = Connection.SSIEditResult.Success Then
            Dim group As Connection.SSI.GroupRecord = CType(item, Connection.SSI.GroupRecord)
            Me.BeginUpdate()
            Me.Nodes.Add(Me.CreateGroupNode(group))
            Me.Nodes.Remove(OfflineGroup)
            Me.Nodes.Add(OfflineGroup)
            Me.EndUpdate()
            If Not Me.NewBuddyWindow Is Nothing Then
                Me.NewBuddyWindow.AddGroup(group)
            End If
        End If
    End Sub
    ''' <summary>
    ''' ui.Group is whichever group holds the node, so this also works while the buddy sits in the
    ''' offline group.
    ''' </summary>
    Private Sub RemoveBuddyComplete(ByVal result As Integer, ByVal state As Object)
        If result <> Connection.SSIEditResult.Success Then
            Exit Sub
        End If
        Dim Buddy As Connection.SSI.BuddyRecord = CType(state, Connection.SSI.BuddyRecord)
        Dim ui As BuddyNode = CType(Buddy.Tag, BuddyNode)
        ui.Group.RemoveBuddy(ui)
    End Sub
    Private Sub RemoveGroupComplete(ByVal result As Integer, ByVal state As Object)
        If result = Connection.SSIEditResult.Success Then
            ' Rebuilds the whole tree from the kept snapshot, so the group's buddies disappear
            ' with it and offline nodes are regrouped.
            LoadBuddyList(BuddyData)
            If Not Me.NewBuddyWindow Is Nothing Then
                Me.NewBuddyWindow.RemoveGroup(CType(state, Connection.SSI.GroupRecord))
            End If
        End If
    End Sub
    Private Sub RenameGroupComplete(ByVal result As Integer, ByVal state As Object)
        If result <> Connection.SSIEditResult.Success Then
            Exit Sub
        End If
        Dim group As Connection.SSI.GroupRecord = CType(state, Connection.SSI.GroupRecord)
        ' The group node is reached through the record's Tag, like buddy nodes in UpdateStatus.
        Dim ui As GroupNode = CType(group.Tag, GroupNode)
        ui.OnlineCount = ui.OnlineCount 'Updates the text of the group (with online counts)
        If Not Me.NewBuddyWindow Is Nothing Then
            Me.NewBuddyWindow.RenameGroup(group)
        End If
    End Sub
#End Region

#Region "Editor Code"
    ''' <summary>
    ''' An editor that is already open is reused as it is. A new one preselects the group of the
    ''' selected group node or buddy node, or none when nothing is selected.
    ''' </summary>
    Public Sub ShowEditor(ByVal screenName As String)
        If Me.NewBuddyWindow Is Nothing Then
            If Not Me.SelectedNode Is Nothing Then
                If Me.SelectedNode.GetType Is GetType(GroupNode) Then
                    Me.NewBuddyWindow = New BuddyListEditor(Me.BuddyData.Master, CType(Me.SelectedNode, GroupNode).Tag.GroupID)
                ElseIf Me.SelectedNode.GetType Is GetType(BuddyNode) Then
                    Me.NewBuddyWindow = New BuddyListEditor(Me.BuddyData.Master, CType(Me.SelectedNode, BuddyNode).Tag.GroupID)
                End If
            Else
                Me.NewBuddyWindow = New BuddyListEditor(Me.BuddyData.Master)
            End If
        End If
        ' ShowEditor("") clears the screen name field. A name passed in pre-fills it.
        Me.NewBuddyWindow.ScreenName = screenName
        Me.NewBuddyWindow.Show()
        Me.NewBuddyWindow.Activate()
    End Sub
#End Region


#Region "Context menu click events"
    Private Sub BuddyMenuRemoveBuddyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuddyMenuRemoveBuddy.Click
        ' SelectedNode was set by OnMouseDown before the menu opened, so it is the buddy that was
        ' right-clicked.
        If MessageBox.Show("Are you sure you want to remove " & Me.SelectedNode.Text & " from your buddy list?", "Remove buddy", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.RemoveBuddy(CType(Me.SelectedNode.Tag, Connection.SSI.BuddyRecord))
        End If
    End Sub

    Private Sub MenuAddBuddyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuddyMenuAddBuddy.Click, GroupMenuAddBuddy.Click
        Me.ShowEditor("")
    End Sub

    Private Sub BuddyMenuSendMessageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuddyMenuSendMessage.Click
        RaiseEvent OpenWindow(CType(Me.SelectedNode.Tag, Connection.SSI.BuddyRecord))
    End Sub

    Private Sub GroupMenuRemoveGroupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupMenuRemoveGroup.Click
        If MessageBox.Show("Are you sure you want to remove this group and all buddies that it contains from your buddy list?", "Remove group", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' The tree changes only once RemoveGroupComplete reports success.
            Me.RemoveGroup(CType(Me.SelectedNode, GroupNode).Tag)
        End If
    End Sub

    Private Sub NewBuddyWindowNewGroup(ByVal name As String) Handles NewBuddyWindow.NewGroup
        ' Unlike AddGroup there is no length check, so the name goes to MainSocket as given.
        MainSocket.AddGroup(name, New Connection.SSIEditResultCallbackHandler(AddressOf AddGroupCallback))
    End Sub

    Private Sub NewBuddyWindowClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewBuddyWindow.Closed
        ' Dropping the reference makes ShowEditor build a fresh editor next time. It also stops
        ' the Complete methods from updating the closed one.
        Me.NewBuddyWindow = Nothing
    End Sub

    Private Sub GroupMenuNewGroupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupMenuNewGroup.Click
        ' Forms shown with ShowDialog are not disposed on close, hence the Dispose call after the
        ' dialog.
        Dim Window As New GroupNameWindow
        If Window.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.AddGroup(Window.GroupName)
        End If
        Window.Dispose()
    End Sub

    Private Sub GroupMenuRenameGroupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupMenuRenameGroup.Click
        Dim SelectedGroup As Connection.SSI.GroupRecord = CType(Me.SelectedNode, GroupNode).Tag
        Dim Window As New GroupNameWindow(SelectedGroup.Name)
        If Window.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' An unchanged name sends no request. RenameGroup also drops an empty one.
            If Window.GroupName <> SelectedGroup.Name Then
                Me.RenameGroup(SelectedGroup, Window.GroupName)
            End If
        End If
        Window.Dispose()
    End Sub

    Private Sub BuddyMenuShowLogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuddyMenuShowLog.Click
        Try
            ' Process.Start opens the file with its default program. Any failure, such as a
            ' missing log, is caught and reported as a missing log file.
            Process.Start(Application.StartupPath & StoredUserDir & MainSocket.User.ScreenName & StoredUserLogsDir & CType(Me.SelectedNode, BuddyNode).Tag.ScreenName & ".txt")
        Catch x As Exception
            MessageBox.Show("Unable to open log file for " & CType(Me.SelectedNode, BuddyNode).Tag.FullScreenName & ". This buddy might not have a log file yet.", "Open Log", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Buddy List Properties"
    ''' <summary>
    ''' Shared by LoadBuddyList, RemoveGroupComplete and ShowEditor. Setting it through Buddies does
    ''' not rebuild the tree.
    ''' </summary>
    Private BuddyData As Connection.SSI.SSIData
    Public Property Buddies() As Connection.SSI.SSIData
        Get
            Return Me.BuddyData
        End Get
        Set(ByVal Value As Connection.SSI.SSIData)
            Me.BuddyData = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by UpdateStatus to decide on expanding groups and playing sounds.
    ''' </summary>
    Public Property JustOnline() As Boolean
        Get
            Return Me.BuddyListJustOnline
        End Get
        Set(ByVal Value As Boolean)
            Me.BuddyListJustOnline = Value
        End Set
    End Property

    ''' <summary>
    ''' Raised on a double click on a buddy and by the Send message menu item, with the record taken
    ''' from the node's Tag.
    ''' </summary>
    Public Event OpenWindow(ByRef SendTo As Connection.SSI.BuddyRecord)
#End Region


End Class
