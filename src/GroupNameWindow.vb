Public Class GroupNameWindow

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Prefills the current name and retitles the dialog for renaming.
    ''' </summary>
    Public Sub New(ByVal name As String)
        Me.New()
        txtGroupName.Text = name
        Me.Text = "Rename Group"
    End Sub


    Public Property GroupName() As String
        Get
            Return txtGroupName.Text
        End Get
        Set(ByVal Value As String)
            txtGroupName.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs for the OK button, also from its click, and for the form itself; an empty name shows
    ''' an error and cancels validation. A name of only spaces passes.
    ''' </summary>
    Private Sub btnOK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles btnOK.Validating, MyBase.Validating
        If GroupName.Length = 0 Then
            System.Windows.Forms.MessageBox.Show("Please insert a group name.", "New group", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            e.Cancel = True
        End If
        

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The button's Validating runs only when the focus leaves it, which a click or Enter does
        ' not do, so it is run here; an empty name keeps the dialog open.
        Dim check As New System.ComponentModel.CancelEventArgs
        btnOK_Validating(sender, check)
        If check.Cancel Then Me.DialogResult = System.Windows.Forms.DialogResult.None
    End Sub
End Class
