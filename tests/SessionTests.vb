<CollectionDefinition("server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

''' <summary>
''' The client's OscarSocket against the stand-in server.
''' </summary>
<Collection("server")>
Public Class SessionTests
    Private ReadOnly Server As ServerFixture

    Public Sub New(ByVal server As ServerFixture)
        Me.Server = server
    End Sub

    ''' <summary>
    ''' Skips queued statuses up to the wanted code. Offline always ends the wait, so a failure
    ''' shows up as a wrong code or error instead of the five-second timeout.
    ''' </summary>
    Private Shared Function Status(ByVal statuses As Waiting(Of ConnectionStatusEventArgs), ByVal code As ConnectionStatus) As ConnectionStatusEventArgs
        Return statuses.NextWhere(Function(e) e.StatusCode = code OrElse e.StatusCode = ConnectionStatus.Offline)
    End Function

    ''' <summary>
    ''' Disconnects and waits for Offline. ErrorArgs being Nothing marks a sign-off the client asked
    ''' for, not a failure.
    ''' </summary>
    Private Shared Sub SignOff(ByVal socket As OscarSocket, ByVal statuses As Waiting(Of ConnectionStatusEventArgs))
        socket.Disconnect()
        Dim offline As ConnectionStatusEventArgs = Status(statuses, ConnectionStatus.Offline)
        Assert.Null(offline.ErrorArgs)
    End Sub

    <Fact>
    Public Sub SignOnReportsEachStageWithTheStoredList()
        Dim statuses As Waiting(Of ConnectionStatusEventArgs) = Nothing
        Dim seen As New List(Of ConnectionStatus)
        Dim groupsAtListTime As String = Nothing
        Dim socket As New OscarSocket
        ' Registered before the queue's handler. Handlers run in subscription order, so when
        ' Online reaches the queue, seen already holds it. The group snapshot taken at
        ' SendingBuddyList proves the stored list is parsed by then.
        AddHandler socket.ConnectionStatusChange, Sub(e)
                                                      seen.Add(e.StatusCode)
                                                      If e.StatusCode = ConnectionStatus.SendingBuddyList Then
                                                          groupsAtListTime = String.Join(";", socket.User.SSI.Master.Groups.Select(Function(g) g.Name & ":" & String.Join(",", g.Buddies.Select(Function(b) b.ScreenName))))
                                                      End If
                                                  End Sub
        statuses = New Waiting(Of ConnectionStatusEventArgs)
        AddHandler socket.ConnectionStatusChange, AddressOf statuses.Add
        ' Signs on with the lowercase, unspaced name. The assertion below shows FullScreenName
        ' "Alice Tester" coming from the server.
        socket.User = New UserPackage("alicetester", "alicepass")
        socket.Connect("127.0.0.1", Server.Port)

        Assert.Equal(ConnectionStatus.Online, Status(statuses, ConnectionStatus.Online).StatusCode)
        ' Online is the last entry because Status returns as soon as Online is queued, and nothing
        ' later has been raised.
        Assert.Equal({ConnectionStatus.Connecting, ConnectionStatus.Authorizing, ConnectionStatus.Authorized, ConnectionStatus.SettingUpServices, ConnectionStatus.SendingBuddyList, ConnectionStatus.Online}, seen.ToArray())
        Assert.Equal("Buddies:Bob Tester,Carol Tester;Family:Dave Tester", groupsAtListTime)
        Assert.Equal("Alice Tester", socket.User.FullScreenName)
        SignOff(socket, statuses)
    End Sub

    <Fact>
    Public Sub SignOnFailuresEndOfflineWithTheirError()
        Dim statuses As Waiting(Of ConnectionStatusEventArgs) = Nothing
        ' Each SignOn replaces statuses through ByRef with a new queue, so each check below reads
        ' only its own socket's events.
        Server.SignOn("Alice Tester", "wrong", statuses)
        Dim failure As ErrorEventArgs = Status(statuses, ConnectionStatus.Offline).ErrorArgs
        Assert.Equal(ConnectionErrorType.Authorizing, failure.ErrorType)
        Assert.Equal(CInt(AIMErrorCode.IncorrectNamePass), failure.ErrorCode)

        Server.SignOn("Dave Tester", "davepass", statuses)
        Assert.Equal(CInt(AIMErrorCode.AccountSuspended), Status(statuses, ConnectionStatus.Offline).ErrorArgs.ErrorCode)

        ' Binding port 0 gets a free port, and stopping the listener right away leaves nothing
        ' listening there. The connection then fails with CouldNotConnect.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim closedPort As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Dim socket As New OscarSocket
        ' Reuses Dave's queue. Its Offline was already taken, so the next Offline is this
        ' socket's.
        AddHandler socket.ConnectionStatusChange, AddressOf statuses.Add
        socket.User = New UserPackage("Alice Tester", "alicepass")
        socket.Connect("127.0.0.1", closedPort)
        failure = Status(statuses, ConnectionStatus.Offline).ErrorArgs
        Assert.Equal(ConnectionErrorType.Connection, failure.ErrorType)
        Assert.Equal(CInt(ConnectionError.CouldNotConnect), failure.ErrorCode)
    End Sub

    <Fact>
    Public Sub DisconnectReportsOfflineWhenNothingIsConnected()
        ' Disconnect on a socket that never connected must still raise Offline without an error.
        Dim statuses As New Waiting(Of ConnectionStatusEventArgs)
        Dim socket As New OscarSocket
        AddHandler socket.ConnectionStatusChange, AddressOf statuses.Add
        SignOff(socket, statuses)
    End Sub

    <Fact>
    Public Sub TwoUsersSeePresenceMessagesAndTypingNotices()
        Dim aliceStatuses As Waiting(Of ConnectionStatusEventArgs) = Nothing
        Dim bobStatuses As Waiting(Of ConnectionStatusEventArgs) = Nothing
        Dim bobMessages As Waiting(Of InboundMessageEventArgs) = Nothing
        Dim aliceMessages As Waiting(Of InboundMessageEventArgs) = Nothing
        ' Bob signs on first so that his list can watch Alice arrive.
        Dim bob As OscarSocket = Server.SignOn("Bob Tester", "bobpass", bobStatuses, bobMessages)
        Status(bobStatuses, ConnectionStatus.Online)
        ' Alice is on Bob's stored list; the unspaced lowercase lookup finds her record.
        Dim aliceOnBobsList As BuddyRecord = bob.User.SSI.FindBuddies("alicetester")(0)
        Dim changes As New Waiting(Of BuddyRecord)
        AddHandler aliceOnBobsList.StatusChanged, AddressOf changes.Add
        Dim typing As New Waiting(Of TypingNotificationType)
        AddHandler aliceOnBobsList.TypingNotificationRecieved, Sub(sender, type) typing.Add(type)

        Dim alice As OscarSocket = Server.SignOn("Alice Tester", "alicepass", aliceStatuses, aliceMessages)
        Status(aliceStatuses, ConnectionStatus.Online)
        ' Alice's arrival is the change from offline to online. Earlier status events are skipped.
        changes.NextWhere(Function(b) b.IsOnline AndAlso Not b.WasOnline)

        alice.SendMessage(New Connection.Message("bobtester", "<b>hi</b>", False))
        Dim received As InboundMessageEventArgs = bobMessages.NextWhere(Function(e) True)
        ' The sender is the existing BuddyRecord from Bob's list, not a new object.
        Assert.Same(aliceOnBobsList, received.MessageFrom)
        Assert.Equal("<b>hi</b>", received.InboundMessage.MessageString)
        Assert.False(received.InboundMessage.AutoMessage)

        ' True marks an automatic reply, and it arrives with AutoMessage set.
        bob.SendMessage(New Connection.Message("Alice Tester", "away now", True))
        Dim reply As InboundMessageEventArgs = aliceMessages.NextWhere(Function(e) True)
        Assert.True(reply.InboundMessage.AutoMessage)
        Assert.Equal("Bob Tester", reply.MessageFrom.FullScreenName)

        alice.SendTypingNotify("Bob Tester", TypingNotificationType.Typing)
        Assert.Equal(TypingNotificationType.Typing, typing.NextWhere(Function(t) True))
        alice.SendTypingNotify("Bob Tester", TypingNotificationType.EndOfMessage)
        ' EndOfMessage sent by Alice arrives on Bob's side as TextEntrySuccessful.
        Assert.Equal(TypingNotificationType.TextEntrySuccessful, typing.NextWhere(Function(t) True))

        ' A non-empty away message marks Alice away. The empty string below clears it while she
        ' stays online.
        alice.SetAwayMessage("gone")
        changes.NextWhere(Function(b) b.IsAway AndAlso b.WasOnline)
        alice.SetAwayMessage("")
        changes.NextWhere(Function(b) Not b.IsAway AndAlso b.IsOnline)

        SignOff(alice, aliceStatuses)
        ' After Alice signs off, Bob's record sees her go from online to offline.
        changes.NextWhere(Function(b) Not b.IsOnline AndAlso b.WasOnline)
        SignOff(bob, bobStatuses)
    End Sub

    <Fact>
    Public Sub ListEditsChangeTheRecordsOnSuccessAndReportFailures()
        Dim statuses As Waiting(Of ConnectionStatusEventArgs) = Nothing
        Dim carol As OscarSocket = Server.SignOn("Carol Tester", "carolpass", statuses)
        Status(statuses, ConnectionStatus.Online)
        Dim results As New Waiting(Of Tuple(Of Integer, Object))
        ' Each edit reports its result code and the item it concerns to this callback.
        Dim callback As New SSIEditResultCallbackHandler(Sub(result, item) results.Add(Tuple.Create(result, item)))
        ' groups refers to the live Master.Groups list, so the checks after adding and removing a
        ' group see the edits.
        Dim groups As List(Of GroupRecord) = carol.User.SSI.Master.Groups
        Dim buddies As GroupRecord = groups(0)

        ' Success returns the new BuddyRecord, already placed in the target group.
        carol.AddBuddy("Dave Tester", buddies.GroupID, callback)
        Dim added As Tuple(Of Integer, Object) = results.NextWhere(Function(r) True)
        Assert.Equal(CInt(SSIEditResult.Success), added.Item1)
        Dim dave As BuddyRecord = CType(added.Item2, BuddyRecord)
        Assert.Same(buddies, dave.Group)
        Assert.Contains(dave, buddies.Buddies)

        ' Bob is already in the group under other casing, so the result is BuddyExists, and the
        ' returned record keeps the name as given.
        carol.AddBuddy("bob tester", buddies.GroupID, callback)
        Dim again As Tuple(Of Integer, Object) = results.NextWhere(Function(r) True)
        Assert.Equal(CInt(SSIEditResult.BuddyExists), again.Item1)
        Assert.Equal("bob tester", CType(again.Item2, BuddyRecord).ScreenName)
        carol.AddBuddy("1nvalid", buddies.GroupID, callback)
        Assert.Equal(CInt(SSIEditResult.ScreenNameInvalid), results.NextWhere(Function(r) True).Item1)

        carol.AddGroup("Friends", callback)
        ' Only a Success result is taken, and the new group is expected at the end of the list.
        Dim friends As GroupRecord = CType(results.NextWhere(Function(r) r.Item1 = SSIEditResult.Success).Item2, GroupRecord)
        Assert.Same(friends, groups.Last())
        carol.RenameGroup(friends, "Old Friends", callback)
        results.NextWhere(Function(r) r.Item1 = SSIEditResult.Success)
        Assert.Equal("Old Friends", friends.Name)

        carol.RemoveBuddy(dave, callback)
        results.NextWhere(Function(r) r.Item1 = SSIEditResult.Success)
        Assert.True(dave.IsRemoved)
        Assert.DoesNotContain(dave, buddies.Buddies)
        ' Removing the same record again reports ItemNotFound.
        carol.RemoveBuddy(dave, callback)
        Assert.Equal(CInt(SSIEditResult.ItemNotFound), results.NextWhere(Function(r) True).Item1)

        carol.RemoveGroup(friends, callback)
        results.NextWhere(Function(r) r.Item1 = SSIEditResult.Success)
        Assert.DoesNotContain(friends, groups)
        SignOff(carol, statuses)
    End Sub
End Class
