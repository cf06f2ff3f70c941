''' <summary>
''' The OSCAR rules the Connection library rests on, against byte strings worked out by hand.
''' </summary>
Public Class ProtocolTests
    ''' <summary>
    ''' Converts space-separated hex pairs to bytes. Empty entries, such as those from the trailing
    ''' spaces in StoredList, are skipped.
    ''' </summary>
    Private Shared Function Bytes(ByVal hex As String) As Byte()
        Return hex.Split(" "c).Where(Function(h) h <> "").Select(Function(h) Convert.ToByte(h, 16)).ToArray()
    End Function

    <Fact>
    Public Sub FramesSnacsAndTlvsAreBigEndian()
        ' FLAP: marker 2A, channel 02, sequence 0x1234 as 12 34, length 00 03, then the three
        ' payload bytes.
        Assert.Equal(Bytes("2A 02 12 34 00 03 01 02 03"), FlapConnection.Frame(2, &H1234, Bytes("01 02 03")))
        ' SNAC header: family 00 04, subtype 00 06, flags 00 00, then request ID 0x10203 as four
        ' bytes 00 01 02 03, then the data.
        Assert.Equal(Bytes("00 04 00 06 00 00 00 01 02 03 FF"), Snac.Build(4, 6, &H10203, Bytes("FF")))
        ' The parser reads the same ten-byte header. The last two bytes, 00 03, are left as Data.
        Dim parsed As Snac = Snac.Parse(Bytes("00 13 00 0E 00 00 00 00 00 07 00 03"))
        Assert.Equal({&H13, &HE, 7}, {parsed.Family, parsed.Subtype, CInt(parsed.RequestID)})
        Assert.Equal(Bytes("00 03"), parsed.Data)

        Dim w As New PacketWriter
        w.WriteTlv(1, "ab")
        w.WriteTlv(&HC8, Bytes("00 05"))
        ' Each TLV is type (2 bytes), length (2 bytes), then the value. The string "ab" becomes 61
        ' 62 with length 2.
        Assert.Equal(Bytes("00 01 00 02 61 62 00 C8 00 02 00 05"), w.ToArray())
        Dim tlvs As Dictionary(Of Integer, Byte()) = New PacketReader(w.ToArray()).ReadTlvs()
        Assert.Equal(Bytes("61 62"), tlvs(1))
        Assert.Equal(Bytes("00 05"), tlvs(&HC8))
        ' This TLV claims five value bytes but only one follows, so reading throws
        ' EndOfStreamException instead of returning a short value.
        Assert.Throws(Of IO.EndOfStreamException)(Function() New PacketReader(Bytes("00 01 00 05 61")).ReadTlvs())
    End Sub

    <Fact>
    Public Sub PasswordIsRoastedWithTheRepeatingKey()
        ' "password" XOR F3 26 81 C4 39 86 DB 92; the 17th character meets F3 again.
        Assert.Equal(Bytes("83 47 F2 B7 4E E9 A9 F6"), OscarSocket.RoastPassword("password"))
        ' Index 16 is the 17th character, and 16 mod 16 = 0, so it meets the first key byte again.
        Assert.Equal(CByte(Asc("a") Xor &HF3), OscarSocket.RoastPassword(New String("a"c, 17))(16))
    End Sub

    <Fact>
    Public Sub MessageTextTravelsInItsFragments()
        Dim data As Byte() = Connection.Message.EncodeText("Hi")
        ' First fragment: 05 01, length 00 01, one capability byte. Second fragment: 01 01, length
        ' 00 06, which is a four-byte charset and subset (all zero) plus the two text bytes 48 69.
        Assert.Equal(Bytes("05 01 00 01 01 01 01 00 06 00 00 00 00 48 69"), data)
        Assert.Equal("Hi", Connection.Message.DecodeText(data))
    End Sub

    ''' <summary>
    ''' After a three-byte header (version byte plus item count 00 07), each item is: name length,
    ''' name, group ID, item ID, type, TLV length, TLVs. The list ends with a four-byte zero.
    ''' </summary>
    Private Shared ReadOnly StoredList As String =
        "00 00 07 " &
        "00 00 00 00 00 00 00 01 00 08 00 C8 00 04 00 02 00 01 " &
        "00 01 41 00 01 00 00 00 01 00 08 00 C8 00 04 00 0B 00 0A " &
        "00 01 42 00 02 00 00 00 01 00 00 " &
        "00 02 78 31 00 01 00 0A 00 00 00 00 " &
        "00 02 78 32 00 01 00 0B 00 00 00 00 " &
        "00 01 79 00 02 00 0C 00 00 00 00 " &
        "00 01 7A 00 00 00 0D 00 02 00 00 " &
        "00 00 00 00"

    <Fact>
    Public Sub StoredListFollowsTheMastersAndGroupsOrder()
        ' The expected order comes from the 0xC8 ordering TLVs in the master and group records,
        ' not from the order the items arrive.
        Dim list As SSIData = SSIData.Parse(Bytes(StoredList))
        Assert.Equal({"B", "A"}, list.Master.Groups.Select(Function(g) g.Name).ToArray())
        Dim a As GroupRecord = list.Master.Groups(1)
        Assert.Equal({"x2", "x1"}, a.Buddies.Select(Function(b) b.ScreenName).ToArray())
        ' Each buddy keeps a reference back to the very GroupRecord that holds it.
        Assert.Same(a, a.Buddies(0).Group)
        Assert.Equal(CUShort(1), a.GroupID)
        ' The master record is the 18 bytes after the header, and re-serializing it must reproduce
        ' them exactly.
        Assert.Equal(Bytes(StoredList).Skip(3).Take(18).ToArray(), list.Master.ToBytes())
    End Sub

    <Fact>
    Public Sub PresenceChangesTheBuddyAndRaisesStatusChanged()
        Dim socket As New OscarSocket
        socket.User = New UserPackage("me", "secret")
        socket.User.SSI = SSIData.Parse(Bytes(StoredList))
        ' "X 1" finds the stored entry, so the lookup ignores spaces and case.
        Dim buddy As BuddyRecord = socket.User.SSI.FindBuddies("X 1")(0)
        Dim raised As New List(Of String)
        AddHandler buddy.StatusChanged, Sub(b) raised.Add(b.IsOnline & "/" & b.WasOnline & "/" & b.IsAway & "/" & b.FullScreenName & "/" & b.WarnLevel)

        ' User info: "X 1", warning 12.5%, one TLV: class 0x0030 (away).
        socket.HandleSnac(Snac.Parse(Snac.Build(3, &HB, 0, Bytes("03 58 20 31 00 7D 00 01 00 01 00 02 00 30"))))
        ' The departure SNAC (family 3, subtype 0x0C) has warning 0 and no TLVs. It raises a
        ' second event with WasOnline True and IsOnline False.
        socket.HandleSnac(Snac.Parse(Snac.Build(3, &HC, 0, Bytes("03 58 20 31 00 00 00 00"))))
        ' Warning 00 7D is kept as the raw 125. The first event is the arrival as away; the second
        ' is the departure.
        Assert.Equal({"True/False/True/X 1/125", "False/True/False/X 1/0"}, raised.ToArray())
    End Sub

    <Fact>
    Public Sub UserPackageKeepsItsAwayMessagesButNotTheList()
        Dim path As String = IO.Path.GetTempFileName()
        Dim user As New UserPackage("Some One", "secret")
        Dim messages As New AwayMessageCollection
        messages.Add(New AwayMessage("Out to lunch", "Lunch", False))
        user.SetData("AwayMessages", messages)
        user.SSI = New SSIData
        user.UserAway = True
        user.SaveToFile(path)

        Dim back As UserPackage = UserPackage.LoadFromFile(path)
        Assert.Equal("secret", back.Password)
        ' UserAway is saved and comes back as IsAway.
        Assert.True(back.IsAway)
        ' The stored list is not written to the file, so it loads back as Nothing.
        Assert.Null(back.SSI)
        Assert.Equal("Out to lunch", CType(back.GetObject("AwayMessages"), AwayMessageCollection)("Lunch").Message)
        ' A missing file yields Nothing rather than an exception.
        Assert.Null(UserPackage.LoadFromFile(path & ".missing"))
        IO.File.Delete(path)
    End Sub
End Class
