''' <summary>
''' Starts the stand-in server once on a free loopback port, and signs test users on.
''' </summary>
Public Class ServerFixture
    Public ReadOnly Port As Integer
    Private ReadOnly Server As OscarServer.Server

    Public Sub New()
        Server = New OscarServer.Server(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
        Port = Server.Start(0)
    End Sub

    ''' <summary>
    ''' A socket signed on as that user, with its statuses and messages collected.
    ''' </summary>
    Public Function SignOn(ByVal screenName As String, ByVal password As String, ByRef statuses As Waiting(Of ConnectionStatusEventArgs), Optional ByRef messages As Waiting(Of InboundMessageEventArgs) = Nothing) As OscarSocket
        Dim socket As New OscarSocket
        Dim statusList As New Waiting(Of ConnectionStatusEventArgs)
        Dim messageList As New Waiting(Of InboundMessageEventArgs)
        AddHandler socket.ConnectionStatusChange, AddressOf statusList.Add
        AddHandler socket.MessageRecieved, AddressOf messageList.Add
        statuses = statusList
        messages = messageList
        socket.User = New UserPackage(screenName, password)
        socket.Connect("127.0.0.1", Port)
        Return socket
    End Function
End Class
