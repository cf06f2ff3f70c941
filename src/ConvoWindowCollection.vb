''' <summary>
''' Stores conversation windows keyed by screen name. Every member strips spaces and lowercases the
''' name first, so "Bob Smith" and "bobsmith" refer to the same entry.
''' </summary>
Public Class ConvoWindowCollection
    Inherits DictionaryBase
    Default Public Property Item(ByVal screenName As String) As ConvoWindow
        Get
            ' If no window exists for the name, this returns Nothing rather than throwing.
            Return Dictionary(screenName.Replace(" ", "").ToLower)
        End Get
        Set(ByVal Value As ConvoWindow)
            ' Assigning replaces any window already stored under the same name, or adds a new
            ' entry.
            Dictionary(screenName.Replace(" ", "").ToLower) = Value
        End Set
    End Property
    Public ReadOnly Property Keys() As ICollection
        Get
            ' The keys come back in their stored form, without spaces and in lowercase.
            Return Dictionary.Keys
        End Get
    End Property
    Public ReadOnly Property Values() As ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property
    Public Function Add(ByVal screenName As String, ByVal window As ConvoWindow) As ConvoWindow
        ' Throws if a window already exists under the same name, even when it was written with
        ' different spacing or case.
        Dictionary.Add(screenName.Replace(" ", "").ToLower, window)
        Return window
    End Function
    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key.Replace(" ", "").ToLower)
    End Function
    Public Sub Remove(ByVal key As String)
        Dictionary.Remove(key.Replace(" ", "").ToLower)
    End Sub
End Class
