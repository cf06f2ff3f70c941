Namespace SSI
    ''' <summary>
    ''' The server-stored buddy list of SNAC(13,06): version (0), item count, items and the time of
    ''' the last change.
    ''' </summary>
    Public Class SSIData
        ''' <summary>
        ''' Holds the groups in list order, and each group holds its buddies.
        ''' </summary>
        Public ReadOnly Property Master As New MasterGroup

        ''' <summary>
        ''' Groups follow the master's order and buddies their group's; items the order leaves out
        ''' come after, as they were sent.
        ''' </summary>
        Public Shared Function Parse(ByVal data As Byte()) As SSIData
            Dim r As New PacketReader(data)
            ' The version byte is read and ignored.
            r.ReadByte()
            Dim items As New List(Of SSIItem)
            For i As Integer = 1 To r.ReadUInt16()
                Dim item As SSIItem = SSIItem.Read(r)
                ' Items for which SSIItem.Read returns Nothing are left out.
                If item IsNot Nothing Then items.Add(item)
            Next
            Dim list As New SSIData
            ' The first master record's order, or Nothing when the list has none, in which case
            ' InOrder keeps the sent order.
            Dim masterOrder As List(Of UInt16) = items.OfType(Of MasterGroup).Select(Function(m) m.ReadOrder).FirstOrDefault()
            Dim groups As List(Of GroupRecord) = InOrder(items.OfType(Of GroupRecord), masterOrder, Function(g) g.GroupID)
            For Each group As GroupRecord In groups
                ' Buddies whose GroupID matches no group are not kept.
                Dim members As IEnumerable(Of BuddyRecord) = items.OfType(Of BuddyRecord).Where(Function(b) b.GroupID = group.GroupID)
                For Each buddy As BuddyRecord In InOrder(members, group.ReadOrder, Function(b) b.ItemID)
                    group.AddBuddy(buddy)
                Next
                list.Master.Groups.Add(group)
            Next
            Return list
        End Function

        Private Shared Function InOrder(Of T)(ByVal items As IEnumerable(Of T), ByVal order As List(Of UInt16), ByVal id As Func(Of T, UInt16)) As List(Of T)
            If order Is Nothing Then order = New List(Of UInt16)
            ' OrderBy is stable, so ids missing from order all rank Integer.MaxValue and keep
            ' their sent order: order 5, 2 with ids 2, 7, 5 gives 5, 2, 7.
            Return items.OrderBy(Function(item) If(order.Contains(id(item)), order.IndexOf(id(item)), Integer.MaxValue)).ToList()
        End Function

        Public Function ToBytes() As Byte()
            ' Master first, then each group followed by its buddies, the layout that Parse reads
            ' back.
            Dim items As New List(Of SSIItem) From {Master}
            For Each group As GroupRecord In Master.Groups
                items.Add(group)
                items.AddRange(group.Buddies)
            Next
            Dim w As New PacketWriter
            w.WriteByte(0)
            w.WriteUInt16(items.Count)
            For Each item As SSIItem In items
                w.WriteBytes(item.ToBytes())
            Next
            ' The last-change time as whole seconds since 1970 in UTC.
            w.WriteUInt32(CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalSeconds))
            Return w.ToArray()
        End Function

        Public Function FindGroup(ByVal groupID As UInt16) As GroupRecord
            ' Nothing when no group has that id.
            Return Master.Groups.FirstOrDefault(Function(g) g.GroupID = groupID)
        End Function

        ''' <summary>
        ''' Every record of that screen name, in whatever group.
        ''' </summary>
        Public Function FindBuddies(ByVal screenName As String) As List(Of BuddyRecord)
            Dim name As String = UserInfo.Normalize(screenName)
            ' Both sides are normalized, so a record stored with spaces or capitals still matches.
            Return Master.Groups.SelectMany(Function(g) g.Buddies).Where(Function(b) UserInfo.Normalize(b.ScreenName) = name).ToList()
        End Function

        Public Function NewGroupID() As UInt16
            Return NewID(Master.Groups.Select(Function(g) g.GroupID))
        End Function

        Public Function NewItemID() As UInt16
            Return NewID(Master.Groups.SelectMany(Function(g) g.Buddies).Select(Function(b) b.ItemID))
        End Function

        Private Shared Function NewID(ByVal used As IEnumerable(Of UInt16)) As UInt16
            ' One above the largest id in use: ids 1 and 4 give 5, and no ids give 1; when 65535
            ' is in use, CUShort throws OverflowException.
            Return CUShort(used.Select(Function(id) CInt(id)).DefaultIfEmpty(0).Max() + 1)
        End Function
    End Class
End Namespace
