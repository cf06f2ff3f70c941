''' <summary>
''' Holds an away message's text, display name and auto-reply flag in a keyed hashtable and exposes
''' them as typed properties. When no name is set, the display name falls back to a one-line,
''' shortened form of the text, and ToString returns that name.
''' </summary>
<Serializable()> Public Class AwayMessage
    Private AwayMessageData As New System.Collections.Hashtable(3)
    Public Property Message() As String
        Get
            Return CType(AwayMessageData("Message"), String)
        End Get
        Set(ByVal Value As String)
            AwayMessageData("Message") = Value
        End Set
    End Property
    Public Property MessageName() As String
        Get
            Dim m As String = CType(AwayMessageData("Name"), String)
            ' In VB, both Nothing and an empty name compare equal to "", so either one triggers
            ' the fallback built from the text.
            If m = "" Then
                m = Message.Replace(ControlChars.CrLf, " ")
                ' For example, a 40-character text becomes its first 27 characters plus "...", 30
                ' in all; text of 30 characters or fewer is kept whole.
                If m.Length > 30 Then
                    m = m.Substring(0, 27) & "..."
                End If
                Return m
            Else
                Return m
            End If
        End Get
        Set(ByVal Value As String)
            AwayMessageData("Name") = Value
        End Set
    End Property
    Public Property AutoReply() As Boolean
        Get
            Return CType(AwayMessageData("AutoReply"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            AwayMessageData("AutoReply") = Value
        End Set
    End Property
    Sub New(ByRef message As String, ByRef name As String, ByRef autoReply As Boolean)
        Me.Message = message
        Me.MessageName = name
        Me.AutoReply = autoReply
    End Sub
    Public Overrides Function ToString() As String
        Return Me.MessageName
    End Function
End Class
