Public Class AboutForm

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The program's name is the main window's title.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        For Each Window As Form In Application.OpenForms
            If TypeOf Window Is MainForm Then lblProduct.Text = Window.Text
        Next
        MyBase.OnLoad(e)
    End Sub
End Class
