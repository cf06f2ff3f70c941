Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Writes the big-endian integers, strings and TLVs that FLAP and SNAC data are made of.
''' </summary>
Public Class PacketWriter
    Private Buffer As New MemoryStream

    ''' <summary>
    ''' Screen names and texts travel as single-byte characters.
    ''' </summary>
    Public Shared ReadOnly TextEncoding As Encoding = Encoding.GetEncoding(28591)

    Public Sub WriteByte(ByVal value As Integer)
        Buffer.WriteByte(CByte(value And &HFF))
    End Sub

    Public Sub WriteUInt16(ByVal value As Integer)
        WriteByte(value >> 8)
        WriteByte(value)
    End Sub

    Public Sub WriteUInt32(ByVal value As Long)
        WriteUInt16(CInt((value >> 16) And &HFFFF))
        WriteUInt16(CInt(value And &HFFFF))
    End Sub

    Public Sub WriteBytes(ByVal data As Byte())
        Buffer.Write(data, 0, data.Length)
    End Sub

    Public Sub WriteTlv(ByVal type As Integer, ByVal value As Byte())
        WriteUInt16(type)
        WriteUInt16(value.Length)
        WriteBytes(value)
    End Sub

    Public Sub WriteTlv(ByVal type As Integer, ByVal value As String)
        WriteTlv(type, TextEncoding.GetBytes(value))
    End Sub

    ''' <summary>
    ''' A screen name with its one-byte length in front.
    ''' </summary>
    Public Sub WriteScreenName(ByVal screenName As String)
        Dim name As Byte() = TextEncoding.GetBytes(screenName)
        WriteByte(name.Length)
        WriteBytes(name)
    End Sub

    Public Function ToArray() As Byte()
        Return Buffer.ToArray()
    End Function
End Class

''' <summary>
''' Reads what PacketWriter writes; reading past the end throws EndOfStreamException.
''' </summary>
Public Class PacketReader
    Private Data As Byte()
    Private Position As Integer

    Public Sub New(ByVal data As Byte())
        Me.Data = data
    End Sub

    Public ReadOnly Property Remaining As Integer
        Get
            Return Data.Length - Position
        End Get
    End Property

    Public Function ReadBytes(ByVal count As Integer) As Byte()
        If count > Remaining Then Throw New EndOfStreamException("The packet is shorter than its fields.")
        Dim result(count - 1) As Byte
        Array.Copy(Data, Position, result, 0, count)
        Position += count
        Return result
    End Function

    Public Function ReadByte() As Integer
        Return ReadBytes(1)(0)
    End Function

    Public Function ReadUInt16() As Integer
        Dim b As Byte() = ReadBytes(2)
        Return (CInt(b(0)) << 8) Or b(1)
    End Function

    Public Function ReadUInt32() As Long
        Return (CLng(ReadUInt16()) << 16) Or ReadUInt16()
    End Function

    Public Function ReadString(ByVal length As Integer) As String
        Return PacketWriter.TextEncoding.GetString(ReadBytes(length))
    End Function

    Public Function ReadScreenName() As String
        Return ReadString(ReadByte())
    End Function

    ''' <summary>
    ''' Reads count TLVs, or all that remain when count is negative. A repeated type keeps its
    ''' first value.
    ''' </summary>
    Public Function ReadTlvs(Optional ByVal count As Integer = -1) As Dictionary(Of Integer, Byte())
        Dim tlvs As New Dictionary(Of Integer, Byte())
        Dim n As Integer
        Do While If(count < 0, Remaining > 0, n < count)
            Dim type As Integer = ReadUInt16()
            Dim value As Byte() = ReadBytes(ReadUInt16())
            If Not tlvs.ContainsKey(type) Then tlvs(type) = value
            n += 1
        Loop
        Return tlvs
    End Function
End Class

''' <summary>
''' A SNAC: family, subtype, flags, request id and its data.
''' </summary>
Public Class Snac
    Public Family As Integer
    Public Subtype As Integer
    Public RequestID As Long
    Public Data As Byte()

    Public Shared Function Parse(ByVal packet As Byte()) As Snac
        Dim r As New PacketReader(packet)
        Dim result As New Snac
        result.Family = r.ReadUInt16()
        result.Subtype = r.ReadUInt16()
        r.ReadUInt16()
        result.RequestID = r.ReadUInt32()
        result.Data = r.ReadBytes(r.Remaining)
        Return result
    End Function

    Public Shared Function Build(ByVal family As Integer, ByVal subtype As Integer, ByVal requestID As Long, ByVal data As Byte()) As Byte()
        Dim w As New PacketWriter
        w.WriteUInt16(family)
        w.WriteUInt16(subtype)
        w.WriteUInt16(0)
        w.WriteUInt32(requestID)
        w.WriteBytes(data)
        Return w.ToArray()
    End Function
End Class

''' <summary>
''' A TCP connection that carries FLAP frames: 0x2A, channel, sequence, data length and data.
''' Writes may come from any thread.
''' </summary>
Public Class FlapConnection
    Public Const SignOnChannel As Integer = 1
    Public Const DataChannel As Integer = 2
    Public Const SignOffChannel As Integer = 4

    Private Client As TcpClient
    Private Stream As NetworkStream
    Private Sequence As Integer = New Random().Next(&H8000)
    Private WriteLock As New Object
    Private RequestID As Long

    Public Sub New(ByVal client As TcpClient)
        Me.Client = client
        Stream = client.GetStream()
    End Sub

    Public Shared Function Frame(ByVal channel As Integer, ByVal sequence As Integer, ByVal data As Byte()) As Byte()
        Dim w As New PacketWriter
        w.WriteByte(&H2A)
        w.WriteByte(channel)
        w.WriteUInt16(sequence)
        w.WriteUInt16(data.Length)
        w.WriteBytes(data)
        Return w.ToArray()
    End Function

    ''' <summary>
    ''' Blocks until a whole frame has come. The end of the stream throws EndOfStreamException,
    ''' and a frame that does not start with 0x2A throws InvalidDataException.
    ''' </summary>
    Public Function Read(ByRef channel As Integer) As Byte()
        Dim header As Byte() = ReadExactly(6)
        If header(0) <> &H2A Then Throw New InvalidDataException("The server sent data that is not a FLAP frame.")
        channel = header(1)
        Return ReadExactly((CInt(header(4)) << 8) Or header(5))
    End Function

    ''' <summary>
    ''' Reads frames until one of the data channel comes; a sign-off frame ends the session.
    ''' </summary>
    Public Function ReadSnac() As Snac
        Do
            Dim channel As Integer
            Dim data As Byte() = Read(channel)
            If channel = DataChannel Then Return Snac.Parse(data)
            If channel = SignOffChannel Then Throw New EndOfStreamException("The server ended the session.")
        Loop
    End Function

    Public Sub Write(ByVal channel As Integer, ByVal data As Byte())
        SyncLock WriteLock
            Dim packet As Byte() = Frame(channel, Sequence, data)
            Sequence = (Sequence + 1) And &HFFFF
            Stream.Write(packet, 0, packet.Length)
        End SyncLock
    End Sub

    Public Sub WriteSnac(ByVal family As Integer, ByVal subtype As Integer, ByVal data As Byte())
        RequestID += 1
        Write(DataChannel, Snac.Build(family, subtype, RequestID, data))
    End Sub

    Public Sub Close()
        Client.Close()
    End Sub

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim result(count - 1) As Byte
        Dim done As Integer
        Do While done < count
            Dim n As Integer = Stream.Read(result, done, count - done)
            If n = 0 Then Throw New EndOfStreamException("The connection was closed.")
            done += n
        Loop
        Return result
    End Function
End Class

''' <summary>
''' The user info block of SNAC(01,0F), (03,0B), (03,0C) and (04,07): screen name, warning level
''' in tenths of a percent, and TLVs, of which 0x0001 is the user class.
''' </summary>
Public Class UserInfo
    Public Const AwayClass As Integer = &H20

    Public ScreenName As String
    Public WarningLevel As Integer
    Public UserClass As Integer

    Public ReadOnly Property IsAway As Boolean
        Get
            Return (UserClass And AwayClass) <> 0
        End Get
    End Property

    Public Shared Function Read(ByVal r As PacketReader) As UserInfo
        Dim info As New UserInfo
        info.ScreenName = r.ReadScreenName()
        info.WarningLevel = r.ReadUInt16()
        Dim tlvs As Dictionary(Of Integer, Byte()) = r.ReadTlvs(r.ReadUInt16())
        If tlvs.ContainsKey(1) Then info.UserClass = New PacketReader(tlvs(1)).ReadUInt16()
        Return info
    End Function

    Public Sub Write(ByVal w As PacketWriter)
        w.WriteScreenName(ScreenName)
        w.WriteUInt16(WarningLevel)
        w.WriteUInt16(1)
        w.WriteTlv(1, New Byte() {CByte(UserClass >> 8), CByte(UserClass And &HFF)})
    End Sub

    ''' <summary>
    ''' Screen names compare without spaces and case.
    ''' </summary>
    Public Shared Function Normalize(ByVal screenName As String) As String
        Return screenName.Replace(" ", "").ToLowerInvariant()
    End Function
End Class
