Partial Class ConvoWindow

#Region " Controls and Components "
    'Overrides for cleanup - most components are auto generated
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.FileMenu = New System.Windows.Forms.MenuItem
        Me.SaveMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.CloseMenuItem = New System.Windows.Forms.MenuItem
        Me.EditMenu = New System.Windows.Forms.MenuItem
        Me.UndoMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.CutMenuItem = New System.Windows.Forms.MenuItem
        Me.CopyMenuItem = New System.Windows.Forms.MenuItem
        Me.PasteMenuItem = New System.Windows.Forms.MenuItem
        Me.DeleteMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.SelectAllMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.FontMenuItem = New System.Windows.Forms.MenuItem
        Me.BuddyMenu = New System.Windows.Forms.MenuItem
        Me.AddBuddyMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.WarnMenuItem = New System.Windows.Forms.MenuItem
        Me.BlockMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.HistoryMenuItem = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem
        Me.Status = New System.Windows.Forms.StatusBar
        Me.StatusPanel = New System.Windows.Forms.StatusBarPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.MessageToSendTextBox = New EnrichedRichTextBox
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.SendButton = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.FontButton = New System.Windows.Forms.Button
        Me.HistoryButton = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.FontPicker = New System.Windows.Forms.FontDialog
        Me.InfoPanel = New System.Windows.Forms.Panel
        Me.InfoText1 = New System.Windows.Forms.Label
        Me.ConvoTextBox = New EnrichedRichTextBox
        Me.TypingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SaveConvoDialog = New System.Windows.Forms.SaveFileDialog
        CType(Me.StatusPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.InfoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenu, Me.EditMenu, Me.BuddyMenu, Me.HelpMenu})
        '
        'FileMenu
        '
        Me.FileMenu.Index = 0
        Me.FileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.SaveMenuItem, Me.MenuItem3, Me.CloseMenuItem})
        Me.FileMenu.Text = "File"
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.Index = 0
        Me.SaveMenuItem.Text = "Save conversation..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'CloseMenuItem
        '
        Me.CloseMenuItem.Index = 2
        Me.CloseMenuItem.Text = "Close"
        '
        'EditMenu
        '
        Me.EditMenu.Index = 1
        Me.EditMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.UndoMenuItem, Me.MenuItem8, Me.CutMenuItem, Me.CopyMenuItem, Me.PasteMenuItem, Me.DeleteMenuItem, Me.MenuItem13, Me.SelectAllMenuItem, Me.MenuItem15, Me.FontMenuItem})
        Me.EditMenu.Text = "Edit"
        '
        'UndoMenuItem
        '
        Me.UndoMenuItem.Index = 0
        Me.UndoMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.UndoMenuItem.Text = "Undo"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.Text = "-"
        '
        'CutMenuItem
        '
        Me.CutMenuItem.Index = 2
        Me.CutMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.CutMenuItem.Text = "Cut"
        '
        'CopyMenuItem
        '
        Me.CopyMenuItem.Index = 3
        Me.CopyMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.CopyMenuItem.Text = "Copy"
        '
        'PasteMenuItem
        '
        Me.PasteMenuItem.Index = 4
        Me.PasteMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.PasteMenuItem.Text = "Paste"
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Index = 5
        Me.DeleteMenuItem.Text = "Delete"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 6
        Me.MenuItem13.Text = "-"
        '
        'SelectAllMenuItem
        '
        Me.SelectAllMenuItem.Index = 7
        Me.SelectAllMenuItem.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.SelectAllMenuItem.Text = "Select All"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 8
        Me.MenuItem15.Text = "-"
        '
        'FontMenuItem
        '
        Me.FontMenuItem.Index = 9
        Me.FontMenuItem.Text = "Change Font..."
        '
        'BuddyMenu
        '
        Me.BuddyMenu.Index = 2
        Me.BuddyMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AddBuddyMenuItem, Me.MenuItem9, Me.WarnMenuItem, Me.BlockMenuItem, Me.MenuItem12, Me.HistoryMenuItem})
        Me.BuddyMenu.Text = "Buddy"
        '
        'AddBuddyMenuItem
        '
        Me.AddBuddyMenuItem.Index = 0
        Me.AddBuddyMenuItem.Text = "Add to buddy list..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "-"
        '
        'WarnMenuItem
        '
        Me.WarnMenuItem.Enabled = False
        Me.WarnMenuItem.Index = 2
        Me.WarnMenuItem.Text = "Warn buddy..."
        '
        'BlockMenuItem
        '
        Me.BlockMenuItem.Enabled = False
        Me.BlockMenuItem.Index = 3
        Me.BlockMenuItem.Text = "Block buddy..."
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 4
        Me.MenuItem12.Text = "-"
        '
        'HistoryMenuItem
        '
        Me.HistoryMenuItem.Index = 5
        Me.HistoryMenuItem.Text = "View message history"
        '
        'HelpMenu
        '
        Me.HelpMenu.Index = 3
        Me.HelpMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AboutMenuItem})
        Me.HelpMenu.Text = "Help"
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Index = 0
        Me.AboutMenuItem.Text = "About..."
        '
        'Status
        '
        Me.Status.Location = New System.Drawing.Point(0, 527)
        Me.Status.Name = "Status"
        Me.Status.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusPanel})
        Me.Status.ShowPanels = True
        Me.Status.Size = New System.Drawing.Size(968, 22)
        Me.Status.TabIndex = 0
        Me.Status.Text = "Status"
        '
        'StatusPanel
        '
        Me.StatusPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusPanel.Width = 952
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MessageToSendTextBox)
        Me.Panel1.Controls.Add(Me.Splitter2)
        Me.Panel1.Controls.Add(Me.SendButton)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 439)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(968, 88)
        Me.Panel1.TabIndex = 2
        '
        'MessageToSendTextBox
        '
        Me.MessageToSendTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MessageToSendTextBox.Location = New System.Drawing.Point(0, 24)
        Me.MessageToSendTextBox.MaxLength = 7000
        Me.MessageToSendTextBox.Name = "MessageToSendTextBox"
        Me.MessageToSendTextBox.Size = New System.Drawing.Size(901, 64)
        Me.MessageToSendTextBox.TabIndex = 3
        Me.MessageToSendTextBox.Text = ""
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(901, 24)
        Me.Splitter2.MinExtra = 64
        Me.Splitter2.MinSize = 0
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 64)
        Me.Splitter2.TabIndex = 2
        Me.Splitter2.TabStop = False
        '
        'SendButton
        '
        Me.SendButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.SendButton.Location = New System.Drawing.Point(904, 24)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(64, 64)
        Me.SendButton.TabIndex = 1
        Me.SendButton.Text = "Send"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.FontButton)
        Me.Panel2.Controls.Add(Me.HistoryButton)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(968, 24)
        Me.Panel2.TabIndex = 0
        '
        'FontButton
        '
        Me.FontButton.Location = New System.Drawing.Point(0, 0)
        Me.FontButton.Name = "FontButton"
        Me.FontButton.Size = New System.Drawing.Size(80, 24)
        Me.FontButton.TabIndex = 0
        Me.FontButton.Text = "Font"
        '
        'HistoryButton
        '
        Me.HistoryButton.Location = New System.Drawing.Point(80, 0)
        Me.HistoryButton.Name = "HistoryButton"
        Me.HistoryButton.Size = New System.Drawing.Size(80, 24)
        Me.HistoryButton.TabIndex = 0
        Me.HistoryButton.Text = "History"
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 436)
        Me.Splitter1.MinSize = 50
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(968, 3)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'FontPicker
        '
        Me.FontPicker.AllowScriptChange = False
        Me.FontPicker.AllowVerticalFonts = False
        Me.FontPicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FontPicker.FontMustExist = True
        Me.FontPicker.MaxSize = 38
        Me.FontPicker.MinSize = 8
        Me.FontPicker.ScriptsOnly = True
        Me.FontPicker.ShowColor = True
        '
        'InfoPanel
        '
        Me.InfoPanel.BackColor = System.Drawing.SystemColors.Info
        Me.InfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InfoPanel.Controls.Add(Me.InfoText1)
        Me.InfoPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.InfoPanel.Location = New System.Drawing.Point(0, 0)
        Me.InfoPanel.Name = "InfoPanel"
        Me.InfoPanel.Size = New System.Drawing.Size(968, 0)
        Me.InfoPanel.TabIndex = 5
        '
        'InfoText1
        '
        Me.InfoText1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoText1.Location = New System.Drawing.Point(8, 4)
        Me.InfoText1.Name = "InfoText1"
        Me.InfoText1.Size = New System.Drawing.Size(950, 16)
        Me.InfoText1.TabIndex = 0
        Me.InfoText1.Visible = False
        '
        'ConvoTextBox
        '
        Me.ConvoTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConvoTextBox.Location = New System.Drawing.Point(0, 0)
        Me.ConvoTextBox.Name = "ConvoTextBox"
        Me.ConvoTextBox.ReadOnly = True
        Me.ConvoTextBox.Size = New System.Drawing.Size(968, 436)
        Me.ConvoTextBox.TabIndex = 6
        Me.ConvoTextBox.TabStop = False
        Me.ConvoTextBox.Text = ""
        '
        'TypingTimer
        '
        Me.TypingTimer.Interval = 5000
        '
        'SaveConvoDialog
        '
        Me.SaveConvoDialog.DefaultExt = "rtf"
        Me.SaveConvoDialog.Filter = "Rich Text Format|*.rtf"
        Me.SaveConvoDialog.Title = "Save conversation"
        '
        'ConvoWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(968, 549)
        Me.Controls.Add(Me.ConvoTextBox)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.InfoPanel)
        Me.Controls.Add(Me.Status)
        Me.Menu = Me.MainMenu1
        Me.Name = "ConvoWindow"
        Me.Text = "ScreenName - Instant Message"
        CType(Me.StatusPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.InfoPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents MessageToSendTextBox As EnrichedRichTextBox
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Splitter2 As System.Windows.Forms.Splitter
    Private WithEvents SendButton As System.Windows.Forms.Button
    Private WithEvents InfoPanel As System.Windows.Forms.Panel
    Private WithEvents InfoText1 As System.Windows.Forms.Label
    Private WithEvents Status As System.Windows.Forms.StatusBar
    Private WithEvents Splitter1 As System.Windows.Forms.Splitter
    Private WithEvents ConvoTextBox As EnrichedRichTextBox
    Private WithEvents DeleteMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents PasteMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents FileMenu As System.Windows.Forms.MenuItem
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents StatusPanel As System.Windows.Forms.StatusBarPanel
    Private WithEvents FontPicker As System.Windows.Forms.FontDialog
    Private WithEvents EditMenu As System.Windows.Forms.MenuItem
    Private WithEvents FontButton As System.Windows.Forms.Button
    Private WithEvents CopyMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents TypingTimer As System.Windows.Forms.Timer
    Friend WithEvents BuddyMenu As System.Windows.Forms.MenuItem
    Friend WithEvents AddBuddyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents WarnMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents BlockMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents HistoryMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SaveConvoDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents HistoryButton As System.Windows.Forms.Button
    Private WithEvents CutMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents UndoMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Private WithEvents CloseMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Private WithEvents SaveMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Private WithEvents FontMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Private WithEvents SelectAllMenuItem As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem13 As System.Windows.Forms.MenuItem
#End Region

End Class
