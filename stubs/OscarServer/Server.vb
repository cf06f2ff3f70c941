' Stand-in for the service's OSCAR servers (login and BOS on one port); see Program.vb.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class Server
    Private Const AuthInvalidName As Integer = &H1
    Private Const AuthIncorrectPassword As Integer = &H4
    Private Const AuthSuspended As Integer = &H11

    Private Class Account
        Public FormattedName As String
        Public Password As String
        Public Suspended As Boolean
        Public List As New SSIData
    End Class

    Private Class Session
        Public Account As Account
        Public Connection As FlapConnection
        Public Away As Boolean

        Public Function Info() As UserInfo
            Dim result As New UserInfo
            result.ScreenName = Account.FormattedName
            result.UserClass = &H10 Or If(Away, UserInfo.AwayClass, 0)
            Return result
        End Function
    End Class

    Private Accounts As New Dictionary(Of String, Account)
    Private Online As New Dictionary(Of String, Session)
    Private Cookies As New Dictionary(Of String, Account)
    Private State As New Object
    Private Listener As TcpListener

    ''' <summary>
    ''' Reads the accounts: "account NAME|PASSWORD[|suspended]", then "group NAME|BUDDY|..." lines for
    ''' that account's list.
    ''' </summary>
    Public Sub New(ByVal accountsFile As String)
        Dim current As Account = Nothing
        For Each line As String In IO.File.ReadAllLines(accountsFile)
            Dim fields As String() = line.Trim().Split("|"c)
            If line.StartsWith("account ") Then
                current = New Account
                current.FormattedName = fields(0).Substring(8).Trim()
                current.Password = fields(1)
                current.Suspended = fields.Length > 2 AndAlso fields(2) = "suspended"
                Accounts(UserInfo.Normalize(current.FormattedName)) = current
            ElseIf line.StartsWith("group ") Then
                Dim group As New GroupRecord(fields(0).Substring(6).Trim(), current.List.NewGroupID())
                current.List.Master.Groups.Add(group)
                For Each buddy As String In fields.Skip(1)
                    group.AddBuddy(New BuddyRecord(buddy, group.GroupID, current.List.NewItemID()))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Listens on 127.0.0.1 (port 0 takes a free one) and returns the port.
    ''' </summary>
    Public Function Start(ByVal port As Integer) As Integer
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Start()
        Dim acceptThread As New Thread(AddressOf AcceptAll)
        acceptThread.IsBackground = True
        acceptThread.Start()
        Return CType(Listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub AcceptAll()
        Try
            Do
                Dim client As TcpClient = Listener.AcceptTcpClient()
                Dim clientThread As New Thread(Sub() Serve(client))
                clientThread.IsBackground = True
                clientThread.Start()
            Loop
        Catch ex As SocketException
        End Try
    End Sub

    ''' <summary>
    ''' Every connection starts with the sign-on hello; a cookie makes it a BOS session, a screen
    ''' name a login.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        Dim connection As New FlapConnection(client)
        Dim session As Session = Nothing
        Try
            connection.Write(FlapConnection.SignOnChannel, New Byte() {0, 0, 0, 1})
            Dim channel As Integer
            Dim r As New PacketReader(connection.Read(channel))
            r.ReadUInt32()
            Dim tlvs As Dictionary(Of Integer, Byte()) = r.ReadTlvs()
            If tlvs.ContainsKey(6) Then
                session = StartSession(connection, tlvs(6))
                If session IsNot Nothing Then
                    Do
                        Handle(session, connection.ReadSnac())
                    Loop
                End If
            ElseIf tlvs.ContainsKey(1) Then
                Login(connection, PacketWriter.TextEncoding.GetString(tlvs(1)), If(tlvs.ContainsKey(2), tlvs(2), New Byte() {}), client)
            End If
        Catch ex As Exception
        End Try
        connection.Close()
        If session IsNot Nothing Then EndSession(session)
    End Sub

    Private Sub Login(ByVal connection As FlapConnection, ByVal screenName As String, ByVal roasted As Byte(), ByVal client As TcpClient)
        Dim account As Account = Nothing
        Dim w As New PacketWriter
        w.WriteTlv(1, screenName)
        SyncLock State
            Accounts.TryGetValue(UserInfo.Normalize(screenName), account)
        End SyncLock
        If account Is Nothing Then
            w.WriteTlv(8, New Byte() {0, AuthInvalidName})
        ElseIf Not OscarSocket.RoastPassword(account.Password).SequenceEqual(roasted) Then
            w.WriteTlv(8, New Byte() {0, AuthIncorrectPassword})
        ElseIf account.Suspended Then
            w.WriteTlv(8, New Byte() {0, AuthSuspended})
        Else
            Dim cookie(15) As Byte
            Call New Random().NextBytes(cookie)
            SyncLock State
                Cookies(Convert.ToBase64String(cookie)) = account
            End SyncLock
            Dim own As IPEndPoint = CType(client.Client.LocalEndPoint, IPEndPoint)
            w = New PacketWriter
            w.WriteTlv(1, account.FormattedName)
            ' The real login service sends the address of a separate BOS server in TLV 5. This
            ' stub sends the address and port of the socket the client already reached, so the BOS
            ' connection comes back to this same listener, and Serve tells the two apart by the
            ' cookie.
            w.WriteTlv(5, own.Address.ToString() & ":" & own.Port)
            w.WriteTlv(6, cookie)
        End If
        connection.Write(FlapConnection.SignOffChannel, w.ToArray())
    End Sub

    Private Function StartSession(ByVal connection As FlapConnection, ByVal cookie As Byte()) As Session
        Dim key As String = Convert.ToBase64String(cookie)
        Dim session As New Session
        SyncLock State
            If Not Cookies.TryGetValue(key, session.Account) Then Return Nothing
            Cookies.Remove(key)
        End SyncLock
        session.Connection = connection
        Dim families As New PacketWriter
        ' Only these five families are offered in SNAC(01,03), and Handle answers only the SNACs
        ' in its Select Case, dropping the rest without a reply. The real BOS server offers more
        ' families and answers requests such as the rate query.
        For Each family As Integer In {1, 2, 3, 4, &H13}
            families.WriteUInt16(family)
        Next
        connection.WriteSnac(1, 3, families.ToArray())
        Return session
    End Function

    Private Sub Handle(ByVal session As Session, ByVal packet As Snac)
        Dim r As New PacketReader(packet.Data)
        Select Case (packet.Family << 16) Or packet.Subtype
            Case &H130004
                SyncLock State
                    session.Connection.WriteSnac(&H13, 6, session.Account.List.ToBytes())
                End SyncLock
            Case &H10002
                GoOnline(session)
            Case &H20004
                Dim tlvs As Dictionary(Of Integer, Byte()) = r.ReadTlvs()
                If tlvs.ContainsKey(4) Then
                    session.Away = tlvs(4).Length > 0
                    TellWatchers(session, &HB)
                End If
            Case &H40006, &H40014
                Dim header As Byte() = r.ReadBytes(10)
                Dim target As Session = OnlineSession(r.ReadScreenName())
                If target Is Nothing Then Return
                Dim w As New PacketWriter
                w.WriteBytes(header)
                If packet.Subtype = 6 Then
                    session.Info().Write(w)
                Else
                    w.WriteScreenName(session.Account.FormattedName)
                End If
                w.WriteBytes(r.ReadBytes(r.Remaining))
                target.Connection.WriteSnac(4, If(packet.Subtype = 6, 7, &H14), w.ToArray())
            Case &H130008, &H130009, &H13000A
                Dim results As New PacketWriter
                Dim added As New List(Of String)
                SyncLock State
                    Do While r.Remaining > 0
                        Dim item As SSIItem = SSIItem.Read(r)
                        results.WriteUInt16(Edit(session.Account.List, packet.Subtype, item))
                        If packet.Subtype = 8 AndAlso TypeOf item Is BuddyRecord Then added.Add(item.Name)
                    Loop
                End SyncLock
                session.Connection.WriteSnac(&H13, &HE, results.ToArray())
                For Each name As String In added
                    Dim buddy As Session = OnlineSession(name)
                    If buddy IsNot Nothing Then Tell(session, buddy, &HB)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' The signed-on session of that screen name, or Nothing.
    ''' </summary>
    Private Function OnlineSession(ByVal screenName As String) As Session
        Dim found As Session = Nothing
        SyncLock State
            Online.TryGetValue(UserInfo.Normalize(screenName), found)
        End SyncLock
        Return found
    End Function

    ''' <summary>
    ''' Applies one add (8), update (9) or delete (0x0A) to the account's list and returns its
    ''' result code.
    ''' </summary>
    Private Shared Function Edit(ByVal list As SSIData, ByVal subtype As Integer, ByVal item As SSIItem) As Integer
        If item Is Nothing OrElse TypeOf item Is MasterGroup Then Return SSIEditResult.Success
        Dim group As GroupRecord = list.FindGroup(item.GroupID)
        If TypeOf item Is GroupRecord Then
            Select Case subtype
                Case 8
                    If group IsNot Nothing OrElse list.Master.Groups.Any(Function(g) g.Name = item.Name) Then Return SSIEditResult.BuddyExists
                    list.Master.Groups.Add(CType(item, GroupRecord))
                Case 9
                    If group Is Nothing Then Return SSIEditResult.ItemNotFound
                    group.Name = item.Name
                Case Else
                    If group Is Nothing Then Return SSIEditResult.ItemNotFound
                    list.Master.Groups.Remove(group)
            End Select
            Return SSIEditResult.Success
        End If
        If group Is Nothing Then Return SSIEditResult.ItemNotFound
        Select Case subtype
            Case 8
                If Not Regex.IsMatch(item.Name, "^[A-Za-z][A-Za-z0-9 ]{2,15}$") Then Return SSIEditResult.ScreenNameInvalid
                If list.FindBuddies(item.Name).Any(Function(b) b.Group Is group) Then Return SSIEditResult.BuddyExists
                group.AddBuddy(CType(item, BuddyRecord))
            Case 9
                If Not group.Buddies.Any(Function(b) b.ItemID = item.ItemID) Then Return SSIEditResult.ItemNotFound
            Case Else
                Dim buddy As BuddyRecord = group.Buddies.FirstOrDefault(Function(b) b.ItemID = item.ItemID)
                If buddy Is Nothing Then Return SSIEditResult.ItemNotFound
                group.Buddies.Remove(buddy)
        End Select
        Return SSIEditResult.Success
    End Function

    ''' <summary>
    ''' Sends the user's own info and the arrivals of their online buddies, and tells the users
    ''' who have them on their list. A second sign-on of the same account ends the first.
    ''' </summary>
    Private Sub GoOnline(ByVal session As Session)
        Dim earlier As Session = Nothing
        Dim buddies As New List(Of Session)
        SyncLock State
            Dim key As String = UserInfo.Normalize(session.Account.FormattedName)
            Online.TryGetValue(key, earlier)
            Online(key) = session
            For Each other As Session In Online.Values
                If other IsNot session AndAlso session.Account.List.FindBuddies(other.Account.FormattedName).Count > 0 Then buddies.Add(other)
            Next
        End SyncLock
        If earlier IsNot Nothing Then earlier.Connection.Close()
        Dim w As New PacketWriter
        session.Info().Write(w)
        session.Connection.WriteSnac(1, &HF, w.ToArray())
        For Each buddy As Session In buddies
            Tell(session, buddy, &HB)
        Next
        TellWatchers(session, &HB)
    End Sub

    Private Sub EndSession(ByVal session As Session)
        SyncLock State
            Dim key As String = UserInfo.Normalize(session.Account.FormattedName)
            If Online.ContainsKey(key) AndAlso Online(key) Is session Then Online.Remove(key) Else Return
        End SyncLock
        TellWatchers(session, &HC)
    End Sub

    ''' <summary>
    ''' Sends the arrival (0x0B) or departure (0x0C) of session's user to every other signed-on user
    ''' who has that name on their list.
    ''' </summary>
    Private Sub TellWatchers(ByVal session As Session, ByVal subtype As Integer)
        Dim watchers As New List(Of Session)
        SyncLock State
            If Not Online.ContainsValue(session) AndAlso subtype = &HB Then Return
            For Each other As Session In Online.Values
                If other IsNot session AndAlso other.Account.List.FindBuddies(session.Account.FormattedName).Count > 0 Then watchers.Add(other)
            Next
        End SyncLock
        For Each watcher As Session In watchers
            Tell(watcher, session, subtype)
        Next
    End Sub

    Private Sub Tell(ByVal watcher As Session, ByVal about As Session, ByVal subtype As Integer)
        Dim w As New PacketWriter
        about.Info().Write(w)
        Try
            watcher.Connection.WriteSnac(3, subtype, w.ToArray())
        Catch ex As Exception
        End Try
    End Sub
End Class
