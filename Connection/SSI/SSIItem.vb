Namespace SSI
    Public Delegate Sub TypingNotificationRecievedHandler(ByVal sender As BuddyRecord, ByVal type As TypingNotificationType)

    ''' <summary>
    ''' An item of the server-stored list: name, group id, item id, type (0 buddy, 1 group) and TLV
    ''' data, where a group lists the ids of its members in TLV 0x00C8.
    ''' </summary>
    Public MustInherit Class SSIItem
        Public Const OrderTlv As Integer = &HC8

        Public Property Name As String
        Public Property GroupID As UInt16
        Public Property ItemID As UInt16
        Public Property Tag As Object
        ''' <summary>
        ''' The member ids as the item was read, used to put the list in order.
        ''' </summary>
        Friend ReadOrder As New List(Of UInt16)

        Protected MustOverride ReadOnly Property ItemType As Integer

        ''' <summary>
        ''' The ids listed in TLV 0x00C8, or Nothing for an item without members.
        ''' </summary>
        Protected Overridable Function MemberIDs() As IEnumerable(Of UInt16)
            Return Nothing
        End Function

        ''' <summary>
        ''' The item as SNAC(13,06) and the edits carry it; newName replaces the name, as a rename
        ''' sends it before the server agrees.
        ''' </summary>
        Public Function ToBytes(Optional ByVal newName As String = Nothing) As Byte()
            Dim w As New PacketWriter
            Dim nameBytes As Byte() = PacketWriter.TextEncoding.GetBytes(If(newName, Name))
            w.WriteUInt16(nameBytes.Length)
            w.WriteBytes(nameBytes)
            w.WriteUInt16(GroupID)
            w.WriteUInt16(ItemID)
            w.WriteUInt16(ItemType)
            Dim tlvs As New PacketWriter
            Dim ids As IEnumerable(Of UInt16) = MemberIDs()
            If ids IsNot Nothing Then
                Dim order As New PacketWriter
                For Each id As UInt16 In ids
                    order.WriteUInt16(id)
                Next
                tlvs.WriteTlv(OrderTlv, order.ToArray())
            End If
            Dim data As Byte() = tlvs.ToArray()
            w.WriteUInt16(data.Length)
            w.WriteBytes(data)
            Return w.ToArray()
        End Function

        ''' <summary>
        ''' Nothing for the item types this client does not keep (permit, deny, settings).
        ''' </summary>
        Public Shared Function Read(ByVal r As PacketReader) As SSIItem
            Dim name As String = r.ReadString(r.ReadUInt16())
            Dim groupID As UInt16 = CUShort(r.ReadUInt16())
            Dim itemID As UInt16 = CUShort(r.ReadUInt16())
            Dim type As Integer = r.ReadUInt16()
            Dim tlvs As Dictionary(Of Integer, Byte()) = New PacketReader(r.ReadBytes(r.ReadUInt16())).ReadTlvs()
            Dim item As SSIItem
            If type = 0 Then
                item = New BuddyRecord(name, groupID, itemID)
            ElseIf type = 1 AndAlso groupID = 0 Then
                item = New MasterGroup()
            ElseIf type = 1 Then
                item = New GroupRecord(name, groupID)
            Else
                Return Nothing
            End If
            If tlvs.ContainsKey(OrderTlv) Then
                Dim order As New PacketReader(tlvs(OrderTlv))
                Do While order.Remaining >= 2
                    item.ReadOrder.Add(CUShort(order.ReadUInt16()))
                Loop
            End If
            Return item
        End Function
    End Class

    ''' <summary>
    ''' The root of the list (group id 0, no name), holding the groups in order.
    ''' </summary>
    Public Class MasterGroup
        Inherits SSIItem

        Public Sub New()
            Name = ""
        End Sub

        Public ReadOnly Property Groups As New List(Of GroupRecord)

        Protected Overrides ReadOnly Property ItemType As Integer
            Get
                Return 1
            End Get
        End Property

        Protected Overrides Function MemberIDs() As IEnumerable(Of UInt16)
            Return Groups.Select(Function(g) g.GroupID)
        End Function
    End Class

    Public Class GroupRecord
        Inherits SSIItem

        Public Sub New(ByVal name As String, ByVal groupID As UInt16)
            Me.Name = name
            Me.GroupID = groupID
        End Sub

        Public ReadOnly Property Buddies As New List(Of BuddyRecord)

        Protected Overrides ReadOnly Property ItemType As Integer
            Get
                Return 1
            End Get
        End Property

        Protected Overrides Function MemberIDs() As IEnumerable(Of UInt16)
            Return Buddies.Select(Function(b) b.ItemID)
        End Function

        Public Sub AddBuddy(ByVal buddy As BuddyRecord)
            buddy.Group = Me
            Buddies.Add(buddy)
        End Sub
    End Class

    ''' <summary>
    ''' A buddy of the list, or someone off the list who sent a message (no group). Presence comes
    ''' from the server's arrival and departure notices.
    ''' </summary>
    Public Class BuddyRecord
        Inherits SSIItem

        Public Event StatusChanged As BuddyStatusChangedHandler
        Public Event TypingNotificationRecieved As TypingNotificationRecievedHandler

        Private BuddyFullScreenName As String

        Public Sub New(ByVal screenName As String, ByVal groupID As UInt16, ByVal itemID As UInt16)
            Me.Name = screenName
            Me.GroupID = groupID
            Me.ItemID = itemID
        End Sub

        Protected Overrides ReadOnly Property ItemType As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property ScreenName As String
            Get
                Return Name
            End Get
        End Property

        ''' <summary>
        ''' The screen name as the buddy's presence formats it.
        ''' </summary>
        Public ReadOnly Property FullScreenName As String
            Get
                If String.IsNullOrEmpty(BuddyFullScreenName) Then Return Name
                Return BuddyFullScreenName
            End Get
        End Property

        Public Property Group As GroupRecord
        Public Property IsOnline As Boolean
        ''' <summary>
        ''' IsOnline as it was before the latest change.
        ''' </summary>
        Public Property WasOnline As Boolean
        Public Property IsAway As Boolean
        Public Property WarnLevel As Integer
        Public Property IsRemoved As Boolean

        ''' <summary>
        ''' Takes an arrival (info with online True) or a departure, and raises StatusChanged.
        ''' </summary>
        Friend Sub SetPresence(ByVal info As UserInfo, ByVal online As Boolean)
            WasOnline = IsOnline
            IsOnline = online
            IsAway = online AndAlso info.IsAway
            WarnLevel = info.WarningLevel
            BuddyFullScreenName = info.ScreenName
            RaiseEvent StatusChanged(Me)
        End Sub

        Friend Sub OnTypingNotification(ByVal type As TypingNotificationType)
            RaiseEvent TypingNotificationRecieved(Me, type)
        End Sub
    End Class
End Namespace
