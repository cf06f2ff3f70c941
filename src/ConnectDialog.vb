Option Explicit On 
Option Strict On

''' <remarks>No data is validated if the user clicks cancel.
''' no password is stored unless the user agrees.</remarks>
Public Class ConnectDialog

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Const GetSNAddress As String = "http://aim.aol.com/aimnew/Aim/register.adp"
    Public Const GetPassAddress As String = "http://www.aim.com/help_faq/forgot_password/password.adp?aolp="

#End Region

#Region "Member Declarations"

    'whether the password is already on file
    Dim ConnectDialogPasswordIsSet As Boolean
    'user info that accompanies the ConnectDialog
    Dim ConnectDialogUsers As StoredUserList
#End Region

#Region "Methods"

    'when the user clicks on the get screen name link, goes to AOL's screen 
    'name registering page
    Private Sub linkGetSNLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkGetSN.LinkClicked
        Process.Start(GetSNAddress)
    End Sub

    Private Sub linkForgotPassLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkForgotPass.LinkClicked
        Process.Start(GetPassAddress)
    End Sub

    'if the Screen name is changed, update the status of the form (if a 
    'screen name is linked to a saved password, then the savepassword and 
    'autologin boxes will be checked )
    Private Sub cmbScreenNameTextChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbScreenName.TextChanged
        UpdateStatus()
    End Sub

    Private Sub LoginClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        If Me.ScreenName.Length < 3 Then
            MessageBox.Show("Your Screen Name must have at least 3 characters.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Leaving DialogResult unset keeps the dialog open for correction; both input
            ' boxes cap entry at 16 characters.
            Exit Sub
        ElseIf (Me.PasswordSet = False) AndAlso (Me.Password.Length < 4) Then
            MessageBox.Show("Your Password must have at least 4 characters.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            'signal sucessful return
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub UpdateStatus()
        Dim updateUser As StoredUser

        ' This runs on every keystroke, so Users must be assigned before the text changes;
        ' Nothing means the typed name has no stored entry.
        updateUser = Me.Users.Item(cmbScreenName.Text)
        If updateUser Is Nothing Then
            Me.PasswordSet = False
            Me.SavePassword = False
            Me.AutoLogin = False
        Else
            If updateUser.HasPassword Then
                Me.PasswordSet = True
                ' SavePassword is set before AutoLogin because its CheckedChanged handler
                ' enables the autologin box; setting it False also unchecks AutoLogin.
                Me.SavePassword = True
            Else
                Me.PasswordSet = False
                Me.SavePassword = False
            End If
            'if the specified user is the autologin user, checkbox is enabled
            If updateUser Is Users.ConnectOnStartup Then
                Me.AutoLogin = True
            Else
                Me.AutoLogin = False
            End If
        End If
    End Sub

    Private Sub chkSavePasswordCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSavePassword.CheckedChanged
        ' Autologin is only allowed with a saved password; disabling the box also unchecks it
        ' so the two options cannot disagree.
        If chkSavePassword.Checked Then
            chkAutoLogin.Enabled = True
        Else
            chkAutoLogin.Enabled = False
            chkAutoLogin.Checked = False
        End If
    End Sub

    Private Sub txtPasswordGotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        ' Focus on the box drops the stored-password flag and clears the placeholder, so the
        ' user must retype; a password already typed stays. Save password keeps its state.
        If PasswordSet Then PasswordSet = False
    End Sub

#End Region

#Region "Object Properties"

    'The username that is returned from the dialog.
    Public Property ScreenName() As String
        Get
            ' Returns whatever is typed, which need not match a stored user.
            ScreenName = cmbScreenName.Text
        End Get
        Set(ByVal Value As String)
            cmbScreenName.Text = Value
        End Set
    End Property

    'true if a password is stored for the specified user
    Public Property PasswordSet() As Boolean
        Get
            PasswordSet = ConnectDialogPasswordIsSet
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                ' A Char of Nothing is Chr(0), which turns masking off so the placeholder
                ' reads as plain text.
                txtPassword.PasswordChar = CType(Nothing, Char)
                txtPassword.Text = "Password stored, click to change."
                ConnectDialogPasswordIsSet = True
            Else
                ConnectDialogPasswordIsSet = False
                txtPassword.Clear()
                txtPassword.PasswordChar = "*"c
            End If
        End Set
    End Property

    'The password that is returned from the dialog.
    Public ReadOnly Property Password() As String
        Get
            ' When a password is stored this returns Nothing rather than the placeholder text,
            ' so callers must check PasswordSet first and use the stored password instead.
            If Not ConnectDialogPasswordIsSet Then Password = txtPassword.Text
        End Get
    End Property

    'is the save password checkbox checked?
    Public Property SavePassword() As Boolean
        Get
            SavePassword = chkSavePassword.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkSavePassword.Checked = Value
        End Set
    End Property

    'is the signon on startup (by default loads the screen name that will be 
    'connected to on startup.
    Public Property AutoLogin() As Boolean
        Get
            AutoLogin = chkAutoLogin.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkAutoLogin.Checked = Value
        End Set
    End Property

    'the users that have connected to this client
    Public Property Users() As StoredUserList
        Get
            Users = ConnectDialogUsers
        End Get
        Set(ByVal Value As StoredUserList)
            Dim CurrentUser As StoredUser

            'update the list of users displayed
            ConnectDialogUsers = Value
            ' BeginUpdate and EndUpdate stop the list repainting once per added item.
            cmbScreenName.BeginUpdate()
            cmbScreenName.Items.Clear()
            ' Value must not be Nothing; names are listed in the order its Values enumerate
            ' them.
            For Each CurrentUser In ConnectDialogUsers.Values
                cmbScreenName.Items.Add(CurrentUser.ScreenName)
            Next
            cmbScreenName.EndUpdate()
        End Set
    End Property

#End Region

End Class
