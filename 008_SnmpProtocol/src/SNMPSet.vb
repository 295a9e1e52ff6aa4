' Builds SNMP SetRequest packets in BER form and parses the first variable binding of a reply.
' getSetPack calls buildPackage to fill the header and varbind fields inherited from SNMPOp,
' copies them into tmp with placeholder length bytes, then patches those lengths with putLength.
' rcv_pack_parse walks a received packet into the same inherited fields, checking each read with
' fitsPacket before copying. It leaves the decoded value in retStr or retInt64, with retType
' saying which. A parse overwrites the header fields that the last build left there.
Imports System.Text

Public Class SNMPSet
    Inherits SNMPOp
    ''' <summary>
    ''' Output buffer for getSetPack; the whole packet, including any long-form length bytes, must
    ''' fit in its 256 bytes.
    ''' </summary>
    Public tmp(255) As Byte
    Public retStr As String
    Public retInt64 As Integer
    ''' <summary>
    ''' Set by rcv_pack_parse: 2 when retInt64 holds the value, 1 when retStr does, and 0 when no
    ''' value was read.
    ''' </summary>
    Public retType As Integer
    ''' <summary>
    ''' Returns the same code as retType, or 0 when the packet ends early, a field overruns its
    ''' destination, or the error status is 2 or 3. Each tag and each length is read as a single
    ''' byte, and only the first varbind is decoded, into qlist(1).
    ''' </summary>
    Public Function rcv_pack_parse(ByVal ptr() As Byte, ByVal plen As Integer) As Integer
        Dim offset As Integer = 0
        Dim j As Byte
        Dim typ As Integer = 0
        ' Every read is bounded by both the stated length and the real array, so a plen larger
        ' than the buffer cannot reach past it.
        Dim limit As Integer = Math.Min(plen, ptr.Length)
        retType = 0
        If Not fitsPacket(msg, 0, offset, 2, limit) Then Return 0
        getDataFromBytes(msg, 0, ptr, offset, 2)
        If Not fitsPacket(ver, 0, offset, 3, limit) Then Return 0
        getDataFromBytes(ver, 0, ptr, offset, 3)
        ' Passing Nothing skips the destination check; this only confirms that the community tag
        ' and length bytes exist.
        If Not fitsPacket(Nothing, 0, offset, 2, limit) Then Return 0
        comm = getDataFromBytes(ptr, offset)
        commlen = getDataFromBytes(ptr, offset)
        j = commlen
        ' j must be below commval's length because one extra slot receives the terminating zero.
        If Not fitsPacket(commval, 0, offset, j, limit) OrElse j >= commval.Length Then Return 0
        getDataFromBytes(commval, 0, ptr, offset, j)
        commval(j) = 0
        If Not fitsPacket(pdu, 0, offset, 2, limit) Then Return 0
        getDataFromBytes(pdu, 0, ptr, offset, 2)
        If Not fitsPacket(reqid, 0, offset, 2, limit) Then Return 0
        getDataFromBytes(reqid, 0, ptr, offset, 2)
        ' The request ID is read at whatever length its own length byte gives, so it may span
        ' several bytes as long as reqid has room.
        If Not fitsPacket(reqid, 2, offset, reqid(1), limit) Then Return 0
        getDataFromBytes(reqid, 2, ptr, offset, reqid(1))
        If Not fitsPacket(errstat, 0, offset, 3, limit) Then Return 0
        getDataFromBytes(errstat, 0, ptr, offset, 3)
        If errstat(2) = 2 Then                  ' ver 2c or 3
            typ = 0
        ElseIf errstat(2) = 3 Then  ' throw error msg, nosuchObject etc.
        Else
            ' Any other error status leads on to the error index and the varbind list.
            If Not fitsPacket(errindex, 0, offset, 3, limit) Then Return 0
            getDataFromBytes(errindex, 0, ptr, offset, 3)
            If Not fitsPacket(seqlist, 0, offset, 2, limit) Then Return 0
            getDataFromBytes(seqlist, 0, ptr, offset, 2)
            Dim k As Integer = seqlist(1)
            If Not fitsPacket(qlist(1).seq, 0, offset, 2, limit) Then Return 0
            getDataFromBytes(qlist(1).seq, 0, ptr, offset, 2)
            If Not fitsPacket(Nothing, 0, offset, 2, limit) Then Return 0
            qlist(1).oid = getDataFromBytes(ptr, offset)
            qlist(1).oidlen = getDataFromBytes(ptr, offset)
            j = qlist(1).oidlen
            If Not fitsPacket(qlist(1).oidval, 0, offset, j, limit) OrElse j >= qlist(1).oidval.Length Then Return 0
            getDataFromBytes(qlist(1).oidval, 0, ptr, offset, j)
            qlist(1).oidval(j) = 0
            If Not fitsPacket(Nothing, 0, offset, 2, limit) Then Return 0
            qlist(1).valtype = getDataFromBytes(ptr, offset)
            qlist(1).vallen = getDataFromBytes(ptr, offset)
            j = qlist(1).vallen
            ' This only checks that the value bytes are present; each branch below consumes them
            ' itself.
            If Not fitsPacket(Nothing, 0, offset, j, limit) Then Return 0
            If qlist(1).valtype = 2 Then
                typ = 2
                retType = 2
                retInt64 = 0
                ' A leading byte with the high bit set starts from -1, so the value is sign-extended.
                If j > 0 AndAlso ptr(offset) >= 128 Then
                    retInt64 = -1
                End If
                For k = 0 To j - 1
                    ' Bytes FF 38 start at -1, then give -1*256+255 = -1 and -1*256+56 = -200.
                    retInt64 = retInt64 * 256 + ptr(offset)
                    offset += 1
                Next
            Else
                typ = 1
                retType = 1
                ' Any type other than INTEGER, such as OCTET STRING, is decoded as text by
                ' CodecUtil.
                retStr = CodecUtil.bar2EncStr(ptr, offset, j)
                offset += j
            End If
        End If
        rcv_pack_parse = typ
    End Function
    ''' <summary>
    ''' Returns the packet length in tmp. When type is 2, ival is passed on; any other type passes
    ''' sval along with the type.
    ''' </summary>
    Public Function getSetPack(ByVal oid() As Byte, ByVal oidlen As Integer, ByVal community As String, ByVal type As Integer, ByVal ival As Integer, ByVal sval As String) As Integer
        Dim i As Integer
        Dim offset As Integer = 0
        Dim x, y As Byte
        Dim packlen As Integer
        If type = 2 Then
            packlen = buildPackage(oid, oidlen, community, type, ival, Nothing)
        Else
            packlen = buildPackage(oid, oidlen, community, type, 0, sval)
        End If
        ' Only the tag is written; offset skips the length byte, which putLength fills in later.
        tmp(offset) = msg(0)
        offset += 2
        CodecUtil.bar2bar(tmp, offset, ver, 3)
        offset += 3
        tmp(offset) = comm
        offset += 1
        tmp(offset) = commlen
        offset += 1
        i = commlen
        CodecUtil.bar2bar(tmp, offset, commval, i)
        offset += i
        tmp(offset) = pdu(0)
        offset += 2
        ' x marks the PDU's length byte, and y below does the same for the varbind list.
        x = offset - 1
        CodecUtil.bar2bar(tmp, offset, reqid, 3)
        offset += 3
        CodecUtil.bar2bar(tmp, offset, errstat, 3)
        offset += 3
        CodecUtil.bar2bar(tmp, offset, errindex, 3)
        offset += 3
        tmp(offset) = seqlist(0)
        offset += 2
        y = offset - 1
        tmp(offset) = qlist(0).seq(0)
        offset += 2
        tmp(offset) = qlist(0).oid
        offset += 1
        tmp(offset) = qlist(0).oidlen
        offset += 1
        i = qlist(0).oidlen
        CodecUtil.bar2bar(tmp, offset, qlist(0).oidval, i)
        offset += i
        tmp(offset) = qlist(0).valtype
        offset += 1
        tmp(offset) = qlist(0).vallen
        offset += 1
        ' packlen is the value length returned by buildPackage, so exactly the encoded value bytes
        ' are copied.
        CodecUtil.bar2bar(tmp, offset, qlist(0).value, packlen)
        offset += packlen
        i = offset
        ' Lengths are patched only now that the total is known. Each is short form below 128 and
        ' long form (81 and one byte) above, patched inner first since that shifts later bytes.
        ' tmp(1) excludes the outer tag and length byte, so a 40-byte packet stores 38.
        ' The varbind sequence sits two bytes inside the list, so its length runs from after its
        ' own length byte to the end.
        i = putLength(y + 2, i)
        i = putLength(y, i)
        i = putLength(x, i)
        i = putLength(1, i)
        getSetPack = i
    End Function
    ''' <summary>
    ''' Writes the length of everything after pos up to endPos and returns the new end. For pos 1
    ''' and endPos 150, n is 148, so the bytes shift right by one, 81 94 is written, and 151 is
    ''' returned. Outer calls receive this new end, so their counts include the shift. Array.Copy
    ''' handles the overlapping move within tmp correctly.
    ''' </summary>
    Private Function putLength(ByVal pos As Integer, ByVal endPos As Integer) As Integer
        Dim n As Integer = endPos - pos - 1
        If n < 128 Then
            tmp(pos) = n
            Return endPos
        End If
        Array.Copy(tmp, pos + 1, tmp, pos + 2, n)
        tmp(pos) = &H81
        tmp(pos + 1) = n
        Return endPos + 1
    End Function
    ''' <summary>
    ''' Fills the inherited fields for an SNMPv1 SetRequest (tag A3, version INTEGER 0) and returns
    ''' the encoded length of the value.
    ''' </summary>
    Private Function buildPackage(ByVal oid() As Byte, ByVal oidlen As Integer, ByVal community As String, ByVal valueType As Integer, ByVal ival As Integer, ByVal sval As String) As Byte
        Dim vlen As Byte
        Dim intBuf(2) As Byte
        msg(0) = &H30
        ver(0) = 2
        ver(1) = 1
        ver(2) = 0
        comm = 4                                ' fixed oct
        commlen = community.Length
        CodecUtil.str2bar(commval, community, community.Length)  ' community name, this is NOT NULL terminated
        pdu(0) = &HA3
        reqid(0) = 2                            ' int
        reqid(1) = 1                            ' len = 1
        ' Keeping the ID below 128 lets it fit in one INTEGER byte of length 1 without turning
        ' negative.
        reqid(2) = System.DateTime.Now.Ticks Mod 128
        errstat(0) = 2                          ' int
        errstat(1) = 1                          ' len=1
        errstat(2) = 0                          ' errstat=0
        errindex(0) = 2
        errindex(1) = 1
        errindex(2) = 0
        seqlist(0) = &H30
        qlist(0).seq(0) = 48
        qlist(0).oid = 6
        qlist(0).oidlen = oidlen
        CodecUtil.bar2bar(qlist(0).oidval, oid, oidlen)
        If valueType = 1 Then
            ' The byte count comes from the system default encoding, so multibyte text gets its
            ' encoded length rather than its character count.
            Static enc As Encoding = Encoding.Default
            qlist(0).valtype = &H4
            vlen = enc.GetByteCount(sval)
            qlist(0).vallen = vlen
            CodecUtil.str2bar(qlist(0).value, sval, vlen)
        Else
            qlist(0).valtype = &H2
            vlen = int2buf(ival, intBuf)
            qlist(0).vallen = vlen
            CodecUtil.bar2bar(qlist(0).value, intBuf, vlen)
        End If
        buildPackage = vlen
    End Function
    ''' <summary>
    ''' Writes value as big-endian two's-complement bytes in the fewest bytes, resizes buf, and
    ''' returns the count. For -200, the loop adds a byte because n is below -128, then n floors to
    ''' -1 and the loop stops, giving two bytes: FF 38.
    ''' </summary>
    Private Function int2buf(ByVal value As Integer, ByRef buf() As Byte) As Integer
        Dim n As Integer
        Dim i As Integer = 1
        Dim k As Integer
        n = value
        Do
            ' An extra leading byte is added when a byte reaches 128 or falls below -128, which keeps
            ' the INTEGER's sign bit right. For example, 200 becomes 00 C8 and 100 becomes 64.
            If n >= 128 OrElse n < -128 Then
                i += 1
            End If
            ' Math.Floor rounds negatives down, so -1 stays at -1; the loop ends once only sign
            ' bits remain, at 0 or -1.
            n = Math.Floor(n / 256)
        Loop While n > 0 OrElse n < -1
        ReDim buf(i - 1)
        n = value
        For k = i - 1 To 0 Step -1
            buf(k) = n And &HFF
            n = n >> 8
        Next k
        int2buf = i
    End Function
    ''' <summary>
    ''' True when count bytes starting at spos end at or before limit and, unless dst is Nothing,
    ''' also fit in dst from dpos. Negative positions or counts fail.
    ''' </summary>
    Private Function fitsPacket(ByVal dst() As Byte, ByVal dpos As Integer, ByVal spos As Integer, ByVal count As Integer, ByVal limit As Integer) As Boolean
        If spos < 0 OrElse count < 0 OrElse spos + count > limit Then Return False
        Return dst Is Nothing OrElse dpos + count <= dst.Length
    End Function
    ''' <summary>
    ''' Reads one byte and advances pos; rcv_pack_parse checks bounds first with fitsPacket.
    ''' </summary>
    Private Function getDataFromBytes(ByRef buf() As Byte, ByRef pos As Integer) As Byte
        Dim value As Byte = buf(pos)
        pos = pos + 1
        getDataFromBytes = value
    End Function
    ''' <summary>
    ''' Copies count bytes into a new array and advances pos past them.
    ''' </summary>
    Private Function getDataFromBytes(ByRef buf() As Byte, ByRef pos As Integer, ByRef count As Integer) As Byte()
        Dim j As Integer
        Dim result(count - 1) As Byte

        For j = 0 To count - 1
            result(j) = buf(pos)
            pos = pos + 1
        Next j
        getDataFromBytes = result
    End Function
    ''' <summary>
    ''' Copies len bytes and advances spos by len. It checks no bounds, so each call in
    ''' rcv_pack_parse follows a fitsPacket check.
    ''' </summary>
    Private Sub getDataFromBytes(ByVal dst() As Byte, ByVal dpos As Integer, ByVal src() As Byte, ByRef spos As Integer, ByVal len As Byte)
        Dim j As Integer
        For j = 0 To len - 1
            dst(dpos + j) = src(spos + j)
        Next j
        spos += len
    End Sub
End Class
