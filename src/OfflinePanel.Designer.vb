<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class OfflinePanel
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

    Friend WithEvents UserPanelList1 As GraphicalInterface.UserPanelList
    Friend WithEvents OtherNamePanel As GraphicalInterface.OtherNameSelectPanel
    Friend WithEvents lblLoginWithDifferentName As System.Windows.Forms.Label
    Friend WithEvents ConnectingAnimation As System.Windows.Forms.PictureBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OfflinePanel))
        Me.UserPanelList1 = New GraphicalInterface.UserPanelList
        Me.OtherNamePanel = New GraphicalInterface.OtherNameSelectPanel
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblLoginWithDifferentName = New System.Windows.Forms.Label
        Me.ConnectingAnimation = New System.Windows.Forms.PictureBox
        Me.WelcomePicture = New GraphicalInterface.WelcomePanel
        Me.OtherNamePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'UserPanelList1
        '
        Me.UserPanelList1.BackColor = System.Drawing.Color.DarkGray
        Me.UserPanelList1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UserPanelList1.Location = New System.Drawing.Point(0, 48)
        Me.UserPanelList1.Name = "UserPanelList1"
        Me.UserPanelList1.Size = New System.Drawing.Size(352, 0)
        Me.UserPanelList1.TabIndex = 1
        '
        'OtherNamePanel
        '
        Me.OtherNamePanel.BackColor = System.Drawing.Color.Transparent
        Me.OtherNamePanel.Controls.Add(Me.lblStatus)
        Me.OtherNamePanel.Controls.Add(Me.lblLoginWithDifferentName)
        Me.OtherNamePanel.Controls.Add(Me.ConnectingAnimation)
        Me.OtherNamePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OtherNamePanel.Location = New System.Drawing.Point(0, 48)
        Me.OtherNamePanel.Name = "OtherNamePanel"
        Me.OtherNamePanel.Size = New System.Drawing.Size(352, 448)
        Me.OtherNamePanel.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblStatus.Location = New System.Drawing.Point(104, 136)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(144, 23)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Online."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatus.Visible = False
        '
        'lblLoginWithDifferentName
        '
        Me.lblLoginWithDifferentName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblLoginWithDifferentName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLoginWithDifferentName.Location = New System.Drawing.Point(116, 24)
        Me.lblLoginWithDifferentName.Name = "lblLoginWithDifferentName"
        Me.lblLoginWithDifferentName.Size = New System.Drawing.Size(120, 48)
        Me.lblLoginWithDifferentName.TabIndex = 0
        Me.lblLoginWithDifferentName.Text = "Sign in with a different Screen Name"
        Me.lblLoginWithDifferentName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ConnectingAnimation
        '
        Me.ConnectingAnimation.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ConnectingAnimation.Image = CType(resources.GetObject("ConnectingAnimation.Image"), System.Drawing.Image)
        Me.ConnectingAnimation.Location = New System.Drawing.Point(124, 24)
        Me.ConnectingAnimation.Name = "ConnectingAnimation"
        Me.ConnectingAnimation.Size = New System.Drawing.Size(104, 112)
        Me.ConnectingAnimation.TabIndex = 1
        Me.ConnectingAnimation.TabStop = False
        Me.ConnectingAnimation.Visible = False
        '
        'WelcomePicture
        '
        Me.WelcomePicture.Dock = System.Windows.Forms.DockStyle.Top
        Me.WelcomePicture.Location = New System.Drawing.Point(0, 0)
        Me.WelcomePicture.Name = "WelcomePicture"
        Me.WelcomePicture.Size = New System.Drawing.Size(352, 48)
        Me.WelcomePicture.TabIndex = 3
        '
        'OfflinePanel
        '
        Me.Controls.Add(Me.OtherNamePanel)
        Me.Controls.Add(Me.UserPanelList1)
        Me.Controls.Add(Me.WelcomePicture)
        Me.Name = "OfflinePanel"
        Me.Size = New System.Drawing.Size(352, 496)
        Me.OtherNamePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents WelcomePicture As GraphicalInterface.WelcomePanel

End Class
