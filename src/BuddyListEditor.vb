' Shows the groups of a master group as a flat tree and collects a screen name, reporting what the
' user chooses through events instead of editing any list itself. Each node's Tag holds the
' group's UInt16 ID. That ID is what AddBuddy reports and what AddGroup, RemoveGroup and
' RenameGroup match nodes by. NewGroup only passes on a name, so the tree changes only when the
' caller calls those three methods.
Imports Connection.SSI

Public Class BuddyListEditor
    Public Event NewGroup(ByVal name As String)
    Public Event AddBuddy(ByVal group As UInt16, ByVal screenName As String)

    Public Property ScreenName() As String
        Get
            Return txtNewScreenName.Text
        End Get
        Set(ByVal Value As String)
            txtNewScreenName.Text = Value
        End Set
    End Property

    Public Sub New(ByVal master As MasterGroup)
        'Required to initialize components
        Me.InitializeComponent()

        'Now, to add groups
        Dim groupData As GroupRecord
        Dim groupNode As TreeNode
        For Each groupData In master.Groups
            groupNode = New TreeNode()
            groupNode.Text = groupData.Name
            ' The lookups below cast Tag back to UInt16, so every node must carry the ID in that
            ' type.
            groupNode.Tag = groupData.GroupID
            Me.GroupTree.Nodes.Add(groupNode)
        Next
    End Sub

    ''' <summary>
    ''' Preselects the group with this id.
    ''' </summary>
    Public Sub New(ByVal master As MasterGroup, ByVal groupID As UInt16)
        Me.New(master)
        For Each groupNode As TreeNode In Me.GroupTree.Nodes
            ' If no ID matches, nothing is selected and the Add button will ask for a group.
            If CType(groupNode.Tag, UInt16).Equals(groupID) Then Me.GroupTree.SelectedNode = groupNode
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK only closes the form, because each buddy was already reported when Add was pressed.
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim groupItem As TreeNode

        ' Names of fewer than three characters, such as "ab", get the same message as an empty
        ' box.
        If Me.txtNewScreenName.Text.Length < 3 Then
            MessageBox.Show("Please insert a Screen Name to add.", "Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        groupItem = Me.GroupTree.SelectedNode
        If groupItem Is Nothing Then
            MessageBox.Show("Please select a group to add the buddy into.", "Error", _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'We have the information required, raise the event
        RaiseEvent AddBuddy(CType(groupItem.Tag, UInt16), Me.txtNewScreenName.Text)

        'Now lets get ready for the next entry
        Me.txtNewScreenName.Clear()
    End Sub


    Public Sub AddGroup(ByVal group As GroupRecord)
        Dim node As New TreeNode(group.Name)
        node.Tag = group.GroupID
        Me.GroupTree.Nodes.Add(node)
    End Sub

    Public Sub RemoveGroup(ByVal group As GroupRecord)
        Dim node As TreeNode
        For Each node In GroupTree.Nodes
            If CType(node.Tag, UInt16).Equals(group.GroupID) Then
                ' Leaving right after Remove stops the loop from going on over the changed
                ' collection, so only the first node with this ID is removed.
                node.Remove()
                Exit Sub
            End If
        Next
    End Sub

    Public Sub RenameGroup(ByVal group As GroupRecord)
        Dim node As TreeNode
        For Each node In GroupTree.Nodes
            If CType(node.Tag, UInt16).Equals(group.GroupID) Then
                node.Text = group.Name
                Exit Sub
            End If
        Next
    End Sub

    Private Sub btnNewGroupClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewGroup.Click
        Dim nameWindow As New GroupNameWindow
        If nameWindow.ShowDialog() = Windows.Forms.DialogResult.OK Then
            RaiseEvent NewGroup(nameWindow.GroupName)
        End If
        ' A form shown with ShowDialog is not disposed on close, so it is released here.
        nameWindow.Dispose()
    End Sub
End Class
