Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' The signed-in user: screen name, password, sign-in choices, away state, the buddy list of the
''' session and the client's own data by key. The list and the socket are not written to file.
''' </summary>
<Serializable()> Public Class UserPackage
    Private UserData As New Hashtable
    Private UserFullScreenName As String
    Private UserIsAway As Boolean
    <NonSerialized()> Private UserSSI As SSI.SSIData
    <NonSerialized()> Friend Socket As OscarSocket

    Public Sub New(ByVal screenName As String, ByVal password As String)
        Me.ScreenName = screenName
        Me.Password = password
    End Sub

    Public ReadOnly Property ScreenName As String
    Public Property Password As String
    Public Property SavePassword As Boolean
    Public Property ConnectOnStartup As Boolean

    ''' <summary>
    ''' The screen name as the server formats it, once signed on.
    ''' </summary>
    Public Property FullScreenName As String
        Get
            If String.IsNullOrEmpty(UserFullScreenName) Then Return ScreenName
            Return UserFullScreenName
        End Get
        Friend Set(ByVal value As String)
            UserFullScreenName = value
        End Set
    End Property

    Public ReadOnly Property HasPassword As Boolean
        Get
            Return Not String.IsNullOrEmpty(Password)
        End Get
    End Property

    ''' <summary>
    ''' Each change is reported by the socket's MyStatusChanged.
    ''' </summary>
    Public Property UserAway As Boolean
        Get
            Return UserIsAway
        End Get
        Set(ByVal value As Boolean)
            UserIsAway = value
            If Socket IsNot Nothing Then Socket.OnMyStatusChanged()
        End Set
    End Property

    Public ReadOnly Property IsAway As Boolean
        Get
            Return UserIsAway
        End Get
    End Property

    Public Property SSI As SSI.SSIData
        Get
            Return UserSSI
        End Get
        Friend Set(ByVal value As SSI.SSIData)
            UserSSI = value
        End Set
    End Property

    Public Sub SetData(ByVal key As String, ByVal value As Object)
        UserData(key) = value
    End Sub

    Public Function GetObject(ByVal key As String) As Object
        Return UserData(key)
    End Function

    Public Function GetString(ByVal key As String) As String
        Dim value As Object = UserData(key)
        If value Is Nothing Then Return Nothing
        Return value.ToString()
    End Function

    ''' <summary>
    ''' Nothing when the file is missing or can't be read.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal path As String) As UserPackage
        Try
            Using s As New FileStream(path, FileMode.Open, FileAccess.Read)
                Return DirectCast(New BinaryFormatter().Deserialize(s), UserPackage)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub SaveToFile(ByVal path As String)
        Using s As New FileStream(path, FileMode.Create)
            Dim formatter As New BinaryFormatter
            formatter.Serialize(s, Me)
        End Using
    End Sub
End Class
