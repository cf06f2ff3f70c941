''' <summary>
''' An instant message: the screen name it goes to (or, when it came in, the sender's), its text and
''' whether it is an automatic response.
''' </summary>
Public Class Message
    Public Sub New(ByVal screenName As String, ByVal messageString As String, ByVal autoMessage As Boolean)
        Me.ScreenName = screenName
        Me.MessageString = messageString
        Me.AutoMessage = autoMessage
    End Sub

    Public ReadOnly Property ScreenName As String
    Public ReadOnly Property MessageString As String
    Public ReadOnly Property AutoMessage As Boolean

    ''' <summary>
    ''' The message data of TLV 0x0002: fragment 05 01 with the capabilities, then fragment 01 01
    ''' with charset 0, subset 0 and the text.
    ''' </summary>
    Friend Shared Function EncodeText(ByVal text As String) As Byte()
        Dim w As New PacketWriter
        Dim body As Byte() = PacketWriter.TextEncoding.GetBytes(text)
        w.WriteByte(5)
        w.WriteByte(1)
        w.WriteUInt16(1)
        w.WriteByte(1)
        w.WriteByte(1)
        w.WriteByte(1)
        w.WriteUInt16(body.Length + 4)
        w.WriteUInt32(0)
        w.WriteBytes(body)
        Return w.ToArray()
    End Function

    ''' <summary>
    ''' The text of every 01 fragment, in order; other fragments are skipped.
    ''' </summary>
    Friend Shared Function DecodeText(ByVal data As Byte()) As String
        Dim r As New PacketReader(data)
        Dim text As New System.Text.StringBuilder
        Do While r.Remaining > 0
            Dim id As Integer = r.ReadByte()
            r.ReadByte()
            Dim fragment As New PacketReader(r.ReadBytes(r.ReadUInt16()))
            If id = 1 Then
                fragment.ReadUInt32()
                text.Append(fragment.ReadString(fragment.Remaining))
            End If
        Loop
        Return text.ToString()
    End Function
End Class
