''' <summary>
''' Converts between byte arrays and strings, and copies or compares byte arrays, for the SNMP
''' packet code. Encoded conversions go through the shared default Encoding. Raw conversions map
''' each byte to the char with the same code (0 to 255) and back.
''' </summary>
Public Class CodecUtil
    Private Shared encoding As System.Text.Encoding = System.Text.Encoding.Default
    Public Shared Function bar2EncStr(ByVal bar As Byte()) As String
        Return bar2EncStr(bar, 0, bar.Length)
    End Function
    Public Shared Function bar2EncStr(ByVal bar As Byte(), ByVal begin As Integer, ByVal len As Integer) As String
        ' The char count is computed first so the buffer matches the decoded length exactly; with
        ' a multi-byte encoding it can be smaller than len.
        Dim carr(encoding.GetCharCount(bar, begin, len) - 1) As Char
        encoding.GetChars(bar, begin, len, carr, 0)
        Dim ret As String = New String(carr)
        Return ret
    End Function

    Public Shared Function bar2RawStr(ByVal bar As Byte()) As String
        Return bar2RawStr(bar, 0, bar.Length)
    End Function

    Public Shared Function bar2RawStr(ByVal bar As Byte(), ByVal begin As Integer, ByVal len As Integer) As String
        Dim ret As String
        Dim carr(len - 1) As Char
        For i As Integer = 0 To len - 1
            ' Convert.ToChar(Byte) keeps the numeric value, so byte &HE9 becomes U+00E9 whatever
            ' the encoding.
            carr(i) = System.Convert.ToChar(bar(begin + i))
        Next
        ret = New String(carr)
        Return ret
    End Function

    Public Shared Function barEqual(ByRef bar1 As Byte(), ByRef bar2 As Byte()) As Boolean
        ' Arrays of different lengths are unequal without any byte being compared.
        If bar1.Length <> bar2.Length Then
            Return False
        End If
        For i As Integer = 0 To bar1.Length - 1
            If bar1(i) <> bar2(i) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Shared Function str2bar(ByRef bar As Byte(), ByVal str As String, ByVal len As Integer) As Integer
        Dim ret As Integer
        ret = 0
        Dim s() As Byte
        s = encoding.GetBytes(str)
        ' After the loop ret equals len, so the return value is the number of bytes written, e.g.
        ' 6 for "public" with len 6.
        For ret = 0 To len - 1
            bar(ret) = s(ret)
        Next
        Return ret
    End Function

    Public Shared Function RawStr2bar(ByRef bar As Byte(), ByVal str As String, ByVal len As Integer) As Integer
        Dim ret As Integer
        ret = 0
        For ret = 0 To len - 1
            ' Convert.ToByte(Char) throws OverflowException for any char above U+00FF.
            bar(ret) = System.Convert.ToByte(str.Chars(ret))
        Next
        Return ret
    End Function

    Public Shared Sub bar2bar(ByRef bar2 As Byte(), ByVal barf As Byte(), ByVal len As Integer)
        For i As Integer = 0 To len - 1
            bar2(i) = barf(i)
        Next
    End Sub

    ''' <summary>
    ''' Copies the first len bytes of barf into bar2 starting at index offset; bar2 must already be
    ''' large enough.
    ''' </summary>
    Public Shared Sub bar2bar(ByRef bar2 As Byte(), ByVal offset As Integer, ByVal barf As Byte(), ByVal len As Integer)
        For i As Integer = 0 To len - 1
            bar2(i + offset) = barf(i)
        Next
    End Sub

End Class
