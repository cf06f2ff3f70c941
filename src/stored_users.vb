''' <summary>
''' Keeps saved users keyed by screen name, counts how many have a password, and tracks which one
''' connects on startup. It saves the whole list with binary serialization. SetUser is the path that
''' maintains the count and the startup user: it removes any existing entry first so Remove can undo
''' its counts, then adds the new one. Load reads through a binder that rejects unexpected types,
''' drops users whose per-user data file no longer exists, and returns an empty list on any failure.
''' </summary>
<Serializable()> Public Class StoredUserList
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' This counts only users added with a password through SetUser, and is lowered in Remove,
    ''' which SetUser also calls for the entry it replaces.
    ''' </summary>
    Dim StoredUserListWithPasswordCount As Integer
    Dim StoredUserListConnectOnStartup As StoredUser
    Public Property ConnectOnStartup() As StoredUser
        Get
            Return StoredUserListConnectOnStartup
        End Get
        Set(ByVal Value As StoredUser)
            StoredUserListConnectOnStartup = Value
        End Set
    End Property


    Public Default Property Item(ByVal key As String) As StoredUser
        Get
            Return CType(Dictionary(key), StoredUser)
        End Get
        Set(ByVal Value As StoredUser)
            ' Writing through this indexer stores the user without touching the password count or
            ' the startup user that SetUser and Remove maintain.
            Dictionary(key) = Value
        End Set
    End Property

    Public Sub SetUser(ByRef value As StoredUser)
        ' Removing first keeps the count right on replacement. Re-adding a passworded startup user
        ' A lowers the count from 1 to 0 and clears the startup slot, then the lines below raise
        ' the count back to 1 and give the slot to the new A.
        Me.Remove(value.ScreenName)
        Dictionary.Item(value.ScreenName) = value
        If value.HasPassword = True Then
            StoredUserListWithPasswordCount = StoredUserListWithPasswordCount + 1
            ' Only a user with a password can become the startup user, and taking the slot clears
            ' the flag on the previous holder.
            If value.ConnectOnStartup = True Then
                If Not ConnectOnStartup Is Nothing Then
                    ConnectOnStartup.ConnectOnStartup = False
                End If
                ConnectOnStartup = value
            End If
        End If
    End Sub

    Public ReadOnly Property WithPasswordCount() As Integer
        Get
            Return StoredUserListWithPasswordCount
        End Get
    End Property

    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Public Sub Remove(ByVal key As String)
        Dim User As StoredUser
        ' A missing key yields Nothing from the underlying Hashtable, so removing an absent user
        ' does nothing.
        User = CType(Dictionary.Item(key), StoredUser)
        If Not User Is Nothing Then
            If User.HasPassword = True Then
                StoredUserListWithPasswordCount = StoredUserListWithPasswordCount - 1
            End If
            If User Is StoredUserListConnectOnStartup Then
                StoredUserListConnectOnStartup = Nothing
            End If
            Dictionary.Remove(key)
        End If
    End Sub

    Public Shared Function Load(ByVal userListFile As String) As StoredUserList
        Try
            Dim s As IO.FileStream = New IO.FileStream(userListFile, IO.FileMode.Open)
            Dim formatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New StoredUserListBinder
            Try
                Dim sul As StoredUserList = CType(formatter.Deserialize(s), StoredUserList)
                'clean up
                For Each u As StoredUser In New ArrayList(sul.Values)
                    ' The path is relative, so it is resolved against the current working
                    ' directory.
                    If IO.File.Exists(IO.Path.Combine("users", u.ScreenName, "data.usr")) = False Then
                        sul.Remove(u.ScreenName)
                    End If
                Next
                Return sul
            Finally
                s.Close()
            End Try
        Catch e As Exception
            'Cannot load for some reason
            Return New StoredUserList
        End Try
    End Function
    Public Sub Save(ByVal userListFile As String)
        ' FileMode.Create overwrites any existing file. Serialization errors are not caught here
        ' and reach the caller after the stream is closed.
        Dim s As IO.FileStream = New IO.FileStream(userListFile, IO.FileMode.Create)
        Dim formatter As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Try
            formatter.Serialize(s, Me)
        Finally
            s.Close()
        End Try
    End Sub
End Class

'Only lets the stored user list and its own collection types be read back.
Friend Class StoredUserListBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Select Case typeName
            Case GetType(StoredUserList).FullName, GetType(StoredUser).FullName, _
                 "System.Collections.Hashtable", "System.Collections.IComparer", _
                 "System.Collections.IHashCodeProvider", "System.Collections.IEqualityComparer"
                ' Returning Nothing leaves the formatter to resolve the listed type through its
                ' own name lookup.
                Return Nothing
        End Select
        ' Every other type name ends deserialization, which Load turns into an empty list.
        Throw New System.Runtime.Serialization.SerializationException("Unexpected type in user list: " & typeName)
    End Function
End Class

<Serializable()> Public Class StoredUser
    Dim StoredUserScreenName As String
    Dim StoredUserHasPassword As Boolean
    Dim StoredUserFullScreenName As String
    Dim StoredUserConnectOnStartup As Boolean
    Public Property FullScreenName() As String
        Get
            ' An unset full name falls back to the screen name, so display code gets the screen
            ' name when no full name was set.
            If StoredUserFullScreenName Is Nothing Then
                Return StoredUserScreenName
            Else
                Return StoredUserFullScreenName
            End If
        End Get
        Set(ByVal Value As String)
            StoredUserFullScreenName = Value
        End Set
    End Property
    Public Property ScreenName() As String
        Get
            Return StoredUserScreenName
        End Get
        Set(ByVal Value As String)
            StoredUserScreenName = Value
        End Set
    End Property

    Public Property HasPassword() As Boolean
        Get
            Return StoredUserHasPassword
        End Get
        Set(ByVal Value As Boolean)
            StoredUserHasPassword = Value
        End Set
    End Property

    Public Property ConnectOnStartup() As Boolean
        Get
            Return StoredUserConnectOnStartup
        End Get
        Set(ByVal Value As Boolean)
            StoredUserConnectOnStartup = Value
        End Set
    End Property

    Public Sub New(ByVal screenName As String, ByVal hasPassword As Boolean, ByVal connectOnStartup As Boolean)
        StoredUserScreenName = screenName
        StoredUserHasPassword = hasPassword
        StoredUserConnectOnStartup = connectOnStartup
    End Sub
    Public Sub New(ByRef User As Connection.UserPackage)
        StoredUserScreenName = User.ScreenName
        StoredUserFullScreenName = User.FullScreenName
        StoredUserHasPassword = User.HasPassword
        StoredUserConnectOnStartup = User.ConnectOnStartup
    End Sub

    Public Overrides Function ToString() As String
        Return Me.ScreenName
    End Function
End Class
