Option Explicit On 
Option Strict On

Partial Public Class ConnectDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents chkSavePassword As System.Windows.Forms.CheckBox
    Private WithEvents chkAutoLogin As System.Windows.Forms.CheckBox
    Private WithEvents btnLogin As System.Windows.Forms.Button
    Private WithEvents txtPassword As System.Windows.Forms.TextBox
    Private WithEvents lblScreenName As System.Windows.Forms.Label
    Private WithEvents lblPassword As System.Windows.Forms.Label
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents cmbScreenName As System.Windows.Forms.ComboBox
    Private WithEvents linkGetSN As System.Windows.Forms.LinkLabel
    Private WithEvents linkForgotPass As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ConnectDialog))
        Me.lblScreenName = New System.Windows.Forms.Label
        Me.chkSavePassword = New System.Windows.Forms.CheckBox
        Me.chkAutoLogin = New System.Windows.Forms.CheckBox
        Me.btnLogin = New System.Windows.Forms.Button
        Me.linkGetSN = New System.Windows.Forms.LinkLabel
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cmbScreenName = New System.Windows.Forms.ComboBox
        Me.linkForgotPass = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'lblScreenName
        '
        Me.lblScreenName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblScreenName.BackColor = System.Drawing.Color.Transparent
        Me.lblScreenName.CausesValidation = False
        Me.lblScreenName.Location = New System.Drawing.Point(16, 120)
        Me.lblScreenName.Name = "lblScreenName"
        Me.lblScreenName.Size = New System.Drawing.Size(80, 16)
        Me.lblScreenName.TabIndex = 7
        Me.lblScreenName.Text = "Screen Name:"
        '
        'chkSavePassword
        '
        Me.chkSavePassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkSavePassword.BackColor = System.Drawing.Color.Transparent
        Me.chkSavePassword.CausesValidation = False
        Me.chkSavePassword.Location = New System.Drawing.Point(112, 184)
        Me.chkSavePassword.Name = "chkSavePassword"
        Me.chkSavePassword.Size = New System.Drawing.Size(184, 24)
        Me.chkSavePassword.TabIndex = 2
        Me.chkSavePassword.Text = "Save password"
        '
        'chkAutoLogin
        '
        Me.chkAutoLogin.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkAutoLogin.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoLogin.CausesValidation = False
        Me.chkAutoLogin.Enabled = False
        Me.chkAutoLogin.Location = New System.Drawing.Point(112, 208)
        Me.chkAutoLogin.Name = "chkAutoLogin"
        Me.chkAutoLogin.Size = New System.Drawing.Size(184, 24)
        Me.chkAutoLogin.TabIndex = 3
        Me.chkAutoLogin.Text = "Login automatically"
        '
        'btnLogin
        '
        Me.btnLogin.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnLogin.CausesValidation = False
        Me.btnLogin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLogin.Location = New System.Drawing.Point(136, 248)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(80, 24)
        Me.btnLogin.TabIndex = 4
        Me.btnLogin.Text = "OK"
        '
        'linkGetSN
        '
        Me.linkGetSN.ActiveLinkColor = System.Drawing.Color.Orange
        Me.linkGetSN.BackColor = System.Drawing.Color.Transparent
        Me.linkGetSN.CausesValidation = False
        Me.linkGetSN.LinkColor = System.Drawing.Color.Silver
        Me.linkGetSN.Location = New System.Drawing.Point(8, 312)
        Me.linkGetSN.Name = "linkGetSN"
        Me.linkGetSN.Size = New System.Drawing.Size(104, 16)
        Me.linkGetSN.TabIndex = 6
        Me.linkGetSN.TabStop = True
        Me.linkGetSN.Text = "Get a screen name"
        Me.linkGetSN.VisitedLinkColor = System.Drawing.Color.Silver
        '
        'lblPassword
        '
        Me.lblPassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.CausesValidation = False
        Me.lblPassword.Location = New System.Drawing.Point(16, 152)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(64, 16)
        Me.lblPassword.TabIndex = 8
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtPassword.CausesValidation = False
        Me.txtPassword.Location = New System.Drawing.Point(104, 152)
        Me.txtPassword.MaxLength = 16
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(224, 248)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'cmbScreenName
        '
        Me.cmbScreenName.CausesValidation = False
        Me.cmbScreenName.Location = New System.Drawing.Point(104, 120)
        Me.cmbScreenName.MaxLength = 16
        Me.cmbScreenName.Name = "cmbScreenName"
        Me.cmbScreenName.Size = New System.Drawing.Size(200, 21)
        Me.cmbScreenName.TabIndex = 0
        '
        'linkForgotPass
        '
        Me.linkForgotPass.ActiveLinkColor = System.Drawing.Color.Orange
        Me.linkForgotPass.BackColor = System.Drawing.Color.Transparent
        Me.linkForgotPass.CausesValidation = False
        Me.linkForgotPass.LinkColor = System.Drawing.Color.Silver
        Me.linkForgotPass.Location = New System.Drawing.Point(120, 312)
        Me.linkForgotPass.Name = "linkForgotPass"
        Me.linkForgotPass.Size = New System.Drawing.Size(96, 16)
        Me.linkForgotPass.TabIndex = 6
        Me.linkForgotPass.TabStop = True
        Me.linkForgotPass.Text = "Forgot Password?"
        Me.linkForgotPass.VisitedLinkColor = System.Drawing.Color.Silver
        '
        'ConnectDialog
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnCancel
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(322, 340)
        Me.Controls.Add(Me.cmbScreenName)
        Me.Controls.Add(Me.linkGetSN)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.chkSavePassword)
        Me.Controls.Add(Me.chkAutoLogin)
        Me.Controls.Add(Me.lblScreenName)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.linkForgotPass)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "ConnectDialog"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "MyAIM Messenger"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.ResumeLayout(False)

    End Sub

End Class
