<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class GroupNameWindow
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

    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents txtGroupName As System.Windows.Forms.TextBox
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents lblGroup As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtGroupName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblGroup = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(192, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'txtGroupName
        '
        Me.txtGroupName.CausesValidation = False
        Me.txtGroupName.Location = New System.Drawing.Point(48, 16)
        Me.txtGroupName.MaxLength = 255
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(128, 20)
        Me.txtGroupName.TabIndex = 0
        Me.txtGroupName.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(192, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'lblGroup
        '
        Me.lblGroup.CausesValidation = False
        Me.lblGroup.Location = New System.Drawing.Point(8, 16)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(40, 16)
        Me.lblGroup.TabIndex = 3
        Me.lblGroup.Text = "Group"
        '
        'GroupNameWindow
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 82)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtGroupName)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GroupNameWindow"
        Me.ShowInTaskbar = False
        Me.Text = "New Group"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
