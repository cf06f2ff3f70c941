Imports Connection.SSI

Public Class BuddyNode
    Inherits TreeNode

    Public ReadOnly Property Group() As GroupNode
        Get
            ' This is Nothing until the node has a parent, and the cast fails if the parent is not
            ' a GroupNode.
            Return CType(Me.Parent, GroupNode)
        End Get
    End Property

    Public Shadows Property Tag() As BuddyRecord
        Get
            Return CType(MyBase.Tag, BuddyRecord)
        End Get
        Set(ByVal Value As BuddyRecord)
            MyBase.Tag = Value
        End Set
    End Property

    Public Sub New(ByRef BuddyData As BuddyRecord)
        MyBase.New()

        'This sets the font
        Me.NodeFont = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular, GraphicsUnit.Point)

        'This sets the node data
        BuddyData.Tag = Me
        ' Record and node point at each other, and Tag must be set before UpdateStatus reads it.
        Me.Tag = BuddyData
        Me.UpdateStatus()
    End Sub

    Public Sub UpdateStatus()
        'This updates the status information for the node. Sadly, it does not 
        'deal with the online status changes or is based on minor things like
        'membership in a particular special group.

        'What we will deal with here is warning level and custom handles
        Dim Buddy As BuddyRecord = Me.Tag

        'First the screen name
        Me.Text = Buddy.FullScreenName
        If Buddy.WarnLevel > 0 Then
            ' The division yields a Double, so level 125 shows " (12.5%)" and 250 shows " (25%)".
            Me.Text &= " (" & CStr(Buddy.WarnLevel / 10) & "%)"
        End If

        'Then the image index
        If Buddy.IsOnline Then
            ' Image 2 is online, 3 away and 4 offline, and away is checked only while online.
            If Buddy.IsAway Then
                Me.ImageIndex = 3
                Me.SelectedImageIndex = 3
            Else
                Me.ImageIndex = 2
                Me.SelectedImageIndex = 2
            End If
        Else
            Me.ImageIndex = 4
            Me.SelectedImageIndex = 4
        End If
    End Sub
End Class

Public Class GroupNode
    Inherits TreeNode

    Private GroupNodeOnlineCount As Integer
    Private GroupNodeShowCount As Boolean = True
    Private GroupNodeOfflineGroup As Boolean = False

    Public Shadows Property Tag() As GroupRecord
        Get
            Return CType(MyBase.Tag, GroupRecord)
        End Get
        Set(ByVal Value As GroupRecord)
            MyBase.Tag = Value
        End Set
    End Property

    Public Property OnlineCount() As Integer
        Get
            Return GroupNodeOnlineCount
        End Get
        Set(ByVal Value As Integer)
            'Process the setting
            GroupNodeOnlineCount = Value

            'Only update the text if we have a tag (i.e., not the offline group)
            If Not (Me.Tag Is Nothing) Then
                If GroupNodeShowCount Then
                    ' With 3 of 10 record buddies online this reads "Name (3/10)", and the total
                    ' is taken from the record at each set.
                    Me.Text = Me.Tag.Name & " (" & _
                        CStr(GroupNodeOnlineCount) & "/" & CStr(Me.Tag.Buddies.Count) & ")"
                Else
                    Me.Text = Me.Tag.Name
                End If
            End If
        End Set
    End Property

    Public Property ShowCount() As Boolean
        Get
            Return GroupNodeShowCount
        End Get
        Set(ByVal Value As Boolean)
            GroupNodeShowCount = Value

            'At this point, call the OnlineCount property to force a recalculation on the display
            Me.OnlineCount = GroupNodeOnlineCount
        End Set
    End Property

    Public Sub New()
        'This creates a node to be used to hold the imaginary offline group
        'An imaginary node underneath what we'll use as the offline group
        MyBase.New()
        Me.Text = "Offline"
        GroupNodeOfflineGroup = True
    End Sub

    Public Sub New(ByVal GroupData As GroupRecord)
        MyBase.New()

        'This sets the node datarecord
        GroupData.Tag = Me
        ' Tag must come first, since the OnlineCount setter leaves Text alone while Tag is
        ' Nothing.
        Me.Tag = GroupData
        Me.OnlineCount = 0
    End Sub

    Public Sub AddBuddy(ByVal node As BuddyNode)
        MyBase.Nodes.Add(node)
        ' The count moves by one per call whatever the buddy's state, so additions and removals
        ' must pair up.
        Me.OnlineCount = GroupNodeOnlineCount + 1
    End Sub

    Public Sub RemoveBuddy(ByVal node As BuddyNode)
        MyBase.Nodes.Remove(node)
        Me.OnlineCount = GroupNodeOnlineCount - 1
    End Sub
End Class
