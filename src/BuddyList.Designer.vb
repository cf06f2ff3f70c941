Partial Class BuddyList
    Inherits System.Windows.Forms.TreeView

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents BuddyListImages As System.Windows.Forms.ImageList
    Private WithEvents BuddyMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents BuddyMenuSendMessage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuViewProfile As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuEditInfo As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuShowLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuBlockBuddy As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuWarnBuddy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuAddBuddy As System.Windows.Forms.MenuItem
    Friend WithEvents BuddyMenuRemoveBuddy As System.Windows.Forms.MenuItem
    Friend WithEvents GroupMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents GroupMenuAddBuddy As System.Windows.Forms.MenuItem
    Friend WithEvents GroupMenuRenameGroup As System.Windows.Forms.MenuItem
    Friend WithEvents GroupMenuRemoveGroup As System.Windows.Forms.MenuItem
    Friend WithEvents GroupMenuSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupMenuNewGroup As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BuddyList))
        Me.BuddyListImages = New System.Windows.Forms.ImageList(Me.components)
        Me.BuddyMenu = New System.Windows.Forms.ContextMenu()
        Me.BuddyMenuSendMessage = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuViewProfile = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuEditInfo = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuShowLog = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuBlockBuddy = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuWarnBuddy = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuAddBuddy = New System.Windows.Forms.MenuItem()
        Me.BuddyMenuRemoveBuddy = New System.Windows.Forms.MenuItem()
        Me.GroupMenu = New System.Windows.Forms.ContextMenu()
        Me.GroupMenuAddBuddy = New System.Windows.Forms.MenuItem()
        Me.GroupMenuRenameGroup = New System.Windows.Forms.MenuItem()
        Me.GroupMenuRemoveGroup = New System.Windows.Forms.MenuItem()
        Me.GroupMenuSeparator1 = New System.Windows.Forms.MenuItem()
        Me.GroupMenuNewGroup = New System.Windows.Forms.MenuItem()
        '
        'BuddyListImages
        '
        Me.BuddyListImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.BuddyListImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.BuddyListImages.ImageStream = CType(resources.GetObject("BuddyListImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BuddyListImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'BuddyMenu
        '
        Me.BuddyMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BuddyMenuSendMessage, Me.MenuItem6, Me.BuddyMenuViewProfile, Me.BuddyMenuEditInfo, Me.BuddyMenuShowLog, Me.MenuItem12, Me.BuddyMenuBlockBuddy, Me.BuddyMenuWarnBuddy, Me.MenuItem18, Me.BuddyMenuAddBuddy, Me.BuddyMenuRemoveBuddy})
        '
        'BuddyMenuSendMessage
        '
        Me.BuddyMenuSendMessage.DefaultItem = True
        Me.BuddyMenuSendMessage.Index = 0
        Me.BuddyMenuSendMessage.Text = "Send Message"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'BuddyMenuViewProfile
        '
        Me.BuddyMenuViewProfile.Enabled = False
        Me.BuddyMenuViewProfile.Index = 2
        Me.BuddyMenuViewProfile.Text = "View Profile"
        '
        'BuddyMenuEditInfo
        '
        Me.BuddyMenuEditInfo.Enabled = False
        Me.BuddyMenuEditInfo.Index = 3
        Me.BuddyMenuEditInfo.Text = "Edit Information"
        '
        'BuddyMenuShowLog
        '
        Me.BuddyMenuShowLog.Index = 4
        Me.BuddyMenuShowLog.Text = "Show Log"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 5
        Me.MenuItem12.Text = "-"
        '
        'BuddyMenuBlockBuddy
        '
        Me.BuddyMenuBlockBuddy.Enabled = False
        Me.BuddyMenuBlockBuddy.Index = 6
        Me.BuddyMenuBlockBuddy.Text = "Block Buddy"
        '
        'BuddyMenuWarnBuddy
        '
        Me.BuddyMenuWarnBuddy.Enabled = False
        Me.BuddyMenuWarnBuddy.Index = 7
        Me.BuddyMenuWarnBuddy.Text = "Warn Buddy..."
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 8
        Me.MenuItem18.Text = "-"
        '
        'BuddyMenuAddBuddy
        '
        Me.BuddyMenuAddBuddy.Index = 9
        Me.BuddyMenuAddBuddy.Text = "Add Buddy..."
        '
        'BuddyMenuRemoveBuddy
        '
        Me.BuddyMenuRemoveBuddy.Index = 10
        Me.BuddyMenuRemoveBuddy.Text = "Remove Buddy"
        '
        'GroupMenu
        '
        Me.GroupMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.GroupMenuAddBuddy, Me.GroupMenuRenameGroup, Me.GroupMenuRemoveGroup, Me.GroupMenuSeparator1, Me.GroupMenuNewGroup})
        '
        'GroupMenuAddBuddy
        '
        Me.GroupMenuAddBuddy.Index = 0
        Me.GroupMenuAddBuddy.Text = "Add buddy to group..."
        '
        'GroupMenuRenameGroup
        '
        Me.GroupMenuRenameGroup.Index = 1
        Me.GroupMenuRenameGroup.Text = "Rename group..."
        '
        'GroupMenuRemoveGroup
        '
        Me.GroupMenuRemoveGroup.Index = 2
        Me.GroupMenuRemoveGroup.Text = "Remove group..."
        '
        'GroupMenuSeparator1
        '
        Me.GroupMenuSeparator1.Index = 3
        Me.GroupMenuSeparator1.Text = "-"
        '
        'GroupMenuNewGroup
        '
        Me.GroupMenuNewGroup.Index = 4
        Me.GroupMenuNewGroup.Text = "Create new group..."
        '
        'BuddyList
        '
        Me.AllowDrop = True
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CausesValidation = False
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FullRowSelect = True
        Me.HideSelection = False
        Me.HotTracking = True
        Me.ImageIndex = 0
        Me.ImageList = Me.BuddyListImages
        Me.SelectedImageIndex = 0
        Me.ShowLines = False
        Me.ShowPlusMinus = False
        Me.ShowRootLines = False

    End Sub

End Class
