''' <summary>
''' A menu entry captioned with an away message's display name; clicking it raises ItemClicked
''' carrying the message it was built with. The caption is fixed at construction and does not follow
''' later renames.
''' </summary>
Public Class AwayMenuItem
    Inherits MenuItem

    Sub New(ByVal message As AwayMessage)
        MyBase.New(message.MessageName)
        Me.AwayMenuItemMessage = message
    End Sub

    Private AwayMenuItemMessage As AwayMessage

    Public Delegate Sub ItemClickedEventHandler(ByRef message As AwayMessage)

    Public Event ItemClicked As ItemClickedEventHandler

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        RaiseEvent ItemClicked(AwayMenuItemMessage)
    End Sub

    Public Property Message() As AwayMessage
        Get

        End Get
        Set(ByVal Value As AwayMessage)

        End Set
    End Property

   
End Class
