''' <summary>
''' A dictionary of away messages keyed by display name, seeded with one default auto-reply message.
''' Add takes each key from MessageName at insertion time, so renaming a message later leaves it
''' under its old key.
''' </summary>
<Serializable()> Public Class AwayMessageCollection
    Inherits System.Collections.DictionaryBase

    Public Sub New()
        Me.Add(New AwayMessage("I am currently away from my computer.", "Default Away message", True))
    End Sub

    Default Public Property Item(ByVal key As String) As AwayMessage
        Get
            ' A missing key returns Nothing instead of throwing.
            Return CType(Dictionary(key), AwayMessage)
        End Get
        Set(ByVal value As AwayMessage)
            Dictionary(key) = value
        End Set
    End Property

    Public Sub Add(ByRef newMessage As AwayMessage)
        ' The underlying hashtable throws ArgumentException if a message with the same display
        ' name is already stored.
        Dictionary.Add(newMessage.MessageName, newMessage)
    End Sub

    Public Function Contains(ByRef key As String) As Boolean
        Return MyBase.Dictionary.Contains(key)
    End Function

    Public Sub Remove(ByRef key As String)
        MyBase.Dictionary.Remove(key)
    End Sub

    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return MyBase.Dictionary.Values
        End Get
    End Property

  
End Class
