Imports System.Text
Imports SnmpProtocol
Imports Xunit

Public Class SnmpPacketTests

    ''' <summary>
    ''' OID8 holds only the OID's content bytes, with no tag or length; T(6, OID8) wraps it. With
    ''' eight bytes it has no byte 11, so a reply for it carries no bank.
    ''' </summary>
    Private Shared ReadOnly OID8() As Byte = {43, 6, 1, 4, 1, 129, 136, 12}
    ' ...17420.1.1.9.3.4.0: bank 3 at byte 11
    Private Shared ReadOnly BANK_OID() As Byte = {43, 6, 1, 4, 1, 129, 136, 12, 1, 1, 9, 3, 4, 0}

    ''' <summary>
    ''' Builds one BER tag-length-value from the concatenated parts with a single short-form length
    ''' byte. For example, T(2, B(1, 44)) gives {2, 2, 1, 44}. Contents over 127 bytes would need
    ''' the long form, and over 255 bytes CByte throws an OverflowException.
    ''' </summary>
    Private Shared Function T(ByVal tag As Byte, ByVal ParamArray parts()() As Byte) As Byte()
        Dim l As New List(Of Byte)
        For Each p As Byte() In parts
            l.AddRange(p)
        Next
        ' The length is inserted at index 0 first, then the tag, so the tag ends up in front of
        ' the length.
        l.Insert(0, CByte(l.Count))
        l.Insert(0, tag)
        Return l.ToArray()
    End Function

    ''' <summary>
    ''' The ParamArray lets byte lists be written inline, and the array is returned as is.
    ''' </summary>
    Private Shared Function B(ByVal ParamArray v() As Byte) As Byte()
        Return v
    End Function

    ''' <summary>
    ''' Builds an SNMPv1 GetResponse (&amp;HA2) with version 0, community "public", request id bytes
    ''' 1,2, the given error status, error index 0 and one varbind. The value must already be a
    ''' complete TLV.
    ''' </summary>
    Private Shared Function Reply(ByVal err As Byte, ByVal oid() As Byte, ByVal value() As Byte) As Byte()
        Return T(&H30, T(2, B(0)), T(4, Encoding.ASCII.GetBytes("public")),
                 T(&HA2, T(2, B(1, 2)), T(2, B(err)), T(2, B(0)), T(&H30, T(&H30, T(6, oid), value))))
    End Function

    <Fact>
    Public Sub GetRequest_IsAV1GetOfTheOidWithNull()
        Dim g As New SNMPGet()
        Dim n As Integer = g.getGetPack(OID8)
        Dim expected() As Byte = T(&H30, T(2, B(0)), T(4, Encoding.ASCII.GetBytes("public")),
                                   T(&HA0, T(2, B(1, 2)), T(2, B(0)), T(2, B(0)), T(&H30, T(&H30, T(6, OID8), B(5, 0)))))
        ' Worked length: the OID TLV (10 bytes) plus the NULL (2) make a varbind of 12, wrapped
        ' twice to 16. Request id 4, status 3 and index 3 give PDU contents of 26, so the PDU is
        ' 28. Version 3 and community 8 add up to 39 bytes of contents, 41 in all.
        Assert.Equal(41, n)
        ' tmp is compared only up to n, so bytes past the end of the packet are not checked.
        Assert.Equal(expected, g.tmp.Take(n).ToArray())
    End Sub

    <Fact>
    Public Sub ReplyParse_IntegerAndBankFromOid()
        Dim g As New SNMPGet()
        Dim r() As Byte = Reply(0, BANK_OID, T(2, B(1, 44)))
        ' Return code 2 marks an INTEGER value, and its content bytes 1,44 read as 1*256+44 = 300.
        Assert.Equal(2, g.rcv_pack_parse(r, r.Length))
        Assert.Equal(300L, g.retInt64)
        Assert.Equal(3, g.bank)
        ' The single byte 255 is sign-extended as two's complement, giving -1 rather than 255.
        r = Reply(0, BANK_OID, T(2, B(255)))
        Assert.Equal(2, g.rcv_pack_parse(r, r.Length))
        Assert.Equal(-1L, g.retInt64)
    End Sub

    <Fact>
    Public Sub ReplyParse_OctetStringWithoutBank()
        Dim g As New SNMPGet()
        Dim r() As Byte = Reply(0, OID8, T(4, Encoding.ASCII.GetBytes("abc")))
        ' Return code 1 marks an OCTET STRING. The test trims trailing NUL characters before it
        ' compares.
        Assert.Equal(1, g.rcv_pack_parse(r, r.Length))
        Assert.Equal("abc", g.retStr.TrimEnd(Chr(0)))
        ' The bank is -1 because the eight-byte OID ends before byte 11.
        Assert.Equal(-1, g.bank)
    End Sub

    <Fact>
    Public Sub ReplyParse_ErrorStatus2AndTruncatedAreRejected()
        Dim g As New SNMPGet()
        Dim r() As Byte = Reply(2, BANK_OID, T(2, B(5)))
        ' A non-zero error status makes the parse return 0 even though the packet is complete.
        Assert.Equal(0, g.rcv_pack_parse(r, r.Length))
        r = Reply(0, BANK_OID, T(2, B(5)))
        ' With the last byte dropped, the outer length claims one byte more than is given, and the
        ' parse also rejects this with 0.
        Assert.Equal(0, g.rcv_pack_parse(r.Take(r.Length - 1).ToArray(), r.Length - 1))
        Dim s As New SNMPSet()
        r = Reply(2, BANK_OID, T(2, B(5)))
        Assert.Equal(0, s.rcv_pack_parse(r, r.Length))
    End Sub

    <Fact>
    Public Sub SetRequest_CarriesCommunityAndValue()
        Dim s As New SNMPSet()
        ' The arguments are OID, OID length, community, value type (2 for integer and 1 for
        ' string, as used below), integer value and string value.
        Dim n As Integer = s.getSetPack(BANK_OID, BANK_OID.Length, "private", 2, 200, Nothing)
        ' The request id sits at offset 18: the message header (2), version (3), community
        ' "private" (9) and PDU header (2) come before its single content byte.
        Dim p() As Byte = s.tmp.Take(n).ToArray()
        ' The request id (byte 18) is taken from the clock.
        Dim expected() As Byte = T(&H30, T(2, B(0)), T(4, Encoding.ASCII.GetBytes("private")),
                                   T(&HA3, T(2, B(p(18))), T(2, B(0)), T(2, B(0)), T(&H30, T(&H30, T(6, BANK_OID), T(2, B(0, 200))))))
        Assert.Equal(expected, p)
        n = s.getSetPack(BANK_OID, BANK_OID.Length, "public", 1, 0, "Rack A")
        ' A type-1 value is sent as an OCTET STRING and is the last TLV, so its 8 bytes end the
        ' packet.
        Assert.Equal(T(4, Encoding.ASCII.GetBytes("Rack A")), s.tmp.Skip(n - 8).Take(8).ToArray())
        n = s.getSetPack(BANK_OID, BANK_OID.Length, "private", 2, -200, Nothing)
        ' -200 is sent in two bytes of two's complement: 65536 - 200 = 65336 = 255*256 + 56.
        Assert.Equal(T(2, B(255, 56)), s.tmp.Skip(n - 4).Take(4).ToArray())
        ' Past 127 bytes the message and the PDU take the long form of their lengths.
        n = s.getSetPack(BANK_OID, BANK_OID.Length, "private", 1, 0, New String("x"c, 100))
        ' Worked length: the value TLV (102) plus the OID TLV (16) make 118, and the sequences are
        ' 120 and 122, still short form. PDU contents are 3+3+3+122 = 131, written &H81,131.
        ' Message contents are 3+9+134 = 146, written &H81,146, giving 3+146 = 149.
        Assert.Equal(149, n)
        Assert.Equal(B(&H30, &H81, 146), s.tmp.Take(3).ToArray())
        ' The PDU now starts at 15 because the message header takes three bytes.
        Assert.Equal(B(&HA3, &H81, 131), s.tmp.Skip(15).Take(3).ToArray())
        ' The device's echo is parsed by the same class.
        Dim r() As Byte = Reply(0, BANK_OID, T(2, B(0, 200)))
        Assert.Equal(2, s.rcv_pack_parse(r, r.Length))
        Assert.Equal(200, s.retInt64)
        r = Reply(0, BANK_OID, T(2, B(255, 56)))
        s.rcv_pack_parse(r, r.Length)
        ' The same 255,56 encoding reads back as -200.
        Assert.Equal(-200, s.retInt64)
    End Sub

    <Fact>
    Public Sub Trap_IsDecoded()
        Dim cold() As Byte = {43, 6, 1, 4, 1, 129, 136, 12, 1, 1, 4, 2, 1, 3}
        ' An SNMPv1 Trap PDU (&HA4) carries the enterprise OID, agent address (&H40), generic type
        ' 6, specific type 1 and timestamp (&H43), followed by the varbinds.
        Dim trap() As Byte = T(&H30, T(2, B(0)), T(4, Encoding.ASCII.GetBytes("public")),
                               T(&HA4, T(6, OID8), T(&H40, B(127, 0, 1, 2)), T(2, B(6)), T(2, B(1)), T(&H43, B(0, 1, 0, 2)),
                                 T(&H30, T(&H30, T(6, cold), T(4, Encoding.ASCII.GetBytes("Overload-- 12"))))))
        Dim c As New TrapCodec()
        c.decode(trap)
        Assert.Equal("public", c.getCommunity().TrimEnd(Chr(0)))
        Assert.Equal("Overload-- 12", c.getStringVal().TrimEnd(Chr(0)))
        Assert.Equal(1, c.getTType())
        ' The TimeTicks bytes 0,1,0,2 read big-endian as 1*65536 + 2 = 65538.
        Assert.Equal(65538L, c.getTimeStamp())
    End Sub

End Class
