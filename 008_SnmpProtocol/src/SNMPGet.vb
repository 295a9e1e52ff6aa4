''' <summary>
''' Builds an SNMPv1 GetRequest for one OID and parses the matching response, both in BER with
''' one-byte lengths. getGetPack calls setOidQuery to fill the inherited request fields and
''' qlist(0), then serializes them into tmp and returns the packet length. rcv_pack_parse walks a
''' received buffer with a running index. It stores headers in the same inherited fields and the
''' varbind in qlist(1), and leaves an integer in retInt64 or text in retStr, signalled by retType
''' and its return value. Each read is covered by an earlier hasBytes check.
''' </summary>
Public Class SNMPGet
    Inherits SNMPOp

    ''' <summary>
    ''' Output buffer for getGetPack; every length inside it is written as a single byte.
    ''' </summary>
    Public tmp(255) As Byte
    Public retStr As String
    Public retInt64 As Int64
    Public retType As Integer
    ''' <summary>
    ''' Set by rcv_pack_parse from byte 11 of the response OID, or -1 when the OID is 13 bytes or
    ''' shorter or byte 10 is not 9.
    ''' </summary>
    Public bank As Integer

    ''' <summary>
    ''' Returns 2 when an INTEGER value was decoded into retInt64, 1 when the value was decoded as
    ''' text into retStr, and 0 for a malformed, truncated or noSuchName response.
    ''' </summary>
    Public Function rcv_pack_parse(ByVal ptr() As Byte, ByVal plen As Integer) As Integer
        Dim i As Integer
        Dim ret, j As Integer
        Dim len As Byte

        i = 0
        ret = 0
        retType = 0
        ' The first 7 bytes cover the message tag and length, the three version bytes, and the
        ' community tag and its length.
        If Not hasBytes(ptr, i, 7) Then
            Return ret
        End If
        ' Accepts only a SEQUENCE (&H30) whose first element is INTEGER, length 1, value 0, which
        ' is SNMP version 1.
        If ptr(0) <> &H30 Or ptr(2) <> &H2 Or ptr(3) <> &H1 Or ptr(4) <> &H0 Then
            Return ret
        End If

        getBarFromBar(Me.msg, 0, ptr, i, 2)
        getBarFromBar(Me.ver, 0, ptr, i, 3)
        Me.comm = getByteFromBar(ptr, i)
        Me.commlen = getByteFromBar(ptr, i)
        len = Me.commlen
        ' commval(len) gets a zero terminator, so len must be below the 20-byte array; the extra 4
        ' bytes cover the PDU tag and length and the request-id tag and length.
        If len >= Me.commval.Length OrElse Not hasBytes(ptr, i, len + 4) Then
            Return ret
        End If
        getBarFromBar(Me.commval, 0, ptr, i, len)
        Me.commval(len) = 0
        getBarFromBar(Me.pdu, 0, ptr, i, 2)
        getBarFromBar(Me.reqid, 0, ptr, i, 2)
        ' reqid holds a tag, a length and up to 4 value bytes, so its length byte must be at most
        ' 4; the extra 3 bytes are the error-status triple.
        If Me.reqid(1) > Me.reqid.Length - 2 OrElse Not hasBytes(ptr, i, Me.reqid(1) + 3) Then
            Return ret
        End If
        getBarFromBar(Me.reqid, 2, ptr, i, Me.reqid(1))
        getBarFromBar(Me.errstat, 0, ptr, i, 3)
        ' errstat(2) is the value of a one-byte error-status; 2, which is noSuchName in SNMPv1,
        ' ends parsing with 0 and leaves retType at 0.
        If Me.errstat(2) = &H2 Then
            ret = 0
            Return ret
        End If

        ' These 9 bytes are the error-index triple, the varbind-list tag and length, the varbind
        ' tag and length, and the OID tag and length.
        If Not hasBytes(ptr, i, 9) Then
            Return ret
        End If
        getBarFromBar(Me.errindex, 0, ptr, i, 3)
        getBarFromBar(Me.seqlist, 0, ptr, i, 2)
        Dim idx_len As Byte
        idx_len = Me.seqlist(1)
        ' The response varbind goes into qlist(1), so the request in qlist(0) is kept.
        getBarFromBar(Me.qlist(1).seq, 0, ptr, i, 2)
        Me.qlist(1).oid = getByteFromBar(ptr, i)
        Me.qlist(1).oidlen = getByteFromBar(ptr, i)
        len = Me.qlist(1).oidlen
        If len >= Me.qlist(1).oidval.Length OrElse Not hasBytes(ptr, i, len + 2) Then
            Return ret
        End If
        getBarFromBar(Me.qlist(1).oidval, 0, ptr, i, len)
        ' Example: a 14-byte OID whose byte 10 is 9 and byte 11 is 3 gives bank 3.
        If len > 13 And Me.qlist(1).oidval(10) = 9 Then
            Me.bank = Me.qlist(1).oidval(11)
        Else
            Me.bank = -1
        End If
        Me.qlist(1).oidval(len) = 0
        Me.qlist(1).valtype = getByteFromBar(ptr, i)
        Me.qlist(1).vallen = getByteFromBar(ptr, i)
        len = Me.qlist(1).vallen
        ' All vallen value bytes must be present; nothing after the value is read.
        If Not hasBytes(ptr, i, len) Then
            Return ret
        End If

        If Me.qlist(1).valtype = 2 Then
            ret = 2
            Me.retType = 2
            Me.retInt64 = 0
            ' A lone &HFF byte is taken as -1; setting len to 0 skips the loop below.
            If len = 1 AndAlso ptr(i) = &HFF Then
                Me.retInt64 = -1
                len = 0
            End If
            For j = 0 To len - 1
                ' Big-endian accumulation: the bytes 01 2C give 1*256+44 = 300.
                Me.retInt64 = Me.retInt64 * 256 + ptr(i)
                i += 1
            Next
        Else
            ret = 1
            Me.retType = 1
            ' Any non-INTEGER type, such as an OCTET STRING, is decoded with CodecUtil's default
            ' encoding.
            Me.retStr = CodecUtil.bar2EncStr(ptr, i, len)
            i += len
        End If

        Return ret

    End Function

    Public Function getGetPack(ByVal oid() As Byte) As Integer
        Return getGetPack(oid, oid.Length)
    End Function

    ''' <summary>
    ''' Returns the number of valid bytes in tmp; the first oidlen bytes of oid are the BER content
    ''' of the OID, without its tag or length.
    ''' </summary>
    Public Function getGetPack(ByVal oid() As Byte, ByVal oidlen As Integer) As Integer
        Dim i As Integer
        i = 0
        setOidQuery(oid, oidlen)

        Me.tmp(i) = Me.msg(0)    '0: Length
        ' Length slots are skipped here and filled at the end, once the total size is known.
        i += 2

        CodecUtil.bar2bar(Me.tmp, i, Me.ver, 3)
        i += 3  '5 : Version
        Me.tmp(i) = Me.comm          '8 : Community
        i += 1
        Me.tmp(i) = Me.commlen       '9 : Length of Community
        i += 1
        Dim len As Integer
        len = Me.commlen
        CodecUtil.bar2bar(Me.tmp, i, Me.commval, len)  'A-14 : name of community
        i += len
        Me.tmp(i) = Me.pdu(0)    '15 : PDU type
        i += 2
        Dim idx_len As Byte
        ' idx_len is the index of the PDU length byte that was just skipped.
        idx_len = CType(i - 1, Byte)
        CodecUtil.bar2bar(Me.tmp, i, Me.reqid, 4)
        i += 4   '18: Request Id
        CodecUtil.bar2bar(Me.tmp, i, Me.errstat, 3)
        i += 3   '21: ERR status
        CodecUtil.bar2bar(Me.tmp, i, Me.errindex, 3)
        i += 3   '24: ERR index
        Me.tmp(i) = Me.seqlist(0)    '27: sequence of list
        i += 2
        Dim seq_len As Byte
        ' seq_len is the index of the varbind-list length byte; the length of the single varbind
        ' sequence sits two bytes later.
        seq_len = CType(i - 1, Byte)
        Me.tmp(i) = Me.qlist(0).seq(0) '29: sequence of query
        i += 2
        Me.tmp(i) = Me.qlist(0).oid   '31: object id
        i += 1
        Me.tmp(i) = Me.qlist(0).oidlen  '32: the length of object id
        i += 1
        len = Me.qlist(0).oidlen
        CodecUtil.bar2bar(Me.tmp, i, Me.qlist(0).oidval, len)
        i += len  '33: the name of object id
        Me.tmp(i) = Me.qlist(0).valtype
        i += 1   '40
        ' For NULL (&H5) no length byte is written; the following value(0), which is 0, serves as
        ' the NULL length.
        If Me.qlist(0).valtype <> &H5 Then
            Me.tmp(i) = Me.qlist(0).vallen
            i += 1
        End If
        Me.tmp(i) = Me.qlist(0).value(0)
        i += 1
        Dim ret As Integer
        ret = i

        ' Each backfilled length counts the bytes after its own length byte. With "public" and an
        ' 8-byte OID, ret is 41, so tmp(1)=39, tmp(14)=26, tmp(26)=14 and tmp(28)=12; the varbind
        ' is 06 08, the eight OID bytes, then 05 00.
        Me.tmp(1) = CType(ret - 2, Byte)
        Me.tmp(idx_len) = CType(ret - idx_len - 1, Byte)
        Me.tmp(seq_len) = CType(ret - seq_len - 1, Byte)
        Me.tmp(seq_len + 2) = CType(Me.tmp(seq_len) - 2, Byte)

        Return ret

    End Function

    ''' <summary>
    ''' Fills the request fields with fixed values: version 0, community "public", GetRequest PDU
    ''' &amp;HA0, request-id 258 (bytes 01 02), zero error-status and error-index, and one varbind
    ''' with the given OID and a NULL value.
    ''' </summary>
    Private Sub setOidQuery(ByVal oid() As Byte, ByVal oidlen As Integer)
        Dim i As Integer
        i = 0

        Me.msg(0) = &H30    '0: Length
        Me.ver(0) = &H2     '4: INTEGER
        Me.ver(1) = &H1     '4: INTEGER
        Me.ver(2) = &H0     '4: INTEGER
        Me.comm = &H4       '8: Community
        Me.commlen = 6         '9: Length of Community
        CodecUtil.str2bar(Me.commval, "public", 6)
        Me.pdu(0) = &HA0   '15: PDU type
        Me.reqid(0) = &H2  '17: Request Id
        Me.reqid(1) = &H2
        Me.reqid(2) = &H1
        Me.reqid(3) = &H2
        Me.errstat(0) = &H2 '21: ERR status
        Me.errstat(1) = &H1
        Me.errstat(2) = &H0
        Me.errindex(0) = &H2 '24: ERR index
        Me.errindex(1) = &H1
        Me.errindex(2) = &H0
        Me.seqlist(0) = &H30  '27: sequence of list
        Me.qlist(0).seq(0) = &H30  '28: sequence of query
        Me.qlist(0).oid = &H6  '30: object id
        Me.qlist(0).oidlen = CType(oidlen, Byte) '31: the length of object id
        ' oidlen must not exceed 20, the size of oidval.
        CodecUtil.bar2bar(Me.qlist(0).oidval, oid, oidlen)
        Me.qlist(0).valtype = &H5  '39: value type
        Me.qlist(0).vallen = 1
        Me.qlist(0).value(0) = 0
    End Sub

#Region " Parser utils "
    Private Function hasBytes(ByVal bar() As Byte, ByVal idx As Integer, ByVal count As Integer) As Boolean
        ' True only when bar exists and the count bytes starting at idx lie inside it; a zero
        ' count at the very end of the array is allowed.
        Return bar IsNot Nothing AndAlso idx >= 0 AndAlso count >= 0 AndAlso idx + count <= bar.Length
    End Function
    ''' <summary>
    ''' Reads one byte and advances the caller's index through ByRef.
    ''' </summary>
    Private Function getByteFromBar(ByRef bar() As Byte, ByRef idx As Integer) As Byte
        Dim dst As Byte
        dst = bar(idx)
        idx += 1
        Return dst
    End Function
    Private Function getBarFromBar(ByRef bar() As Byte, ByRef idx As Integer, ByRef len As Integer) As Byte()
        Dim ret() As Byte
        Dim i As Integer
        ReDim ret(len - 1)
        For i = 0 To len - 1
            ret(i) = bar(idx)
            idx += 1
        Next i
        Return ret
    End Function
    ''' <summary>
    ''' Copies slen bytes from src at idx into dst at ofst and advances idx by slen; ofst and slen
    ''' are Bytes, so one copy moves at most 255 bytes.
    ''' </summary>
    Private Sub getBarFromBar(ByVal dst() As Byte, ByVal ofst As Byte, ByVal src() As Byte, ByRef idx As Integer, ByVal slen As Byte)
        Dim i As Integer
        For i = 0 To slen - 1
            dst(ofst + i) = src(idx + i)
        Next
        idx += slen
    End Sub
#End Region
End Class
