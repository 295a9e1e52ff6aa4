Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The SNMP v1 client of the GUI and the service. Requests are built by SNMPGet (GET, community
''' "public") and SNMPSet (SET, the device's community) and their replies parsed by them. Every OID
''' lies under 1.3.6.1.4.1.17420.1.1, the enterprise that TrapCodec names; bank values lie under
''' ...1.1.9.&lt;bank&gt; so that SNMPGet.rcv_pack_parse reads the bank at byte 11.
''' </summary>
Public Class SNMPWp

    Public Class ReadData
        Public ip As String
        Public bank As Integer
        ''' <summary>The parse result: 1 text, 2 integer.</summary>
        Public type As Integer
        Public strVal As String
    End Class

    Private Const SNMP_PORT As Integer = 161
    Private Const TIMEOUT_MS As Integer = 1000
    Private Const TRIES As Integer = 2

#Region " OID table "
    Private Shared ReadOnly BASE() As Byte = {43, 6, 1, 4, 1, 129, 136, 12, 1, 1}
    ' Device items: BASE.<item>.0 (4 is left to the trap OIDs that TrapCodec knows).
    Private Const DEV_DESCR As Integer = 1
    Private Const DEV_MAC As Integer = 2
    Private Const DEV_NAME As Integer = 3
    Private Const DEV_LOCATION As Integer = 5
    Private Const DEV_CONTACT As Integer = 6
    Private Const DEV_VERSION As Integer = 7
    Private Const DEV_PDUINFOS As Integer = 8
    Private Const DEV_BANK As Integer = 9
    Private Const DEV_IPINFO As Integer = 10
    Private Const DEV_TEMPERATURE As Integer = 11
    Private Const DEV_HUMIDITY As Integer = 12
    Private Const DEV_KWHECER As Integer = 13
    Private Const DEV_CURRENTS As Integer = 14
    Private Const DEV_ATS As Integer = 20
    ' ATS items: BASE.20.<item>.0
    Private Const ATS_THRES1 As Integer = 1
    Private Const ATS_THRES2 As Integer = 2
    Private Const ATS_INPUTA As Integer = 3
    Private Const ATS_INPUTB As Integer = 4
    Private Const ATS_PRIMARY As Integer = 5
    ' Bank items: BASE.9.<bank>.<item>.0, plug items BASE.9.<bank>.<item>.<plug>
    Private Const BANK_MODELNAME As Integer = 1
    Private Const BANK_MODELNO As Integer = 2
    Private Const BANK_IDENTIFY As Integer = 3
    Private Const BANK_THRES1 As Integer = 4
    Private Const BANK_THRES2 As Integer = 5
    Private Const BANK_VOLT As Integer = 6
    Private Const BANK_PLUGCURR As Integer = 7
    Private Const BANK_PLUGSTAT As Integer = 8
    Private Const PLUG_CONFIG As Integer = 9
    Private Const PLUG_NAME As Integer = 10

    ''' <summary>
    ''' BASE followed by the sub-identifiers in BER; two bytes cover values below 16384.
    ''' </summary>
    Private Shared Function oid(ByVal ParamArray subs() As Integer) As Byte()
        Dim l As New List(Of Byte)(BASE)
        For Each v As Integer In subs
            If v >= 128 Then l.Add(CByte(128 + v \ 128))
            l.Add(CByte(v Mod 128))
        Next
        Return l.ToArray()
    End Function
#End Region

    Private minSock As Integer = 5
    Private maxSock As Integer = 20
    Private debug As Boolean = False
    Private pool As New Stack(Of Socket)

    ''' <summary>
    ''' Opens minSock sockets at once; at most maxSock are kept, and a batch read talks to at most
    ''' maxSock devices at a time.
    ''' </summary>
    Public Sub init(Optional ByVal minSock As Integer = 5, Optional ByVal maxSock As Integer = 20)
        Me.minSock = minSock
        Me.maxSock = Math.Max(maxSock, 1)
        SyncLock Me.pool
            While Me.pool.Count < Math.Min(Me.minSock, Me.maxSock)
                Me.pool.Push(newSock())
            End While
        End SyncLock
    End Sub

    Public Sub setDebug(ByVal b As Boolean)
        Me.debug = b
    End Sub

#Region " Batch reads "
    ''' <summary>Bank currents "c1,c2,..." in 0.1 A per answering device; Nothing on error.</summary>
    Public Function SnmpGetCurrentForIps(ByVal ips() As String) As ArrayList
        Return batch(ips, Nothing, DEV_CURRENTS)
    End Function

    ''' <summary>The description per answering device; type 1 marks one that answered in text.</summary>
    Public Function SnmpGetDescrForIps(ByVal ips() As String) As ArrayList
        Return batch(ips, Nothing, DEV_DESCR)
    End Function

    ''' <summary>Eight plug currents per answering (ip, bank) pair.</summary>
    Public Function SnmpGetPlugCurrForIps(ByVal ips() As String, ByVal banks() As Integer) As ArrayList
        Return batch(ips, banks, BANK_PLUGCURR)
    End Function

    ''' <summary>Eight plug statuses per plug offset for each answering (ip, bank) pair.</summary>
    Public Function SnmpGetPlugStatForIps(ByVal ips() As String, ByVal banks() As Integer) As ArrayList
        Return batch(ips, banks, BANK_PLUGSTAT)
    End Function

    Private Function batch(ByVal ips() As String, ByVal banks() As Integer, ByVal item As Integer) As ArrayList
        Try
            Dim gets(ips.Length - 1) As SNMPGet
            Dim packs(ips.Length - 1)() As Byte
            Dim i, ret As Integer
            For i = 0 To ips.Length - 1
                gets(i) = New SNMPGet()
                If banks Is Nothing Then
                    packs(i) = getPack(gets(i), oid(item, 0))
                Else
                    packs(i) = getPack(gets(i), oid(DEV_BANK, banks(i), item, 0))
                End If
            Next
            Dim replies()() As Byte = exchange(ips, packs, TIMEOUT_MS, TRIES)
            Dim res As New ArrayList()
            For i = 0 To ips.Length - 1
                If replies(i) Is Nothing Then Continue For
                ret = gets(i).rcv_pack_parse(replies(i), replies(i).Length)
                If ret = 0 Then Continue For
                Dim rd As New ReadData()
                rd.ip = ips(i)
                rd.bank = gets(i).bank
                rd.type = ret
                rd.strVal = valueOf(gets(i), ret)
                res.Add(rd)
            Next
            Return res
        Catch ex As Exception
            trace("batch read: " & ex.Message)
            Return Nothing
        End Try
    End Function
#End Region

#Region " Getters "
    Public Function getMAC(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_MAC, 0))
    End Function

    Public Function getSysName(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_NAME, 0))
    End Function

    Public Function getSysLocation(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_LOCATION, 0))
    End Function

    Public Function getSysContact(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_CONTACT, 0))
    End Function

    Public Function getVersion(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_VERSION, 0))
    End Function

    ''' <summary>"n,b1,...,bn": the bank count and the bank numbers.</summary>
    Public Function getPDUinfos(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_PDUINFOS, 0))
    End Function

    ''' <summary>"mode/ip/mask/gateway/dns1/dns2", mode dhcp or static.</summary>
    Public Function getIPinfo(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_IPINFO, 0))
    End Function

    Public Function getBankModelName(ByVal ip As String, ByVal community As String, ByVal bank As Integer) As String
        Return getString(ip, oid(DEV_BANK, bank, BANK_MODELNAME, 0))
    End Function

    ''' <summary>"x/&lt;fuse A&gt;/y".</summary>
    Public Function getBankModelNo(ByVal ip As String, ByVal community As String, ByVal bank As Integer) As String
        Return getString(ip, oid(DEV_BANK, bank, BANK_MODELNO, 0))
    End Function

    Public Function getBankIdentify(ByVal ip As String, ByVal community As String, ByVal bank As Integer) As String
        Return getString(ip, oid(DEV_BANK, bank, BANK_IDENTIFY, 0))
    End Function

    ''' <summary>
    ''' "name,..." with at least five fields; "" on failure, since callers split the result.
    ''' </summary>
    Public Function getPlugConfig(ByVal ip As String, ByVal community As String, ByVal bank As Integer, ByVal plug As Integer) As String
        Dim s As String = getString(ip, oid(DEV_BANK, bank, PLUG_CONFIG, plug))
        If s Is Nothing Then Return ""
        Return s
    End Function

    Public Function getAtsInputAIdentification(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_ATS, ATS_INPUTA, 0))
    End Function

    Public Function getAtsInputBIdentification(ByVal ip As String, ByVal community As String) As String
        Return getString(ip, oid(DEV_ATS, ATS_INPUTB, 0))
    End Function

    Public Function getTemerature(ByVal ip As String, ByVal community As String) As Integer
        Return getInteger(ip, oid(DEV_TEMPERATURE, 0))
    End Function

    Public Function getHumidity(ByVal ip As String, ByVal community As String) As Integer
        Return getInteger(ip, oid(DEV_HUMIDITY, 0))
    End Function

    ''' <summary>The energy factor times 1000 (1000 = 1.0).</summary>
    Public Function getKwhECER(ByVal ip As String, ByVal community As String) As Integer
        Return getInteger(ip, oid(DEV_KWHECER, 0))
    End Function

    Public Function getBankThres1(ByVal ip As String, ByVal community As String, ByVal bank As Integer) As Integer
        Return getInteger(ip, oid(DEV_BANK, bank, BANK_THRES1, 0))
    End Function

    Public Function getBankThres2(ByVal ip As String, ByVal community As String, ByVal bank As Integer) As Integer
        Return getInteger(ip, oid(DEV_BANK, bank, BANK_THRES2, 0))
    End Function

    Public Function getBankVolt(ByVal ip As String, ByVal community As String, ByVal bank As Integer) As Integer
        Return getInteger(ip, oid(DEV_BANK, bank, BANK_VOLT, 0))
    End Function

    Public Function getAtsThreshold1(ByVal ip As String, ByVal community As String) As Integer
        Return getInteger(ip, oid(DEV_ATS, ATS_THRES1, 0))
    End Function

    Public Function getAtsThreshold2(ByVal ip As String, ByVal community As String) As Integer
        Return getInteger(ip, oid(DEV_ATS, ATS_THRES2, 0))
    End Function

    ''' <summary>The text of the reply (an integer as digits); Nothing on failure.</summary>
    Private Function getString(ByVal ip As String, ByVal o() As Byte) As String
        Dim g As New SNMPGet()
        Dim ret As Integer = query(ip, g, o)
        If ret = 0 Then Return Nothing
        Return valueOf(g, ret)
    End Function

    ''' <summary>The integer of the reply; -1 on failure or a text reply.</summary>
    Private Function getInteger(ByVal ip As String, ByVal o() As Byte) As Integer
        Dim g As New SNMPGet()
        If query(ip, g, o) <> 2 Then Return -1
        Return CInt(g.retInt64)
    End Function

    Private Function query(ByVal ip As String, ByVal g As SNMPGet, ByVal o() As Byte) As Integer
        Try
            Dim reply As Byte() = exchange(New String() {ip}, New Byte()() {getPack(g, o)}, TIMEOUT_MS, TRIES)(0)
            If reply Is Nothing Then Return 0
            Return g.rcv_pack_parse(reply, reply.Length)
        Catch ex As Exception
            trace(ip & ": " & ex.Message)
            Return 0
        End Try
    End Function

    Private Shared Function getPack(ByVal g As SNMPGet, ByVal o() As Byte) As Byte()
        Dim n As Integer = g.getGetPack(o)
        Dim pack(n - 1) As Byte
        Array.Copy(g.tmp, pack, n)
        Return pack
    End Function

    ''' <summary>The decoder leaves trailing NULs after the text; they are cut here.</summary>
    Private Shared Function valueOf(ByVal g As SNMPGet, ByVal ret As Integer) As String
        If ret = 2 Then Return g.retInt64.ToString()
        Return g.retStr.TrimEnd(Chr(0))
    End Function
#End Region

#Region " Setters "
    ''' <summary>
    ''' Sends "mode/ip/mask/gateway/dns1/dns2" and waits up to timeoutMs for the device's echo,
    ''' which is returned ("" on failure).
    ''' </summary>
    Public Function setIPinfo(ByVal ip As String, ByVal community As String, ByVal info As String, ByVal timeoutMs As Integer) As String
        Dim s As SNMPSet = setValue(ip, community, oid(DEV_IPINFO, 0), 1, 0, info, timeoutMs, 1)
        If s Is Nothing OrElse s.retType <> 1 Then Return ""
        Return s.retStr.TrimEnd(Chr(0))
    End Function

    Public Function setSysName(ByVal ip As String, ByVal community As String, ByVal name As String) As Boolean
        Return setValue(ip, community, oid(DEV_NAME, 0), 1, 0, name) IsNot Nothing
    End Function

    Public Function setSysLocation(ByVal ip As String, ByVal community As String, ByVal location As String) As Boolean
        Return setValue(ip, community, oid(DEV_LOCATION, 0), 1, 0, location) IsNot Nothing
    End Function

    Public Function setSysContact(ByVal ip As String, ByVal community As String, ByVal contact As String) As Boolean
        Return setValue(ip, community, oid(DEV_CONTACT, 0), 1, 0, contact) IsNot Nothing
    End Function

    Public Function setKwhECER(ByVal ip As String, ByVal community As String, ByVal value As Integer) As Boolean
        Return setValue(ip, community, oid(DEV_KWHECER, 0), 2, value, Nothing) IsNot Nothing
    End Function

    Public Function setBankThres1(ByVal ip As String, ByVal community As String, ByVal bank As Integer, ByVal value As Integer) As Boolean
        Return setValue(ip, community, oid(DEV_BANK, bank, BANK_THRES1, 0), 2, value, Nothing) IsNot Nothing
    End Function

    Public Function setBankThres2(ByVal ip As String, ByVal community As String, ByVal bank As Integer, ByVal value As Integer) As Boolean
        Return setValue(ip, community, oid(DEV_BANK, bank, BANK_THRES2, 0), 2, value, Nothing) IsNot Nothing
    End Function

    Public Function setBankIdentify(ByVal ip As String, ByVal community As String, ByVal bank As Integer, ByVal name As String) As Boolean
        Return setValue(ip, community, oid(DEV_BANK, bank, BANK_IDENTIFY, 0), 1, 0, name) IsNot Nothing
    End Function

    Public Function setPlugName(ByVal ip As String, ByVal community As String, ByVal bank As Integer, ByVal plug As Integer, ByVal name As String) As Boolean
        Return setValue(ip, community, oid(DEV_BANK, bank, PLUG_NAME, plug), 1, 0, name) IsNot Nothing
    End Function

    Public Function setAtsThreshold1(ByVal ip As String, ByVal community As String, ByVal value As Integer) As Boolean
        Return setValue(ip, community, oid(DEV_ATS, ATS_THRES1, 0), 2, value, Nothing) IsNot Nothing
    End Function

    Public Function setAtsThreshold2(ByVal ip As String, ByVal community As String, ByVal value As Integer) As Boolean
        Return setValue(ip, community, oid(DEV_ATS, ATS_THRES2, 0), 2, value, Nothing) IsNot Nothing
    End Function

    Public Function setAtsInputAIdentification(ByVal ip As String, ByVal community As String, ByVal name As String) As Boolean
        Return setValue(ip, community, oid(DEV_ATS, ATS_INPUTA, 0), 1, 0, name) IsNot Nothing
    End Function

    Public Function setAtsInputBIdentification(ByVal ip As String, ByVal community As String, ByVal name As String) As Boolean
        Return setValue(ip, community, oid(DEV_ATS, ATS_INPUTB, 0), 1, 0, name) IsNot Nothing
    End Function

    ''' <summary>1 = input A, 2 = input B.</summary>
    Public Function setAtsPrimaryInput(ByVal ip As String, ByVal community As String, ByVal input As Integer) As Boolean
        Return setValue(ip, community, oid(DEV_ATS, ATS_PRIMARY, 0), 2, input, Nothing) IsNot Nothing
    End Function

    ''' <summary>
    ''' type 2 sends ival as INTEGER, 1 sval as OCTET STRING. Returns the parsed reply, or Nothing
    ''' when none came or it carried an error status.
    ''' </summary>
    Private Function setValue(ByVal ip As String, ByVal community As String, ByVal o() As Byte, ByVal type As Integer, _
                              ByVal ival As Integer, ByVal sval As String, _
                              Optional ByVal timeoutMs As Integer = TIMEOUT_MS, Optional ByVal tries As Integer = TRIES) As SNMPSet
        Try
            Dim s As New SNMPSet()
            Dim n As Integer = s.getSetPack(o, o.Length, community, type, ival, sval)
            Dim pack(n - 1) As Byte
            Array.Copy(s.tmp, pack, n)
            Dim reply As Byte() = exchange(New String() {ip}, New Byte()() {pack}, timeoutMs, tries)(0)
            If reply Is Nothing OrElse s.rcv_pack_parse(reply, reply.Length) = 0 Then Return Nothing
            Return s
        Catch ex As Exception
            trace(ip & ": " & ex.Message)
            Return Nothing
        End Try
    End Function
#End Region

#Region " Transport "
    ''' <summary>
    ''' Sends packs(i) to ips(i) port 161 and returns each device's reply, Nothing where none came
    ''' within timeoutMs in any of the tries. At most maxSock devices are asked at a time; a device
    ''' whose socket reports an error (such as a refusal) is given up for that try.
    ''' </summary>
    Private Function exchange(ByVal ips() As String, ByVal packs()() As Byte, ByVal timeoutMs As Integer, ByVal tries As Integer) As Byte()()
        Dim replies(ips.Length - 1)() As Byte
        Dim first As Integer = 0
        Dim i, t As Integer
        While first < ips.Length
            Dim n As Integer = Math.Min(Me.maxSock, ips.Length - first)
            Dim socks(n - 1) As Socket
            Dim eps(n - 1) As IPEndPoint
            ' True when the reply came to the first request, so that no second reply can follow.
            Dim clean(n - 1) As Boolean
            For i = 0 To n - 1
                Try
                    eps(i) = New IPEndPoint(IPAddress.Parse(ips(first + i)), SNMP_PORT)
                    socks(i) = takeSock()
                Catch ex As Exception
                    trace(ips(first + i) & ": " & ex.Message)
                End Try
            Next
            For t = 1 To tries
                Dim waiting As New ArrayList()
                For i = 0 To n - 1
                    If socks(i) Is Nothing OrElse replies(first + i) IsNot Nothing Then Continue For
                    Try
                        socks(i).SendTo(packs(first + i), eps(i))
                        waiting.Add(socks(i))
                    Catch ex As SocketException
                        trace(ips(first + i) & ": " & ex.Message)
                    End Try
                Next
                Dim sw As Stopwatch = Stopwatch.StartNew()
                While waiting.Count > 0
                    Dim left As Long = timeoutMs - sw.ElapsedMilliseconds
                    If left <= 0 Then Exit While
                    Dim ready As New ArrayList(waiting)
                    Socket.Select(ready, Nothing, Nothing, CInt(left * 1000))
                    For Each s As Socket In ready
                        i = Array.IndexOf(socks, s)
                        Try
                            replies(first + i) = receive(s, eps(i).Address)
                            If replies(first + i) IsNot Nothing Then
                                waiting.Remove(s)
                                clean(i) = (t = 1)
                            End If
                        Catch ex As SocketException
                            trace(ips(first + i) & ": " & ex.Message)
                            waiting.Remove(s)
                        End Try
                    Next
                End While
            Next
            For i = 0 To n - 1
                giveSock(socks(i), clean(i))
            Next
            first += n
        End While
        Return replies
    End Function

    ''' <summary>One datagram, or Nothing when it came from another address.</summary>
    Private Function receive(ByVal s As Socket, ByVal from As IPAddress) As Byte()
        Dim buf(1499) As Byte
        Dim ep As EndPoint = New IPEndPoint(IPAddress.Any, 0)
        Dim n As Integer = s.ReceiveFrom(buf, ep)
        If Not CType(ep, IPEndPoint).Address.Equals(from) Then Return Nothing
        Dim data(n - 1) As Byte
        Array.Copy(buf, data, n)
        Return data
    End Function

    Private Shared Function newSock() As Socket
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        s.Bind(New IPEndPoint(IPAddress.Any, 0))
        Return s
    End Function

    Private Function takeSock() As Socket
        SyncLock Me.pool
            If Me.pool.Count > 0 Then Return Me.pool.Pop()
        End SyncLock
        Return newSock()
    End Function

    ''' <summary>
    ''' A socket whose device did not answer the first request is closed, so that a late reply
    ''' can't be taken for the answer to a later request.
    ''' </summary>
    Private Sub giveSock(ByVal s As Socket, ByVal clean As Boolean)
        If s Is Nothing Then Return
        If clean Then
            SyncLock Me.pool
                If Me.pool.Count < Me.maxSock Then
                    Me.pool.Push(s)
                    Return
                End If
            End SyncLock
        End If
        s.Close()
    End Sub

    Private Sub trace(ByVal msg As String)
        If Me.debug Then System.Diagnostics.Debug.WriteLine("SNMPWp: " & msg)
    End Sub
#End Region
End Class
