<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class PrettyButton
    Inherits System.Windows.Forms.Button

    'Required by the Control base class
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents ButtonImages As System.Windows.Forms.ImageList

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PrettyButton))
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        '
        'ButtonImages
        '
        Me.ButtonImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ButtonImages.ImageSize = New System.Drawing.Size(20, 20)
        Me.ButtonImages.ImageStream = CType(resources.GetObject("ButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.Transparent

    End Sub

End Class
