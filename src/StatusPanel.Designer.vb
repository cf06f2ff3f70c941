Partial Class StatusPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents lblMyStatus As System.Windows.Forms.Label
    Friend WithEvents lblScreenName As System.Windows.Forms.Label
    Friend WithEvents btnStatusSet As GraphicalInterface.PrettyButton
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMyStatus = New System.Windows.Forms.Label()
        Me.lblScreenName = New System.Windows.Forms.Label()
        Me.btnStatusSet = New GraphicalInterface.PrettyButton()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMyStatus
        '
        Me.lblMyStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblMyStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMyStatus.ForeColor = System.Drawing.Color.Gray
        Me.lblMyStatus.Location = New System.Drawing.Point(40, 4)
        Me.lblMyStatus.Name = "lblMyStatus"
        Me.lblMyStatus.Size = New System.Drawing.Size(100, 16)
        Me.lblMyStatus.TabIndex = 0
        Me.lblMyStatus.Text = "My Status:"
        Me.lblMyStatus.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblScreenName
        '
        Me.lblScreenName.BackColor = System.Drawing.Color.Transparent
        Me.lblScreenName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScreenName.Location = New System.Drawing.Point(40, 22)
        Me.lblScreenName.Name = "lblScreenName"
        Me.lblScreenName.Size = New System.Drawing.Size(104, 17)
        Me.lblScreenName.TabIndex = 1
        Me.lblScreenName.Text = "ScreenName"
        Me.lblScreenName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnStatusSet
        '
        Me.btnStatusSet.ImageStyle = GraphicalInterface.PrettyButton.ButtonStyle.Down
        Me.btnStatusSet.Location = New System.Drawing.Point(16, 18)
        Me.btnStatusSet.Name = "btnStatusSet"
        Me.btnStatusSet.Size = New System.Drawing.Size(20, 20)
        Me.btnStatusSet.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(144, 22)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(256, 16)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "(Online)"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusPanel
        '
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnStatusSet)
        Me.Controls.Add(Me.lblScreenName)
        Me.Controls.Add(Me.lblMyStatus)
        Me.Name = "StatusPanel"
        Me.Size = New System.Drawing.Size(416, 48)
        Me.ResumeLayout(False)

    End Sub

End Class
