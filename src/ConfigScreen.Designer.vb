Partial Class ConfigScreen
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ConfigTabs As System.Windows.Forms.TabControl
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents GroupConnection As System.Windows.Forms.GroupBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents GroupMessages As System.Windows.Forms.GroupBox
    Friend WithEvents lblTimestamp As System.Windows.Forms.Label
    Friend WithEvents GroupSounds As System.Windows.Forms.GroupBox
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabStatus As System.Windows.Forms.TabPage
    Friend WithEvents chkPlayMessageSounds As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlayEventSounds As System.Windows.Forms.CheckBox
    Friend WithEvents txtTimeStampFormat As System.Windows.Forms.TextBox
    Friend WithEvents chkUseTimeStamps As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogConversations As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupStatusMessages As System.Windows.Forms.GroupBox
    Friend WithEvents ListMessages As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ConfigTabs = New System.Windows.Forms.TabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.GroupSounds = New System.Windows.Forms.GroupBox
        Me.chkPlayMessageSounds = New System.Windows.Forms.CheckBox
        Me.chkPlayEventSounds = New System.Windows.Forms.CheckBox
        Me.GroupMessages = New System.Windows.Forms.GroupBox
        Me.txtTimeStampFormat = New System.Windows.Forms.TextBox
        Me.lblTimestamp = New System.Windows.Forms.Label
        Me.chkUseTimeStamps = New System.Windows.Forms.CheckBox
        Me.chkLogConversations = New System.Windows.Forms.CheckBox
        Me.GroupConnection = New System.Windows.Forms.GroupBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.lblServer = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.tabStatus = New System.Windows.Forms.TabPage
        Me.GroupStatusMessages = New System.Windows.Forms.GroupBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.ListMessages = New System.Windows.Forms.ListBox
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ConfigTabs.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.GroupSounds.SuspendLayout()
        Me.GroupMessages.SuspendLayout()
        Me.GroupConnection.SuspendLayout()
        Me.tabStatus.SuspendLayout()
        Me.GroupStatusMessages.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfigTabs
        '
        Me.ConfigTabs.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.ConfigTabs.Controls.Add(Me.tabGeneral)
        Me.ConfigTabs.Controls.Add(Me.tabStatus)
        Me.ConfigTabs.Location = New System.Drawing.Point(0, 8)
        Me.ConfigTabs.Name = "ConfigTabs"
        Me.ConfigTabs.SelectedIndex = 0
        Me.ConfigTabs.Size = New System.Drawing.Size(296, 384)
        Me.ConfigTabs.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.GroupSounds)
        Me.tabGeneral.Controls.Add(Me.GroupMessages)
        Me.tabGeneral.Controls.Add(Me.GroupConnection)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(288, 358)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        '
        'GroupSounds
        '
        Me.GroupSounds.Controls.Add(Me.chkPlayMessageSounds)
        Me.GroupSounds.Controls.Add(Me.chkPlayEventSounds)
        Me.GroupSounds.Location = New System.Drawing.Point(8, 248)
        Me.GroupSounds.Name = "GroupSounds"
        Me.GroupSounds.Size = New System.Drawing.Size(272, 96)
        Me.GroupSounds.TabIndex = 3
        Me.GroupSounds.TabStop = False
        Me.GroupSounds.Text = "Sounds"
        '
        'chkPlayMessageSounds
        '
        Me.chkPlayMessageSounds.Location = New System.Drawing.Point(16, 24)
        Me.chkPlayMessageSounds.Name = "chkPlayMessageSounds"
        Me.chkPlayMessageSounds.Size = New System.Drawing.Size(144, 24)
        Me.chkPlayMessageSounds.TabIndex = 0
        Me.chkPlayMessageSounds.Text = "Play message sounds"
        '
        'chkPlayEventSounds
        '
        Me.chkPlayEventSounds.Location = New System.Drawing.Point(16, 56)
        Me.chkPlayEventSounds.Name = "chkPlayEventSounds"
        Me.chkPlayEventSounds.Size = New System.Drawing.Size(144, 24)
        Me.chkPlayEventSounds.TabIndex = 0
        Me.chkPlayEventSounds.Text = "Play event sounds"
        '
        'GroupMessages
        '
        Me.GroupMessages.Controls.Add(Me.txtTimeStampFormat)
        Me.GroupMessages.Controls.Add(Me.lblTimestamp)
        Me.GroupMessages.Controls.Add(Me.chkUseTimeStamps)
        Me.GroupMessages.Controls.Add(Me.chkLogConversations)
        Me.GroupMessages.Location = New System.Drawing.Point(8, 128)
        Me.GroupMessages.Name = "GroupMessages"
        Me.GroupMessages.Size = New System.Drawing.Size(272, 104)
        Me.GroupMessages.TabIndex = 2
        Me.GroupMessages.TabStop = False
        Me.GroupMessages.Text = "Messages"
        '
        'txtTimeStampFormat
        '
        Me.txtTimeStampFormat.Location = New System.Drawing.Point(104, 24)
        Me.txtTimeStampFormat.MaxLength = 20
        Me.txtTimeStampFormat.Name = "txtTimeStampFormat"
        Me.txtTimeStampFormat.TabIndex = 1
        Me.txtTimeStampFormat.Text = ""
        '
        'lblTimestamp
        '
        Me.lblTimestamp.Location = New System.Drawing.Point(8, 32)
        Me.lblTimestamp.Name = "lblTimestamp"
        Me.lblTimestamp.Size = New System.Drawing.Size(104, 16)
        Me.lblTimestamp.TabIndex = 2
        Me.lblTimestamp.Text = "Timestamp Format:"
        '
        'chkUseTimeStamps
        '
        Me.chkUseTimeStamps.Location = New System.Drawing.Point(216, 24)
        Me.chkUseTimeStamps.Name = "chkUseTimeStamps"
        Me.chkUseTimeStamps.Size = New System.Drawing.Size(48, 24)
        Me.chkUseTimeStamps.TabIndex = 0
        Me.chkUseTimeStamps.Text = "Use"
        '
        'chkLogConversations
        '
        Me.chkLogConversations.Location = New System.Drawing.Point(8, 64)
        Me.chkLogConversations.Name = "chkLogConversations"
        Me.chkLogConversations.Size = New System.Drawing.Size(248, 24)
        Me.chkLogConversations.TabIndex = 0
        Me.chkLogConversations.Text = "Log conversations"
        '
        'GroupConnection
        '
        Me.GroupConnection.Controls.Add(Me.txtPort)
        Me.GroupConnection.Controls.Add(Me.lblPort)
        Me.GroupConnection.Controls.Add(Me.lblServer)
        Me.GroupConnection.Controls.Add(Me.txtServer)
        Me.GroupConnection.Location = New System.Drawing.Point(8, 16)
        Me.GroupConnection.Name = "GroupConnection"
        Me.GroupConnection.Size = New System.Drawing.Size(272, 96)
        Me.GroupConnection.TabIndex = 1
        Me.GroupConnection.TabStop = False
        Me.GroupConnection.Text = "Connection"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(56, 56)
        Me.txtPort.MaxLength = 5
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(56, 20)
        Me.txtPort.TabIndex = 3
        Me.txtPort.Text = ""
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(8, 64)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(40, 16)
        Me.lblPort.TabIndex = 2
        Me.lblPort.Text = "Port:"
        '
        'lblServer
        '
        Me.lblServer.BackColor = System.Drawing.Color.Transparent
        Me.lblServer.Location = New System.Drawing.Point(8, 32)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(48, 16)
        Me.lblServer.TabIndex = 1
        Me.lblServer.Text = "Server:"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(56, 24)
        Me.txtServer.MaxLength = 255
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(200, 20)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = ""
        '
        'tabStatus
        '
        Me.tabStatus.Controls.Add(Me.GroupStatusMessages)
        Me.tabStatus.Location = New System.Drawing.Point(4, 22)
        Me.tabStatus.Name = "tabStatus"
        Me.tabStatus.Size = New System.Drawing.Size(288, 358)
        Me.tabStatus.TabIndex = 1
        Me.tabStatus.Text = "Status"
        '
        'GroupStatusMessages
        '
        Me.GroupStatusMessages.Controls.Add(Me.btnAdd)
        Me.GroupStatusMessages.Controls.Add(Me.ListMessages)
        Me.GroupStatusMessages.Controls.Add(Me.btnEdit)
        Me.GroupStatusMessages.Controls.Add(Me.btnDelete)
        Me.GroupStatusMessages.Location = New System.Drawing.Point(8, 16)
        Me.GroupStatusMessages.Name = "GroupStatusMessages"
        Me.GroupStatusMessages.Size = New System.Drawing.Size(272, 176)
        Me.GroupStatusMessages.TabIndex = 0
        Me.GroupStatusMessages.TabStop = False
        Me.GroupStatusMessages.Text = "Messages"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(8, 144)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        '
        'ListMessages
        '
        Me.ListMessages.Location = New System.Drawing.Point(8, 24)
        Me.ListMessages.Name = "ListMessages"
        Me.ListMessages.Size = New System.Drawing.Size(248, 108)
        Me.ListMessages.Sorted = True
        Me.ListMessages.TabIndex = 0
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(96, 144)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 1
        Me.btnEdit.Text = "Edit"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(184, 144)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "Delete"
        '
        'btnOK
        '
        Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOK.Location = New System.Drawing.Point(136, 400)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(216, 400)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'ConfigScreen
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(296, 426)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.ConfigTabs)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ConfigScreen"
        Me.Text = "Configuration"
        Me.ConfigTabs.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.GroupSounds.ResumeLayout(False)
        Me.GroupMessages.ResumeLayout(False)
        Me.GroupConnection.ResumeLayout(False)
        Me.tabStatus.ResumeLayout(False)
        Me.GroupStatusMessages.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
