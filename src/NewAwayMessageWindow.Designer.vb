<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class NewAwayMessageWindow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents lblName As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents lblMessage As System.Windows.Forms.Label
    Private WithEvents txtMessage As System.Windows.Forms.TextBox
    Private WithEvents chkAutoReply As System.Windows.Forms.CheckBox
    Private WithEvents chkSave As System.Windows.Forms.CheckBox
    Private WithEvents chkGoAway As System.Windows.Forms.CheckBox
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.chkAutoReply = New System.Windows.Forms.CheckBox
        Me.chkSave = New System.Windows.Forms.CheckBox
        Me.chkGoAway = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 11)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(64, 16)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(72, 8)
        Me.txtName.MaxLength = 255
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(208, 20)
        Me.txtName.TabIndex = 1
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(8, 36)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(64, 16)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Message"
        '
        'txtMessage
        '
        Me.txtMessage.AcceptsReturn = True
        Me.txtMessage.Location = New System.Drawing.Point(72, 36)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(208, 88)
        Me.txtMessage.TabIndex = 3
        '
        'chkAutoReply
        '
        Me.chkAutoReply.Checked = True
        Me.chkAutoReply.Location = New System.Drawing.Point(72, 130)
        Me.chkAutoReply.Name = "chkAutoReply"
        Me.chkAutoReply.Size = New System.Drawing.Size(208, 20)
        Me.chkAutoReply.TabIndex = 4
        Me.chkAutoReply.Text = "Reply with this message automatically"
        '
        'chkSave
        '
        Me.chkSave.Checked = True
        Me.chkSave.Location = New System.Drawing.Point(72, 152)
        Me.chkSave.Name = "chkSave"
        Me.chkSave.Size = New System.Drawing.Size(208, 20)
        Me.chkSave.TabIndex = 5
        Me.chkSave.Text = "Save this message for later use"
        '
        'chkGoAway
        '
        Me.chkGoAway.Checked = True
        Me.chkGoAway.Location = New System.Drawing.Point(72, 174)
        Me.chkGoAway.Name = "chkGoAway"
        Me.chkGoAway.Size = New System.Drawing.Size(208, 20)
        Me.chkGoAway.TabIndex = 6
        Me.chkGoAway.Text = "Go away now"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(124, 204)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(205, 204)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'NewAwayMessageWindow
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 236)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.chkAutoReply)
        Me.Controls.Add(Me.chkSave)
        Me.Controls.Add(Me.chkGoAway)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewAwayMessageWindow"
        Me.ShowInTaskbar = False
        Me.Text = "New Away Message"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
