Partial Class BuddyListEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents DestinationGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents GroupTree As System.Windows.Forms.TreeView
    Private WithEvents BuddyGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents btnAdd As System.Windows.Forms.Button
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents txtNewScreenName As System.Windows.Forms.TextBox
    Friend WithEvents btnNewGroup As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DestinationGroupBox = New System.Windows.Forms.GroupBox
        Me.GroupTree = New System.Windows.Forms.TreeView
        Me.btnNewGroup = New System.Windows.Forms.Button
        Me.BuddyGroupBox = New System.Windows.Forms.GroupBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtNewScreenName = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.DestinationGroupBox.SuspendLayout()
        Me.BuddyGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'DestinationGroupBox
        '
        Me.DestinationGroupBox.CausesValidation = False
        Me.DestinationGroupBox.Controls.Add(Me.GroupTree)
        Me.DestinationGroupBox.Controls.Add(Me.btnNewGroup)
        Me.DestinationGroupBox.Location = New System.Drawing.Point(8, 8)
        Me.DestinationGroupBox.Name = "DestinationGroupBox"
        Me.DestinationGroupBox.Size = New System.Drawing.Size(152, 264)
        Me.DestinationGroupBox.TabIndex = 2
        Me.DestinationGroupBox.TabStop = False
        Me.DestinationGroupBox.Text = "Destination"
        '
        'GroupTree
        '
        Me.GroupTree.CausesValidation = False
        Me.GroupTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupTree.FullRowSelect = True
        Me.GroupTree.HideSelection = False
        Me.GroupTree.ImageIndex = -1
        Me.GroupTree.Location = New System.Drawing.Point(8, 24)
        Me.GroupTree.Name = "GroupTree"
        Me.GroupTree.SelectedImageIndex = -1
        Me.GroupTree.ShowLines = False
        Me.GroupTree.Size = New System.Drawing.Size(136, 200)
        Me.GroupTree.Sorted = True
        Me.GroupTree.TabIndex = 0
        '
        'btnNewGroup
        '
        Me.btnNewGroup.CausesValidation = False
        Me.btnNewGroup.Location = New System.Drawing.Point(8, 232)
        Me.btnNewGroup.Name = "btnNewGroup"
        Me.btnNewGroup.Size = New System.Drawing.Size(136, 23)
        Me.btnNewGroup.TabIndex = 1
        Me.btnNewGroup.Text = "Create New Group"
        '
        'BuddyGroupBox
        '
        Me.BuddyGroupBox.CausesValidation = False
        Me.BuddyGroupBox.Controls.Add(Me.btnAdd)
        Me.BuddyGroupBox.Controls.Add(Me.txtNewScreenName)
        Me.BuddyGroupBox.Location = New System.Drawing.Point(168, 8)
        Me.BuddyGroupBox.Name = "BuddyGroupBox"
        Me.BuddyGroupBox.Size = New System.Drawing.Size(152, 264)
        Me.BuddyGroupBox.TabIndex = 0
        Me.BuddyGroupBox.TabStop = False
        Me.BuddyGroupBox.Text = " Buddy"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(8, 48)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(136, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        '
        'txtNewScreenName
        '
        Me.txtNewScreenName.CausesValidation = False
        Me.txtNewScreenName.Location = New System.Drawing.Point(8, 24)
        Me.txtNewScreenName.MaxLength = 16
        Me.txtNewScreenName.Name = "txtNewScreenName"
        Me.txtNewScreenName.Size = New System.Drawing.Size(136, 20)
        Me.txtNewScreenName.TabIndex = 0
        Me.txtNewScreenName.Text = ""
        '
        'btnOK
        '
        Me.btnOK.CausesValidation = False
        Me.btnOK.Location = New System.Drawing.Point(232, 280)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'BuddyListEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(328, 306)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.DestinationGroupBox)
        Me.Controls.Add(Me.BuddyGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BuddyListEditor"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Add New Buddy"
        Me.TopMost = True
        Me.DestinationGroupBox.ResumeLayout(False)
        Me.BuddyGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
