Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Mono's NotifyIcon(components) does not join the container, so it is disposed here;
            ' left to its finalizer at shutdown, it spins or crashes taking the icon away.
            Notify.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents TrayMenuSeparator1 As System.Windows.Forms.MenuItem
    Private WithEvents MainFormMenu As System.Windows.Forms.MainMenu
    Private WithEvents Notify As System.Windows.Forms.NotifyIcon
    Private WithEvents JustOnlineTimer As System.Timers.Timer
    Private WithEvents TrayMenu As System.Windows.Forms.ContextMenu
    Private WithEvents ConnectionStatusBar As System.Windows.Forms.StatusBarPanel

    Private WithEvents BottomStatusBar As System.Windows.Forms.StatusBar
    Private WithEvents OfflineView As GraphicalInterface.OfflinePanel
    Private WithEvents TrayMenuRestore As System.Windows.Forms.MenuItem
    Private WithEvents TrayMenuExit As System.Windows.Forms.MenuItem
    Private WithEvents AwayMenu As System.Windows.Forms.ContextMenu
    Private WithEvents menuNewAwayMessage As System.Windows.Forms.MenuItem
    Private WithEvents menuSeparator2 As System.Windows.Forms.MenuItem
    Private WithEvents menuSeparator1 As System.Windows.Forms.MenuItem
    Private WithEvents menuSetStatusOnline As System.Windows.Forms.MenuItem
    Private WithEvents StatusDisplay As GraphicalInterface.StatusPanel
    Private WithEvents FileMenu As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuSignIn As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuSignOut As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuSeparator1 As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuMyStatus As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuSeparator3 As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuClose As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenu As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenuAddBuddy As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenuSeparator1 As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenuGetBuddyInfo As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuConfiguration As System.Windows.Forms.MenuItem
    Private WithEvents FileMenuSeparator2 As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenuEditBuddyInfo As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenuSeparator2 As System.Windows.Forms.MenuItem
    Private WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Private WithEvents HelpMenuWebsite As System.Windows.Forms.MenuItem
    Private WithEvents HelpMenuSeparator As System.Windows.Forms.MenuItem
    Private WithEvents HelpMenuAbout As System.Windows.Forms.MenuItem
    Private WithEvents BuddyMenuOpenLogs As System.Windows.Forms.MenuItem
    Private WithEvents TrayMenuMyStatus As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuSignIn As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuSignOut As System.Windows.Forms.MenuItem
    Friend WithEvents List As GraphicalInterface.BuddyList
    Friend WithEvents FileMenuNewAway As System.Windows.Forms.MenuItem
    Friend WithEvents FileMenuEditAway As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents FileMenuOnline As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuNewAway As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuEditAway As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuOnline As System.Windows.Forms.MenuItem
    Private WithEvents AwayMenuEditMessages As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainFormMenu = New System.Windows.Forms.MainMenu
        Me.FileMenu = New System.Windows.Forms.MenuItem
        Me.FileMenuSignIn = New System.Windows.Forms.MenuItem
        Me.FileMenuSignOut = New System.Windows.Forms.MenuItem
        Me.FileMenuSeparator1 = New System.Windows.Forms.MenuItem
        Me.FileMenuMyStatus = New System.Windows.Forms.MenuItem
        Me.FileMenuNewAway = New System.Windows.Forms.MenuItem
        Me.FileMenuEditAway = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.FileMenuOnline = New System.Windows.Forms.MenuItem
        Me.FileMenuSeparator2 = New System.Windows.Forms.MenuItem
        Me.FileMenuConfiguration = New System.Windows.Forms.MenuItem
        Me.FileMenuSeparator3 = New System.Windows.Forms.MenuItem
        Me.FileMenuClose = New System.Windows.Forms.MenuItem
        Me.BuddyMenu = New System.Windows.Forms.MenuItem
        Me.BuddyMenuAddBuddy = New System.Windows.Forms.MenuItem
        Me.BuddyMenuSeparator1 = New System.Windows.Forms.MenuItem
        Me.BuddyMenuGetBuddyInfo = New System.Windows.Forms.MenuItem
        Me.BuddyMenuEditBuddyInfo = New System.Windows.Forms.MenuItem
        Me.BuddyMenuSeparator2 = New System.Windows.Forms.MenuItem
        Me.BuddyMenuOpenLogs = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.HelpMenuWebsite = New System.Windows.Forms.MenuItem
        Me.HelpMenuSeparator = New System.Windows.Forms.MenuItem
        Me.HelpMenuAbout = New System.Windows.Forms.MenuItem
        Me.BottomStatusBar = New System.Windows.Forms.StatusBar
        Me.ConnectionStatusBar = New System.Windows.Forms.StatusBarPanel
        Me.Notify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayMenu = New System.Windows.Forms.ContextMenu
        Me.TrayMenuMyStatus = New System.Windows.Forms.MenuItem
        Me.TrayMenuNewAway = New System.Windows.Forms.MenuItem
        Me.TrayMenuEditAway = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.TrayMenuOnline = New System.Windows.Forms.MenuItem
        Me.TrayMenuSignIn = New System.Windows.Forms.MenuItem
        Me.TrayMenuSignOut = New System.Windows.Forms.MenuItem
        Me.TrayMenuSeparator1 = New System.Windows.Forms.MenuItem
        Me.TrayMenuRestore = New System.Windows.Forms.MenuItem
        Me.TrayMenuExit = New System.Windows.Forms.MenuItem
        Me.JustOnlineTimer = New System.Timers.Timer
        Me.OfflineView = New GraphicalInterface.OfflinePanel
        Me.AwayMenu = New System.Windows.Forms.ContextMenu
        Me.menuNewAwayMessage = New System.Windows.Forms.MenuItem
        Me.AwayMenuEditMessages = New System.Windows.Forms.MenuItem
        Me.menuSeparator2 = New System.Windows.Forms.MenuItem
        Me.menuSeparator1 = New System.Windows.Forms.MenuItem
        Me.menuSetStatusOnline = New System.Windows.Forms.MenuItem
        Me.StatusDisplay = New GraphicalInterface.StatusPanel
        Me.List = New GraphicalInterface.BuddyList
        CType(Me.ConnectionStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JustOnlineTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainFormMenu
        '
        Me.MainFormMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenu, Me.BuddyMenu, Me.HelpMenu})
        '
        'FileMenu
        '
        Me.FileMenu.Index = 0
        Me.FileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenuSignIn, Me.FileMenuSignOut, Me.FileMenuSeparator1, Me.FileMenuMyStatus, Me.FileMenuSeparator2, Me.FileMenuConfiguration, Me.FileMenuSeparator3, Me.FileMenuClose})
        Me.FileMenu.Text = "File"
        '
        'FileMenuSignIn
        '
        Me.FileMenuSignIn.Index = 0
        Me.FileMenuSignIn.Text = "Sign In..."
        '
        'FileMenuSignOut
        '
        Me.FileMenuSignOut.Enabled = False
        Me.FileMenuSignOut.Index = 1
        Me.FileMenuSignOut.Text = "Sign Out"
        '
        'FileMenuSeparator1
        '
        Me.FileMenuSeparator1.Index = 2
        Me.FileMenuSeparator1.Text = "-"
        '
        'FileMenuMyStatus
        '
        Me.FileMenuMyStatus.Index = 3
        Me.FileMenuMyStatus.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenuNewAway, Me.FileMenuEditAway, Me.MenuItem3, Me.MenuItem4, Me.FileMenuOnline})
        Me.FileMenuMyStatus.Text = "My Status"
        '
        'FileMenuNewAway
        '
        Me.FileMenuNewAway.Index = 0
        Me.FileMenuNewAway.Text = "New away message..."
        '
        'FileMenuEditAway
        '
        Me.FileMenuEditAway.Index = 1
        Me.FileMenuEditAway.Text = "Edit away messages..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'FileMenuOnline
        '
        Me.FileMenuOnline.Index = 4
        Me.FileMenuOnline.Text = "Online"
        '
        'FileMenuSeparator2
        '
        Me.FileMenuSeparator2.Index = 4
        Me.FileMenuSeparator2.Text = "-"
        '
        'FileMenuConfiguration
        '
        Me.FileMenuConfiguration.Index = 5
        Me.FileMenuConfiguration.Text = "Configuration..."
        '
        'FileMenuSeparator3
        '
        Me.FileMenuSeparator3.Index = 6
        Me.FileMenuSeparator3.Text = "-"
        '
        'FileMenuClose
        '
        Me.FileMenuClose.Index = 7
        Me.FileMenuClose.Text = "Close"
        '
        'BuddyMenu
        '
        Me.BuddyMenu.Index = 1
        Me.BuddyMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BuddyMenuAddBuddy, Me.BuddyMenuSeparator1, Me.BuddyMenuGetBuddyInfo, Me.BuddyMenuEditBuddyInfo, Me.BuddyMenuSeparator2, Me.BuddyMenuOpenLogs})
        Me.BuddyMenu.Text = "Buddies"
        '
        'BuddyMenuAddBuddy
        '
        Me.BuddyMenuAddBuddy.Index = 0
        Me.BuddyMenuAddBuddy.Text = "Add a Buddy..."
        '
        'BuddyMenuSeparator1
        '
        Me.BuddyMenuSeparator1.Index = 1
        Me.BuddyMenuSeparator1.Text = "-"
        '
        'BuddyMenuGetBuddyInfo
        '
        Me.BuddyMenuGetBuddyInfo.Enabled = False
        Me.BuddyMenuGetBuddyInfo.Index = 2
        Me.BuddyMenuGetBuddyInfo.Text = "Get Buddy Info..."
        '
        'BuddyMenuEditBuddyInfo
        '
        Me.BuddyMenuEditBuddyInfo.Enabled = False
        Me.BuddyMenuEditBuddyInfo.Index = 3
        Me.BuddyMenuEditBuddyInfo.Text = "Edit Buddy Information..."
        '
        'BuddyMenuSeparator2
        '
        Me.BuddyMenuSeparator2.Index = 4
        Me.BuddyMenuSeparator2.Text = "-"
        '
        'BuddyMenuOpenLogs
        '
        Me.BuddyMenuOpenLogs.Index = 5
        Me.BuddyMenuOpenLogs.Text = "Open Message Archive"
        '
        'HelpMenu
        '
        Me.HelpMenu.Index = 2
        Me.HelpMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HelpMenuWebsite, Me.HelpMenuSeparator, Me.HelpMenuAbout})
        Me.HelpMenu.Text = "Help"
        '
        'HelpMenuWebsite
        '
        Me.HelpMenuWebsite.Index = 0
        Me.HelpMenuWebsite.Text = "MyAIM Website"
        '
        'HelpMenuSeparator
        '
        Me.HelpMenuSeparator.Index = 1
        Me.HelpMenuSeparator.Text = "-"
        '
        'HelpMenuAbout
        '
        Me.HelpMenuAbout.Index = 2
        Me.HelpMenuAbout.Text = "About..."
        '
        'BottomStatusBar
        '
        Me.BottomStatusBar.Location = New System.Drawing.Point(0, 445)
        Me.BottomStatusBar.Name = "BottomStatusBar"
        Me.BottomStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.ConnectionStatusBar})
        Me.BottomStatusBar.ShowPanels = True
        Me.BottomStatusBar.Size = New System.Drawing.Size(304, 24)
        Me.BottomStatusBar.TabIndex = 0
        '
        'ConnectionStatusBar
        '
        Me.ConnectionStatusBar.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.ConnectionStatusBar.Width = 288
        '
        'Notify
        '
        Me.Notify.ContextMenu = Me.TrayMenu
        Me.Notify.Text = "Torlanex 0.1"
        Me.Notify.Visible = True
        '
        'TrayMenu
        '
        Me.TrayMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TrayMenuMyStatus, Me.TrayMenuSignIn, Me.TrayMenuSignOut, Me.TrayMenuSeparator1, Me.TrayMenuRestore, Me.TrayMenuExit})
        '
        'TrayMenuMyStatus
        '
        Me.TrayMenuMyStatus.Index = 0
        Me.TrayMenuMyStatus.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TrayMenuNewAway, Me.TrayMenuEditAway, Me.MenuItem5, Me.MenuItem6, Me.TrayMenuOnline})
        Me.TrayMenuMyStatus.Text = "My Status"
        '
        'TrayMenuNewAway
        '
        Me.TrayMenuNewAway.Index = 0
        Me.TrayMenuNewAway.Text = "New away message..."
        '
        'TrayMenuEditAway
        '
        Me.TrayMenuEditAway.Enabled = False
        Me.TrayMenuEditAway.Index = 1
        Me.TrayMenuEditAway.Text = "Edit away messages..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "-"
        '
        'TrayMenuOnline
        '
        Me.TrayMenuOnline.Index = 4
        Me.TrayMenuOnline.Text = "Online"
        '
        'TrayMenuSignIn
        '
        Me.TrayMenuSignIn.Index = 1
        Me.TrayMenuSignIn.Text = "Sign In..."
        '
        'TrayMenuSignOut
        '
        Me.TrayMenuSignOut.Index = 2
        Me.TrayMenuSignOut.Text = "Sign Out"
        '
        'TrayMenuSeparator1
        '
        Me.TrayMenuSeparator1.Index = 3
        Me.TrayMenuSeparator1.Text = "-"
        '
        'TrayMenuRestore
        '
        Me.TrayMenuRestore.DefaultItem = True
        Me.TrayMenuRestore.Index = 4
        Me.TrayMenuRestore.Text = "Open myAIM"
        '
        'TrayMenuExit
        '
        Me.TrayMenuExit.Index = 5
        Me.TrayMenuExit.Text = "Exit"
        '
        'JustOnlineTimer
        '
        Me.JustOnlineTimer.Interval = 7000
        Me.JustOnlineTimer.SynchronizingObject = Me
        '
        'OfflineView
        '
        Me.OfflineView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OfflineView.Location = New System.Drawing.Point(0, 0)
        Me.OfflineView.Name = "OfflineView"
        Me.OfflineView.Size = New System.Drawing.Size(304, 472)
        Me.OfflineView.TabIndex = 5
        '
        'AwayMenu
        '
        Me.AwayMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuNewAwayMessage, Me.AwayMenuEditMessages, Me.menuSeparator2, Me.menuSeparator1, Me.menuSetStatusOnline})
        '
        'menuNewAwayMessage
        '
        Me.menuNewAwayMessage.Index = 0
        Me.menuNewAwayMessage.Text = "New away message..."
        '
        'AwayMenuEditMessages
        '
        Me.AwayMenuEditMessages.Index = 1
        Me.AwayMenuEditMessages.Text = "Edit away messages..."
        '
        'menuSeparator2
        '
        Me.menuSeparator2.Index = 2
        Me.menuSeparator2.Text = "-"
        '
        'menuSeparator1
        '
        Me.menuSeparator1.Index = 3
        Me.menuSeparator1.Text = "-"
        '
        'menuSetStatusOnline
        '
        Me.menuSetStatusOnline.Index = 4
        Me.menuSetStatusOnline.RadioCheck = True
        Me.menuSetStatusOnline.Text = "Online"
        '
        'StatusDisplay
        '
        Me.StatusDisplay.AwayMenu = Me.AwayMenu
        Me.StatusDisplay.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusDisplay.Location = New System.Drawing.Point(0, 0)
        Me.StatusDisplay.Name = "StatusDisplay"
        Me.StatusDisplay.ScreenName = "ScreenName"
        Me.StatusDisplay.Size = New System.Drawing.Size(304, 48)
        Me.StatusDisplay.StatusMessage = ""
        Me.StatusDisplay.TabIndex = 7
        '
        'List
        '
        Me.List.AllowDrop = True
        Me.List.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.List.Buddies = Nothing
        Me.List.CausesValidation = False
        Me.List.Dock = System.Windows.Forms.DockStyle.Fill
        Me.List.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List.FullRowSelect = True
        Me.List.HideSelection = False
        Me.List.HotTracking = True
        Me.List.JustOnline = True
        Me.List.Location = New System.Drawing.Point(0, 48)
        Me.List.Name = "List"
        Me.List.ShowLines = False
        Me.List.ShowPlusMinus = False
        Me.List.ShowRootLines = False
        Me.List.Size = New System.Drawing.Size(304, 397)
        Me.List.TabIndex = 8
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(304, 469)
        Me.Controls.Add(Me.OfflineView)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.StatusDisplay)
        Me.Controls.Add(Me.BottomStatusBar)
        Me.Menu = Me.MainFormMenu
        Me.MinimumSize = New System.Drawing.Size(216, 200)
        Me.Name = "MainForm"
        Me.Text = "MyAIM"
        CType(Me.ConnectionStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JustOnlineTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
