''' <summary>
''' Parses one trap message laid out in a fixed field order into private fields, then exposes a few
''' of them through getters. decode must run before any getter or verify, because they read only the
''' fields it sets. It walks a single cursor forward through the buffer, reading one-byte tags and
''' lengths and using each length to size the field that follows. The getters turn the community and
''' description bytes into strings, map the type bytes to a small code and fold the timestamp bytes
''' into a number.
''' </summary>
Public Class TrapCodec

    Private tag(1) As Byte
    Private version(2) As Byte

    Private communityTag As Byte
    Private communityLen As Byte
    Private communityData() As Byte

    Private trapHeader(1) As Byte

    Private entTag As Byte
    Private entLen As Byte
    Private entData As Byte()

    Private agentTag As Byte
    Private agentLen As Byte
    Private agentData(3) As Byte

    Private genericData(2) As Byte
    Private specificData(2) As Byte

    Private tsTag As Byte
    Private tsLen As Byte                       ' data len
    Private tsData() As Byte                    ' time stamp

    Private varBindList(1) As Byte
    Private varBind(1) As Byte

    Private typeTag As Byte
    Private typeLen As Byte
    Private typeData() As Byte

    Private descTag As Byte
    Private descLen As Byte
    Private descData() As Byte

    Private Shared TYPE_COLD() As Byte = {43, 6, 1, 4, 1, 129, 136, 12, 1, 1, 4, 2, 1, 3}
    Private Shared TYPE_WARM() As Byte = {43, 6, 1, 4, 1, 129, 136, 12, 1, 1, 4, 2, 1, 4}

    Public Sub decode(ByVal data() As Byte)
        Dim pos As Integer = 0

        ' Each read advances pos by the count requested, even past the end of data, so every later
        ' field's offset depends on all earlier length bytes.
        tag = readBytes(data, pos, 2)
        version = readBytes(data, pos, 3)

        communityTag = readByte(data, pos)
        communityLen = readByte(data, pos)
        communityData = readBytes(data, pos, communityLen)

        trapHeader = readBytes(data, pos, 2)

        entTag = readByte(data, pos)
        entLen = readByte(data, pos)
        entData = readBytes(data, pos, entLen)

        agentTag = readByte(data, pos)
        agentLen = readByte(data, pos)
        ' The agent field is always read as four bytes, whatever agentLen holds.
        agentData = readBytes(data, pos, 4)

        genericData = readBytes(data, pos, 3)
        specificData = readBytes(data, pos, 3)

        tsTag = readByte(data, pos)
        tsLen = readByte(data, pos)
        tsData = readBytes(data, pos, tsLen)

        varBindList = readBytes(data, pos, 2)
        varBind = readBytes(data, pos, 2)

        typeTag = readByte(data, pos)
        typeLen = readByte(data, pos)
        typeData = readBytes(data, pos, typeLen)

        descTag = readByte(data, pos)
        descLen = readByte(data, pos)
        descData = readBytes(data, pos, descLen)
    End Sub

    Public Function getCommunity() As String
        Return CodecUtil.bar2EncStr(communityData)
    End Function

    Public Function getStringVal() As String
        Return CodecUtil.bar2EncStr(descData)
    End Function

    Public Function getTType() As Integer
        ' Returns 1 or 2 when CodecUtil.barEqual reports a match with TYPE_COLD or TYPE_WARM, and
        ' 0 otherwise.
        If CodecUtil.barEqual(typeData, TYPE_COLD) Then
            Return 1
        ElseIf CodecUtil.barEqual(typeData, TYPE_WARM) Then
            Return 2
        End If
        Return 0
    End Function

    Public Function getTimeStamp() As Long
        ' At most five bytes are folded, big-endian; for example, tsLen 3 with bytes 1, 2, 3 gives
        ' (1*256+2)*256+3 = 66051. tsLen is a Byte, so only 0 takes the early return.
        Dim l As Integer = tsLen
        If l > 5 Then
            l = 5
        ElseIf l <= 0 Then
            Return 0
        End If
        
        Dim ts As Long = 0
        For i As Integer = 0 To l - 1
            ts = ts * 256 + tsData(i)
        Next

        Return ts
    End Function

    ' ----------------------------------------------------------------------
    Public Function verify() As Boolean

        ' Only the first tag byte is tested; check throws when it is not &H30, and otherwise
        ' verify returns True.
        check(tag(0) = &H30)
        Return True

    End Function

    ' ----------------------------------------------------------------------
    Private Sub check(ByVal condition As Boolean)
        If Not condition Then
            Throw New Exception(ModuleStartup.ap(1786425331))
        End If
    End Sub

    Private Function readByte(ByRef data() As Byte, ByRef pos As Integer) As Byte
        Dim value As Byte = 0
        ' Past the end of data this yields 0 instead of throwing, yet pos still advances.
        If pos < data.Length Then value = data(pos)
        pos += 1
        Return value
    End Function

    Private Function readBytes(ByRef data() As Byte, ByRef pos As Integer, ByRef len As Byte) As Byte()
        Dim i As Integer
        ' An upper bound of len - 1 holds exactly len bytes, so a len of 0 gives an empty array.
        ' Positions beyond the end of data stay 0.
        Dim result(len - 1) As Byte
        For i = 0 To len - 1
            If pos < data.Length Then result(i) = data(pos)
            pos += 1
        Next
        Return result
    End Function
End Class
