Public Class NewAwayMessageWindow

    ''' <summary>
    ''' Raised when the user confirms a message that has text; save and away are the user's
    ''' choices, and save is always True when MustSave is set.
    ''' </summary>
    Public Event Done(ByVal message As AwayMessage, ByVal save As Boolean, ByVal away As Boolean)

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Property MessageName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal Value As String)
            txtName.Text = Value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return txtMessage.Text
        End Get
        Set(ByVal Value As String)
            txtMessage.Text = Value
        End Set
    End Property

    Public Property AutoReply() As Boolean
        Get
            Return chkAutoReply.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkAutoReply.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' When set, the window only edits the stored messages: the message is always saved, and
    ''' neither the save choice nor going away is offered.
    ''' </summary>
    Public Property MustSave() As Boolean
        Get
            Return Not chkSave.Visible
        End Get
        Set(ByVal Value As Boolean)
            chkSave.Visible = Not Value
            chkGoAway.Visible = Not Value
            chkSave.Checked = chkSave.Checked Or Value
            chkGoAway.Checked = chkGoAway.Checked And Not Value
        End Set
    End Property

    ''' <summary>
    ''' False makes the name box read-only, so an edited message keeps its key.
    ''' </summary>
    Public Property CanChangeName() As Boolean
        Get
            Return Not txtName.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            txtName.ReadOnly = Not Value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtMessage.Text.Length = 0 Then
            MessageBox.Show("Please insert an away message.", "Away message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        RaiseEvent Done(New AwayMessage(txtMessage.Text, txtName.Text, chkAutoReply.Checked), chkSave.Checked, chkGoAway.Checked)
        Me.Close()
    End Sub

    ''' <summary>
    ''' A window shown without ShowDialog is only hidden, since its owner keeps it to show again.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not Me.Modal Then
            e.Cancel = True
            Me.Hide()
        End If
        MyBase.OnClosing(e)
    End Sub
End Class
