Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' One OSCAR session: sign-on at the login server, the hand-over to the BOS server with the
''' cookie, then the server-stored list and its edits, presence, messages, typing notices and the
''' away message. Status changes, messages and edit results are raised on the socket's own thread.
''' </summary>
Public Class OscarSocket
    Private Const ClientName As String = "GraphicalInterface"
    ''' <summary>
    ''' XOR-ed byte by byte with the password in RoastPassword.
    ''' </summary>
    Private Shared ReadOnly RoastKey As Byte() = {&HF3, &H26, &H81, &HC4, &H39, &H86, &HDB, &H92, &H71, &HA3, &HB9, &HE6, &H53, &H7A, &H95, &H7C}
    ''' <summary>
    ''' Sent as TLV 0x0003 ahead of the away text in TLV 0x0004.
    ''' </summary>
    Private Const AwayMimeType As String = "text/aolrtf; charset=""us-ascii"""

    Public Event ConnectionStatusChange As ConnectionStatusHandler
    Public Event MessageRecieved As MessageRecievedHandler
    Public Event MyStatusChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private SocketUser As UserPackage
    Private Session As FlapConnection
    Private SessionThread As Thread
    ''' <summary>
    ''' Set by Disconnect before the connection is closed, so the failure that the close causes in
    ''' Run ends as a plain Offline; Connect clears it.
    ''' </summary>
    Private UserDisconnected As Boolean
    ''' <summary>
    ''' What to do with each SNAC(13,0E) result, in the order the edits were sent.
    ''' </summary>
    Private PendingEdits As New Queue(Of Action(Of Integer))
    ''' <summary>
    ''' Records for people off the list who sent something, so one name keeps one record.
    ''' </summary>
    Private Strangers As New Dictionary(Of String, SSI.BuddyRecord)
    ''' <summary>
    ''' Shared by all sockets and locked in NewCookie, since several threads may send at once.
    ''' </summary>
    Private Shared CookieSource As New Random

    Public Property User As UserPackage
        Get
            Return SocketUser
        End Get
        Set(ByVal value As UserPackage)
            ' Clears the old package's back-reference before taking the new one, so a replaced
            ' package no longer points at this socket.
            If SocketUser IsNot Nothing Then SocketUser.Socket = Nothing
            SocketUser = value
            If value IsNot Nothing Then value.Socket = Me
        End Set
    End Property

    ''' <summary>
    ''' Signs User on in the background; the stages and the end come as ConnectionStatusChange.
    ''' </summary>
    Public Sub Connect(ByVal server As String, ByVal port As Integer)
        ' Cleared before the thread starts, so an earlier Disconnect does not hide this session's
        ' errors.
        UserDisconnected = False
        SessionThread = New Thread(Sub() Run(server, port))
        ' A background thread does not keep the process alive while it blocks on a read.
        SessionThread.IsBackground = True
        SessionThread.Start()
    End Sub

    ''' <summary>
    ''' Ends the session; Offline follows from the socket's thread, with no error, and also when
    ''' nothing was connected.
    ''' </summary>
    Public Sub Disconnect()
        Dim running As Thread = SessionThread
        ' With no live session no thread is left to report the end, so a short-lived thread raises
        ' Offline and the report stays off the caller's thread, as with a real session.
        If running Is Nothing OrElse Not running.IsAlive Then
            Dim report As New Thread(Sub() ReportStatus(ConnectionStatus.Offline, Nothing))
            report.IsBackground = True
            report.Start()
            Return
        End If
        ' Set before the close so that Run, whose blocked read fails once the connection closes,
        ' reports Offline without an error.
        UserDisconnected = True
        Dim open As FlapConnection = Session
        If open IsNot Nothing Then
            Try
                ' An empty sign-off frame; if the connection is already broken the write fails and
                ' the close still follows.
                open.Write(FlapConnection.SignOffChannel, New Byte() {})
            Catch ex As Exception
            End Try
            open.Close()
        End If
    End Sub

    Public Sub SendMessage(ByVal message As Message)
        Dim w As New PacketWriter
        ' 8 random cookie bytes, then channel 1 and the recipient; an empty TLV 0x0004 marks an
        ' automatic response, which HandleSnac reads back through the same TLV.
        w.WriteBytes(NewCookie())
        w.WriteUInt16(1)
        w.WriteScreenName(message.ScreenName)
        w.WriteTlv(2, Message.EncodeText(message.MessageString))
        If message.AutoMessage Then w.WriteTlv(4, New Byte() {})
        Send(4, 6, w.ToArray())
    End Sub

    ''' <summary>
    ''' An empty text brings the user back.
    ''' </summary>
    Public Sub SetAwayMessage(ByVal text As String)
        Dim w As New PacketWriter
        ' SNAC(02,04): TLV 0x0003 names the format and TLV 0x0004 holds the text; Nothing is sent
        ' as an empty text.
        w.WriteTlv(3, AwayMimeType)
        w.WriteTlv(4, If(text, ""))
        Send(2, 4, w.ToArray())
    End Sub

    Public Sub SendTypingNotify(ByVal screenName As String, ByVal type As TypingNotificationType)
        Dim w As New PacketWriter
        ' An 8-byte cookie field, then channel 1 and the name, as in SendMessage.
        w.WriteBytes(New Byte(7) {})
        w.WriteUInt16(1)
        w.WriteScreenName(screenName)
        ' TextEntrySuccessful has no wire value of its own and goes out as 0, like EndOfMessage;
        ' TextEntered and Typing go out as 1 and 2.
        w.WriteUInt16(If(type = TypingNotificationType.TextEntrySuccessful, 0, CInt(type)))
        Send(4, &H14, w.ToArray())
    End Sub

#Region " List edits "

    Public Sub AddBuddy(ByVal screenName As String, ByVal groupID As UInt16, ByVal callback As SSIEditResultCallbackHandler)
        ' The group is looked up now but changed only when the server accepts the buddy; the
        ' follow-up SNAC(13,09) sends the group with its new member and queues a Nothing entry
        ' that absorbs that update's own result.
        Dim group As SSI.GroupRecord = User.SSI.FindGroup(groupID)
        Dim buddy As New SSI.BuddyRecord(screenName, groupID, User.SSI.NewItemID())
        SendEdit(8, buddy.ToBytes(), Sub(result)
                                         If result = SSIEditResult.Success Then
                                             group.AddBuddy(buddy)
                                             SendEdit(9, group.ToBytes(), Nothing)
                                         End If
                                         callback(result, buddy)
                                     End Sub)
    End Sub

    Public Sub AddGroup(ByVal name As String, ByVal callback As SSIEditResultCallbackHandler)
        ' The new group joins the master only on success; the master is then re-sent so the
        ' server's group order includes it.
        Dim group As New SSI.GroupRecord(name, User.SSI.NewGroupID())
        SendEdit(8, group.ToBytes(), Sub(result)
                                         If result = SSIEditResult.Success Then
                                             User.SSI.Master.Groups.Add(group)
                                             SendEdit(9, User.SSI.Master.ToBytes(), Nothing)
                                         End If
                                         callback(result, group)
                                     End Sub)
    End Sub

    Public Sub RemoveBuddy(ByVal buddy As SSI.BuddyRecord, ByVal callback As SSIEditResultCallbackHandler)
        SendEdit(&HA, buddy.ToBytes(), Sub(result)
                                           If result = SSIEditResult.Success Then
                                               ' Flagged removed so code still holding the record
                                               ' can tell, then dropped from its group, whose
                                               ' updated record goes back to the server.
                                               buddy.IsRemoved = True
                                               buddy.Group.Buddies.Remove(buddy)
                                               SendEdit(9, buddy.Group.ToBytes(), Nothing)
                                           End If
                                           callback(result, buddy)
                                       End Sub)
    End Sub

    ''' <summary>
    ''' The server removes the group's buddies with it.
    ''' </summary>
    Public Sub RemoveGroup(ByVal group As SSI.GroupRecord, ByVal callback As SSIEditResultCallbackHandler)
        SendEdit(&HA, group.ToBytes(), Sub(result)
                                           If result = SSIEditResult.Success Then
                                               User.SSI.Master.Groups.Remove(group)
                                               ' The buddies stay in the dropped group's Buddies
                                               ' but are flagged removed, so holders of those
                                               ' records can tell.
                                               For Each buddy As SSI.BuddyRecord In group.Buddies
                                                   buddy.IsRemoved = True
                                               Next
                                               SendEdit(9, User.SSI.Master.ToBytes(), Nothing)
                                           End If
                                           callback(result, group)
                                       End Sub)
    End Sub

    Public Sub RenameGroup(ByVal group As SSI.GroupRecord, ByVal newName As String, ByVal callback As SSIEditResultCallbackHandler)
        ' Sent as an update of the group's record under the new name; the local name changes only
        ' on success, so a refused rename leaves the old name.
        SendEdit(9, group.ToBytes(newName), Sub(result)
                                                If result = SSIEditResult.Success Then group.Name = newName
                                                callback(result, group)
                                            End Sub)
    End Sub

    ''' <summary>
    ''' Sends one edit between SNAC(13,11) and (13,12); the server's result goes to whenDone.
    ''' </summary>
    Private Sub SendEdit(ByVal subtype As Integer, ByVal item As Byte(), ByVal whenDone As Action(Of Integer))
        ' Queued before anything is sent, so a result arriving on the socket's thread always finds
        ' its entry; entries are matched to results by position alone.
        SyncLock PendingEdits
            PendingEdits.Enqueue(whenDone)
        End SyncLock
        ' SNAC(13,11) and (13,12) bracket the edit.
        Send(&H13, &H11, New Byte() {})
        Send(&H13, subtype, item)
        Send(&H13, &H12, New Byte() {})
    End Sub

#End Region

#Region " Session "

    Private Sub Run(ByVal server As String, ByVal port As Integer)
        Dim failure As ErrorEventArgs = Nothing
        Try
            ' Each stage is reported only after the one before it succeeded; the first failure
            ' skips the rest and becomes the Offline error.
            ReportStatus(ConnectionStatus.Connecting, Nothing)
            failure = Open(server, port)
            If failure Is Nothing Then
                ReportStatus(ConnectionStatus.Authorizing, Nothing)
                Dim bosAddress As String = Nothing
                Dim cookie As Byte() = Nothing
                failure = SignOn(bosAddress, cookie)
                If failure Is Nothing Then
                    ReportStatus(ConnectionStatus.Authorized, Nothing)
                    ' The BOS address may carry a port after a colon; without one the login port
                    ' is used again.
                    Dim address As String() = bosAddress.Split(":"c)
                    failure = Open(address(0), If(address.Length > 1, CInt(address(1)), port))
                    If failure Is Nothing Then
                        StartServices(cookie)
                        ' Runs until a read fails: a closed connection, a sign-off frame or bad
                        ' data all leave the loop through an exception.
                        Do
                            HandleSnac(Session.ReadSnac())
                        Loop
                    End If
                End If
            End If
        Catch ex As InvalidDataException
            ' Raised by a frame that does not start with 0x2A.
            failure = New ErrorEventArgs(ConnectionErrorType.Connection, ConnectionError.ReadError, ex.Message, 0)
        Catch ex As Exception
            Dim code As Integer = 0
            ' A socket error wrapped by the stream keeps its code as the minor error code; other
            ' failures give 0.
            If TypeOf ex.InnerException Is SocketException Then code = CType(ex.InnerException, SocketException).ErrorCode
            failure = New ErrorEventArgs(ConnectionErrorType.Connection, ConnectionError.LostConnection, ex.Message, code)
        End Try
        ' Runs on every way out; the pending edits are cleared, so their callbacks never fire once
        ' the session has ended.
        If Session IsNot Nothing Then Session.Close()
        Session = Nothing
        SyncLock PendingEdits
            PendingEdits.Clear()
        End SyncLock
        ' A sign-out by the user reports no error, even when the close broke a read.
        ReportStatus(ConnectionStatus.Offline, If(UserDisconnected, Nothing, failure))
    End Sub

    Private Function Open(ByVal host As String, ByVal port As Integer) As ErrorEventArgs
        Try
            ' Replaces Session; SignOn has already closed and cleared the login connection before
            ' Run opens the BOS one.
            Session = New FlapConnection(New TcpClient(host, port))
        Catch ex As SocketException
            Return New ErrorEventArgs(ConnectionErrorType.Connection, ConnectionError.CouldNotConnect, ex.Message, ex.ErrorCode)
        End Try
        ' A sign-out while connecting closes the new connection at once.
        If UserDisconnected Then Session.Close()
        Dim channel As Integer
        ' Reads and discards the server's first frame; on a connection just closed by a sign-out
        ' this read throws and Run ends.
        Session.Read(channel)
        Return Nothing
    End Function

    ''' <summary>
    ''' The login server answers with the BOS address and a cookie, or with an error code.
    ''' </summary>
    Private Function SignOn(ByRef bosAddress As String, ByRef cookie As Byte()) As ErrorEventArgs
        Dim w As New PacketWriter
        ' FLAP version 1, then screen name, roasted password and client name as TLVs 1, 2 and 3.
        w.WriteUInt32(1)
        w.WriteTlv(1, User.ScreenName)
        w.WriteTlv(2, RoastPassword(User.Password))
        w.WriteTlv(3, ClientName)
        Session.Write(FlapConnection.SignOnChannel, w.ToArray())
        Dim channel As Integer
        Dim tlvs As Dictionary(Of Integer, Byte()) = New PacketReader(Session.Read(channel)).ReadTlvs()
        ' The login server sends just this one reply, so its connection is closed whatever the
        ' reply said.
        Session.Close()
        Session = Nothing
        If tlvs.ContainsKey(8) Then
            ' TLV 0x0008 holds an AIMErrorCode, and with it the sign-on ends as an Authorizing
            ' error with an empty message.
            Return New ErrorEventArgs(ConnectionErrorType.Authorizing, New PacketReader(tlvs(8)).ReadUInt16(), "", 0)
        End If
        ' TLV 1 carries the screen name as the server formats it, TLV 5 the BOS address and TLV 6
        ' the cookie that StartServices presents.
        User.FullScreenName = PacketWriter.TextEncoding.GetString(tlvs(1))
        bosAddress = PacketWriter.TextEncoding.GetString(tlvs(5))
        cookie = tlvs(6)
        Return Nothing
    End Function

    Private Sub StartServices(ByVal cookie As Byte())
        Dim w As New PacketWriter
        w.WriteUInt32(1)
        ' FLAP version 1 and the cookie from SignOn, which lets the BOS server take over the login
        ' server's sign-on.
        w.WriteTlv(6, cookie)
        Session.Write(FlapConnection.SignOnChannel, w.ToArray())
        ReportStatus(ConnectionStatus.SettingUpServices, Nothing)
        ' The order is fixed: wait for SNAC(01,03), request the list with (13,04) and parse the
        ' (13,06) reply, activate it with (13,07), then send (01,02).
        WaitFor(1, 3)
        Session.WriteSnac(&H13, 4, New Byte() {})
        User.SSI = SSI.SSIData.Parse(WaitFor(&H13, 6).Data)
        ' Stranger records belong to one session, so they are dropped whenever a new list arrives.
        Strangers.Clear()
        Session.WriteSnac(&H13, 7, New Byte() {})
        ReportStatus(ConnectionStatus.SendingBuddyList, Nothing)
        Session.WriteSnac(1, 2, New Byte() {})
        ReportStatus(ConnectionStatus.Online, Nothing)
    End Sub

    ''' <summary>
    ''' Any SNAC of another kind that arrives meanwhile is read and dropped unhandled, messages
    ''' included.
    ''' </summary>
    Private Function WaitFor(ByVal family As Integer, ByVal subtype As Integer) As Snac
        Do
            Dim packet As Snac = Session.ReadSnac()
            If packet.Family = family AndAlso packet.Subtype = subtype Then Return packet
        Loop
    End Function

    Friend Sub HandleSnac(ByVal packet As Snac)
        Dim r As New PacketReader(packet.Data)
        ' Family and subtype packed into one key: family 3 with subtype 0x0B gives &H3000B.
        Select Case (packet.Family << 16) Or packet.Subtype
            Case &H1000F
                ' SNAC(01,0F) is the user's own info; only the formatted screen name is kept
                ' before MyStatusChanged is raised.
                User.FullScreenName = UserInfo.Read(r).ScreenName
                OnMyStatusChanged()
            Case &H3000B, &H3000C
                Dim info As UserInfo = UserInfo.Read(r)
                For Each buddy As SSI.BuddyRecord In User.SSI.FindBuddies(info.ScreenName)
                    ' One name may be listed in several groups, so each of its records gets the
                    ' presence; subtype 0x0B passes True, 0x0C False.
                    buddy.SetPresence(info, packet.Subtype = &HB)
                Next
            Case &H40007
                ' Skips the 8-byte cookie and 2-byte channel, the fields SendMessage writes ahead
                ' of the name.
                r.ReadBytes(10)
                Dim info As UserInfo = UserInfo.Read(r)
                Dim tlvs As Dictionary(Of Integer, Byte()) = r.ReadTlvs()
                ' A message without TLV 0x0002 arrives as an empty text.
                Dim text As String = If(tlvs.ContainsKey(2), Message.DecodeText(tlvs(2)), "")
                RaiseEvent MessageRecieved(New InboundMessageEventArgs(FindSender(info), New Message(info.ScreenName, text, tlvs.ContainsKey(4))))
            Case &H40014
                r.ReadBytes(10)
                Dim info As New UserInfo
                info.ScreenName = r.ReadScreenName()
                Dim type As Integer = r.ReadUInt16()
                ' A wire 0 becomes TextEntrySuccessful; 1 and 2 map straight to TextEntered and
                ' Typing.
                FindSender(info).OnTypingNotification(If(type = 0, TypingNotificationType.TextEntrySuccessful, CType(type, TypingNotificationType)))
            Case &H13000E
                ' One 2-byte result per edit: with two edits pending and results 0 then 3, the
                ' first callback gets Success and the second BuddyExists; results beyond the queue
                ' are dropped.
                Do While r.Remaining >= 2
                    Dim result As Integer = r.ReadUInt16()
                    Dim whenDone As Action(Of Integer)
                    SyncLock PendingEdits
                        If PendingEdits.Count = 0 Then Exit Do
                        whenDone = PendingEdits.Dequeue()
                    End SyncLock
                    ' Nothing entries stand for follow-up updates, whose results are only
                    ' consumed.
                    If whenDone IsNot Nothing Then whenDone(result)
                Loop
        End Select
    End Sub

    ''' <summary>
    ''' The list's first record of that name, else one online record off the list for that name.
    ''' </summary>
    Private Function FindSender(ByVal info As UserInfo) As SSI.BuddyRecord
        Dim listed As List(Of SSI.BuddyRecord) = User.SSI.FindBuddies(info.ScreenName)
        ' When several groups hold the name, the record in the first group in list order is used.
        If listed.Count > 0 Then Return listed(0)
        ' Keyed by the normalized name, so spellings that differ only in spaces or case share one
        ' record.
        Dim key As String = UserInfo.Normalize(info.ScreenName)
        If Not Strangers.ContainsKey(key) Then
            ' Group 0 and item 0, since the record is in no list group; it counts as online
            ' because the person has just sent something.
            Dim stranger As New SSI.BuddyRecord(info.ScreenName, 0, 0)
            stranger.IsOnline = True
            Strangers(key) = stranger
        End If
        Return Strangers(key)
    End Function

    ''' <summary>
    ''' Sending while no session is open does nothing; a broken connection is reported by the
    ''' session's thread.
    ''' </summary>
    Private Sub Send(ByVal family As Integer, ByVal subtype As Integer, ByVal data As Byte())
        ' A snapshot, since Run may set Session to Nothing at any moment.
        Dim open As FlapConnection = Session
        If open Is Nothing Then Return
        Try
            ' Write failures are swallowed because the same broken connection also fails the read
            ' in Run, which reports it.
            open.WriteSnac(family, subtype, data)
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub ReportStatus(ByVal status As ConnectionStatus, ByVal failure As ErrorEventArgs)
        RaiseEvent ConnectionStatusChange(New ConnectionStatusEventArgs(status, failure))
    End Sub

    Friend Sub OnMyStatusChanged()
        RaiseEvent MyStatusChanged(Me, EventArgs.Empty)
    End Sub

#End Region

    ''' <summary>
    ''' The password as TLV 0x0002 carries it: XOR-ed with the repeating roasting key.
    ''' </summary>
    Public Shared Function RoastPassword(ByVal password As String) As Byte()
        ' Nothing is treated as an empty password.
        Dim data As Byte() = PacketWriter.TextEncoding.GetBytes(If(password, ""))
        For i As Integer = 0 To data.Length - 1
            ' Byte i uses key byte i Mod 16, so byte 17 of a long password uses key byte 1.
            data(i) = data(i) Xor RoastKey(i Mod RoastKey.Length)
        Next
        Return data
    End Function

    Private Shared Function NewCookie() As Byte()
        ' 8 random bytes, drawn under the lock on the shared source.
        Dim cookie(7) As Byte
        SyncLock CookieSource
            CookieSource.NextBytes(cookie)
        End SyncLock
        Return cookie
    End Function
End Class
