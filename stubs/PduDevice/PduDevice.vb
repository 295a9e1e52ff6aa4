' Stand-in for a PDU device, which can't be had here: a plain SNMP v1 agent for tests and trials.
' It answers GET and SET for the OIDs that SnmpProtocol.SNMPWp uses, from a text file of key=value
' lines that it rereads on every request; a SET rewrites its line in the file (only keys the file
' holds can be set). Replies use short-form BER only, so values stay under about 80 bytes.
'   PduDevice <address>[:port] <file>                                 one device (port 161)
'   PduDevice trap <from-address> <to-address>[:port] <text> [cold|warm]  one v1 trap (port 162)
' File keys: descr mac name location contact version ipinfo temperature humidity kwhecer
' banks (e.g. 1,2), bank<N>.current (0.1 A; -1 no reading, -2 power lost) .thres1 .thres2 .volt
' .modelname .modelno .identify .plugcurr (8 values) .plugstat (8 per offset) .plug<P> (config,
' name first), ats.thres1 ats.thres2 ats.inputa ats.inputb ats.primary.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class PduAgent
    Private Shared ReadOnly ENTERPRISE() As Byte = {43, 6, 1, 4, 1, 129, 136, 12}
    Private Shared ReadOnly DEV_KEYS() As String = {"", "descr", "mac", "name", "", "location", "contact", "version", "pduinfo", "", "ipinfo", "temperature", "humidity", "kwhecer", "currents"}
    Private Shared ReadOnly ATS_KEYS() As String = {"", "thres1", "thres2", "inputa", "inputb", "primary"}
    Private Shared ReadOnly BANK_KEYS() As String = {"", "modelname", "modelno", "identify", "thres1", "thres2", "volt", "plugcurr", "plugstat", "plug", "plugname"}
    Private Const INT_KEYS As String = "|temperature|humidity|kwhecer|thres1|thres2|volt|primary|"

    Private sock As Socket
    Private file As String
    Private closed As Boolean

    Public Sub New(ByVal address As String, ByVal port As Integer, ByVal file As String)
        Me.file = file
        sock = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        sock.Bind(New IPEndPoint(IPAddress.Parse(address), port))
        Dim t As New Threading.Thread(AddressOf serve)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Close()
        closed = True
        sock.Close()
    End Sub

    Private Sub serve()
        Dim buf(1499) As Byte
        Do
            Try
                Dim ep As EndPoint = New IPEndPoint(IPAddress.Any, 0)
                Dim n As Integer = sock.ReceiveFrom(buf, ep)
                Dim reply() As Byte = answer(buf)
                If reply IsNot Nothing Then sock.SendTo(reply, ep)
            Catch ex As Exception
                If closed Then Return
            End Try
        Loop
    End Sub

    Private Function answer(ByVal buf() As Byte) As Byte()
        Dim pos As Integer = 0
        Dim tag, pduTag, vtag As Byte
        Dim msg() As Byte = readTlv(buf, pos, tag)
        pos = 0
        ' The version is skipped and the community is never checked, only echoed in the reply, so
        ' any community is served, where an SNMP v1 agent drops a message whose community it does
        ' not accept.
        readTlv(msg, pos, tag)
        Dim comm() As Byte = readTlv(msg, pos, tag)
        Dim pdu() As Byte = readTlv(msg, pos, pduTag)
        pos = 0
        Dim reqid() As Byte = readTlv(pdu, pos, tag)
        readTlv(pdu, pos, tag)
        readTlv(pdu, pos, tag)
        Dim list() As Byte = readTlv(pdu, pos, tag)
        pos = 0
        ' Only the first variable binding is read and answered, unlike SNMP v1, where a response
        ' carries every binding of the request.
        Dim vb() As Byte = readTlv(list, pos, tag)
        pos = 0
        Dim oid() As Byte = readTlv(vb, pos, tag)
        Dim value() As Byte = readTlv(vb, pos, vtag)

        Dim lines As New List(Of String)(System.IO.File.ReadAllLines(file))
        Dim key As String = keyOf(oid)
        Dim val As String = Nothing
        If key IsNot Nothing And pduTag = &HA3 Then
            Dim sval As String
            If vtag = 2 Then sval = intOf(value).ToString() Else sval = Encoding.Default.GetString(value)
            If put(lines, key, sval) Then
                System.IO.File.WriteAllLines(file, lines.ToArray())
                val = sval
            End If
        ElseIf key IsNot Nothing And pduTag = &HA0 Then
            val = getValue(lines, key)
        ElseIf pduTag <> &HA0 And pduTag <> &HA3 Then
            Return Nothing
        End If

        Dim err As Byte = 0
        Dim valTlv() As Byte
        If val Is Nothing Then
            err = 2     ' noSuchName
            valTlv = tlv(vtag, value)
        ElseIf INT_KEYS.Contains("|" & key.Substring(key.LastIndexOf("."c) + 1) & "|") Then
            valTlv = tlv(2, intBytes(Long.Parse(val)))
        Else
            valTlv = tlv(4, Encoding.Default.GetBytes(val))
        End If
        Dim vbOut() As Byte = tlv(&H30, tlv(6, oid), valTlv)
        Dim pduOut() As Byte = tlv(&HA2, tlv(2, reqid), tlv(2, New Byte() {err}), tlv(2, New Byte() {CByte(If(err = 0, 0, 1))}), tlv(&H30, vbOut))
        Return tlv(&H30, tlv(2, New Byte() {0}), tlv(4, comm), pduOut)
    End Function

    ''' <summary>The file key of an OID under 1.3.6.1.4.1.17420.1.1 (see SNMPWp), or Nothing.</summary>
    Private Shared Function keyOf(ByVal oid() As Byte) As String
        If oid.Length < 12 Then Return Nothing
        Dim i As Integer
        For i = 0 To ENTERPRISE.Length - 1
            If oid(i) <> ENTERPRISE(i) Then Return Nothing
        Next
        If oid(8) <> 1 Or oid(9) <> 1 Then Return Nothing
        Dim subs As New List(Of Integer)
        Dim v As Integer = 0
        For i = 10 To oid.Length - 1
            v = v * 128 + (oid(i) And &H7F)
            If oid(i) < 128 Then
                subs.Add(v)
                v = 0
            End If
        Next
        Dim s() As Integer = subs.ToArray()
        If s.Length = 2 AndAlso s(1) = 0 AndAlso s(0) < DEV_KEYS.Length AndAlso DEV_KEYS(s(0)) <> "" Then Return DEV_KEYS(s(0))
        If s.Length = 3 AndAlso s(0) = 20 AndAlso s(2) = 0 AndAlso s(1) >= 1 AndAlso s(1) < ATS_KEYS.Length Then Return "ats." & ATS_KEYS(s(1))
        If s.Length = 4 AndAlso s(0) = 9 AndAlso s(2) >= 1 AndAlso s(2) < BANK_KEYS.Length Then
            If s(2) >= 9 Then Return "bank" & s(1) & "." & BANK_KEYS(s(2)) & s(3)
            If s(3) = 0 Then Return "bank" & s(1) & "." & BANK_KEYS(s(2))
        End If
        Return Nothing
    End Function

    Private Shared Function lookup(ByVal lines As List(Of String), ByVal key As String) As Integer
        Return lines.FindIndex(Function(l) l.StartsWith(key & "="))
    End Function

    Private Shared Function getValue(ByVal lines As List(Of String), ByVal key As String) As String
        Dim banks() As String = Nothing
        Dim i As Integer = lookup(lines, "banks")
        If i >= 0 Then banks = lines(i).Substring(6).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        If key = "pduinfo" Then
            If banks Is Nothing Then Return Nothing
            Return banks.Length & If(banks.Length > 0, ",", "") & String.Join(",", banks)
        ElseIf key = "currents" Then
            If banks Is Nothing Then Return Nothing
            Dim last As Integer = 0
            For Each b As String In banks
                last = Math.Max(last, Integer.Parse(b))
            Next
            Dim currs As New List(Of String)
            For n As Integer = 1 To last
                Dim c As String = getValue(lines, "bank" & n & ".current")
                currs.Add(If(c, "-1"))
            Next
            Return String.Join(",", currs.ToArray())
        ElseIf key.Contains(".plugname") Then
            Dim cfg As String = getValue(lines, key.Replace(".plugname", ".plug"))
            If cfg Is Nothing Then Return Nothing
            Return cfg.Split(","c)(0)
        End If
        i = lookup(lines, key)
        If i < 0 Then Return Nothing
        Return lines(i).Substring(key.Length + 1)
    End Function

    ''' <summary>Writes an existing key; False for a key the file does not hold.</summary>
    Private Shared Function put(ByVal lines As List(Of String), ByVal key As String, ByVal val As String) As Boolean
        If key.Contains(".plugname") Then
            Dim cfg As String = getValue(lines, key.Replace(".plugname", ".plug"))
            If cfg Is Nothing Then Return False
            Dim fields() As String = cfg.Split(","c)
            fields(0) = val
            Return put(lines, key.Replace(".plugname", ".plug"), String.Join(",", fields))
        End If
        Dim i As Integer = lookup(lines, key)
        If i < 0 Then Return False
        lines(i) = key & "=" & val
        Return True
    End Function

    ''' <summary>One TLV with a short-form or one-byte long-form (81 nn) length: returns its content
    ''' and moves pos past it.</summary>
    Private Shared Function readTlv(ByVal buf() As Byte, ByRef pos As Integer, ByRef tag As Byte) As Byte()
        tag = buf(pos)
        Dim len As Integer = buf(pos + 1)
        Dim head As Integer = 2
        ' A length in the 82-and-up long forms is taken as a short length and is not decoded,
        ' though BER allows those forms.
        If len = &H81 Then len = buf(pos + 2) : head = 3
        Dim content(len - 1) As Byte
        Array.Copy(buf, pos + head, content, 0, len)
        pos += head + len
        Return content
    End Function

    Private Shared Function tlv(ByVal tag As Byte, ByVal ParamArray parts()() As Byte) As Byte()
        Dim l As New List(Of Byte)
        For Each p As Byte() In parts
            l.AddRange(p)
        Next
        ' Content over 127 bytes throws, and serve swallows the exception, so no reply is sent,
        ' where SNMP v1 answers with a tooBig error.
        If l.Count > 127 Then Throw New InvalidOperationException("reply too long for short-form BER")
        l.Insert(0, CByte(l.Count))
        l.Insert(0, tag)
        Return l.ToArray()
    End Function

    Private Shared Function intBytes(ByVal v As Long) As Byte()
        Dim l As New List(Of Byte)
        Do
            l.Insert(0, CByte(v And &HFF))
            v >>= 8
        Loop Until (v = 0 AndAlso l(0) < 128) OrElse (v = -1 AndAlso l(0) >= 128)
        Return l.ToArray()
    End Function

    Private Shared Function intOf(ByVal b() As Byte) As Long
        Dim v As Long = If(b.Length > 0 AndAlso b(0) >= 128, -1, 0)
        For Each x As Byte In b
            v = v * 256 + x
        Next
        Return v
    End Function

    ''' <summary>
    ''' Sends one SNMP v1 trap in TrapCodec's layout from the address "from": enterprise 17420, one
    ''' binding whose OID is the cold-start (cold), warm-start (warm) or event OID and whose value
    ''' is the text.
    ''' </summary>
    Public Shared Sub SendTrap(ByVal from As String, ByVal toAddress As String, ByVal toPort As Integer, ByVal text As String, ByVal kind As String)
        Dim last As Byte = 1
        If kind = "cold" Then last = 3
        If kind = "warm" Then last = 4
        Dim typeOid As New List(Of Byte)(ENTERPRISE)
        typeOid.AddRange(New Byte() {1, 1, 4, 2, 1, last})
        Dim ts As Integer = (Environment.TickCount And &H7FFFFFFF) \ 10
        Dim tsBytes() As Byte = {CByte(ts >> 24), CByte((ts >> 16) And &HFF), CByte((ts >> 8) And &HFF), CByte(ts And &HFF)}
        Dim pdu() As Byte = tlv(&HA4, tlv(6, ENTERPRISE), tlv(&H40, IPAddress.Parse(from).GetAddressBytes()), _
                                tlv(2, New Byte() {6}), tlv(2, New Byte() {1}), tlv(&H43, tsBytes), _
                                tlv(&H30, tlv(&H30, tlv(6, typeOid.ToArray()), tlv(4, Encoding.Default.GetBytes(text)))))
        Dim msg() As Byte = tlv(&H30, tlv(2, New Byte() {0}), tlv(4, Encoding.ASCII.GetBytes("public")), pdu)
        Using s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            s.Bind(New IPEndPoint(IPAddress.Parse(from), 0))
            s.SendTo(msg, New IPEndPoint(IPAddress.Parse(toAddress), toPort))
        End Using
    End Sub
End Class

Public Module Program
    Public Sub Main(ByVal args() As String)
        If args.Length >= 4 AndAlso args(0) = "trap" Then
            Dim dst() As String = args(2).Split(":"c)
            PduAgent.SendTrap(args(1), dst(0), If(dst.Length > 1, Integer.Parse(dst(1)), 162), args(3), If(args.Length > 4, args(4), ""))
            Return
        End If
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: PduDevice <address>[:port] <file> | PduDevice trap <from> <to>[:port] <text> [cold|warm]")
            Environment.Exit(2)
        End If
        Dim addr() As String = args(0).Split(":"c)
        Dim port As Integer = If(addr.Length > 1, Integer.Parse(addr(1)), 161)
        Dim agent As New PduAgent(addr(0), port, args(1))
        Console.WriteLine("stand-in PDU listening on " & addr(0) & ":" & port & ", file " & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
