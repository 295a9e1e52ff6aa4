Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports SnmpProtocol
Imports Xunit

' SNMPWp against the stand-in device (stubs/PduDevice) on 127.0.1.2; 127.0.1.8 holds a socket
' that never answers and 127.0.1.9 nothing at all.
Public Class SnmpWpTests
    Implements IDisposable

    ''' <summary>
    ''' Every read and write below targets this device on the standard SNMP port.
    ''' </summary>
    Private Const DEV As String = "127.0.1.2"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own settings file and
    ''' agent, and edits made in one test never reach another.
    ''' </summary>
    Private ReadOnly file As String = Path.GetTempFileName()
    Private ReadOnly agent As PduDevice.PduAgent
    Private ReadOnly wp As New SNMPWp()

    Public Sub New()
        System.IO.File.WriteAllLines(file, {
            "descr=Stand-in PDU", "mac=00:0A:0B:0C:0D:02", "name=pdu-2", "location=rack 1", "contact=ops",
            "version=1.2.3", "ipinfo=static/127.0.1.2/255.0.0.0/127.0.0.1/0/0",
            "temperature=25", "humidity=40", "kwhecer=1000", "banks=1,2",
            "bank1.current=52", "bank1.thres1=100", "bank1.thres2=150", "bank1.volt=220",
            "bank1.modelname=PDU-A", "bank1.modelno=PA/16/8", "bank1.identify=Left",
            "bank1.plugcurr=1,2,3,4,5,6,7,8", "bank1.plugstat=1,1,1,1,0,0,0,0",
            "bank1.plug1=Web,1,0,0,0", "bank1.plug2=Mail,1,0,0,0",
            "bank2.current=-2", "bank2.thres1=90", "bank2.thres2=120", "bank2.volt=230",
            "bank2.plugcurr=0,0,0,0,0,0,0,0", "bank2.plugstat=0,0,0,0,0,0,0,0,1,1,1,1,1,1,1,1",
            "ats.thres1=80", "ats.thres2=120", "ats.inputa=Mains", "ats.inputb=UPS", "ats.primary=1"})
        ' The agent answers on DEV port 161 from the key=value lines in the file, and set requests
        ' write back into that file.
        agent = New PduDevice.PduAgent(DEV, 161, file)
        ' init is called before any query is made.
        wp.init()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every test binds the same address and port, so the agent must be closed before the next
        ' instance builds its own; the file is removed afterwards.
        agent.Close()
        System.IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SystemInfo()
        Assert.Equal("00:0A:0B:0C:0D:02", wp.getMAC(DEV, "public"))
        Assert.Equal("pdu-2", wp.getSysName(DEV, "public"))
        Assert.Equal("rack 1", wp.getSysLocation(DEV, "public"))
        Assert.Equal("ops", wp.getSysContact(DEV, "public"))
        Assert.Equal("1.2.3", wp.getVersion(DEV, "public"))
        ' The expected value matches the bank count followed by the numbers listed in banks=1,2.
        Assert.Equal("2,1,2", wp.getPDUinfos(DEV, "public"))
        Assert.Equal(25, wp.getTemerature(DEV, "public"))
        Assert.Equal(40, wp.getHumidity(DEV, "public"))
        Assert.Equal(1000, wp.getKwhECER(DEV, "public"))
    End Sub

    <Fact>
    Public Sub BankValues_PerBankAndMissingBank()
        Assert.Equal(90, wp.getBankThres1(DEV, "public", 2))
        Assert.Equal(150, wp.getBankThres2(DEV, "public", 1))
        Assert.Equal(230, wp.getBankVolt(DEV, "public", 2))
        Assert.Equal("PDU-A", wp.getBankModelName(DEV, "public", 1))
        Assert.Equal("PA/16/8", wp.getBankModelNo(DEV, "public", 1))
        Assert.Equal("Left", wp.getBankIdentify(DEV, "public", 1))
        ' Bank 3 is not held: the device answers noSuchName.
        Assert.Equal(-1, wp.getBankThres1(DEV, "public", 3))
        Assert.Null(wp.getBankIdentify(DEV, "public", 3))
    End Sub

    <Fact>
    Public Sub OutletConfig_AndPlugReadsCarryTheBank()
        Assert.Equal("Mail,1,0,0,0", wp.getPlugConfig(DEV, "public", 1, 2))
        ' A held bank with no plugN line for the plug gives an empty string, unlike the Nothing
        ' returned for a missing bank.
        Assert.Equal("", wp.getPlugConfig(DEV, "public", 1, 7))
        ' IPs and banks are parallel arrays. The same device is asked once per entry, and each
        ' ReadData records the bank it was read for.
        Dim curr As ArrayList = wp.SnmpGetPlugCurrForIps({DEV, DEV}, {1, 2})
        Assert.Equal(2, curr.Count)
        Dim rd As SNMPWp.ReadData = CType(curr(0), SNMPWp.ReadData)
        Assert.Equal(1, rd.bank)
        Assert.Equal("1,2,3,4,5,6,7,8", rd.strVal)
        Dim stat As ArrayList = wp.SnmpGetPlugStatForIps({DEV}, {2})
        rd = CType(stat(0), SNMPWp.ReadData)
        Assert.Equal(2, rd.bank)
        ' Bank 2 lists 16 statuses, so the count is not fixed at the 8 of bank 1.
        Assert.Equal(16, rd.strVal.Split(","c).Length)
    End Sub

    <Fact>
    Public Sub Ats()
        Assert.Equal(80, wp.getAtsThreshold1(DEV, "public"))
        Assert.Equal(120, wp.getAtsThreshold2(DEV, "public"))
        Assert.Equal("Mains", wp.getAtsInputAIdentification(DEV, "public"))
        Assert.Equal("UPS", wp.getAtsInputBIdentification(DEV, "public"))
        ' Writes use the "private" community, and the agent stores the new value as a line of the
        ' settings file, which the exact-line Contains check relies on.
        Assert.True(wp.setAtsPrimaryInput(DEV, "private", 2))
        Assert.Contains("ats.primary=2", System.IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub IpInfo_ReadAndSetEchoes()
        Assert.Equal("static/127.0.1.2/255.0.0.0/127.0.0.1/0/0", wp.getIPinfo(DEV, "public"))
        Dim info As String = "static/127.0.1.2/255.255.0.0/127.0.0.1/0/0"
        ' setIPinfo returns the info the device echoes back; the read that follows shows the new
        ' mask took effect.
        Assert.Equal(info, wp.setIPinfo(DEV, "private", info, 2000))
        Assert.Equal(info, wp.getIPinfo(DEV, "public"))
    End Sub

    <Fact>
    Public Sub Setters_AreReadBack()
        Assert.True(wp.setBankThres1(DEV, "private", 1, 200))
        Assert.Equal(200, wp.getBankThres1(DEV, "public", 1))
        Assert.True(wp.setBankIdentify(DEV, "private", 1, "Right"))
        Assert.Equal("Right", wp.getBankIdentify(DEV, "public", 1))
        Assert.False(wp.setBankIdentify(DEV, "private", 2, "Right"))   ' bank 2 holds no identify
        Assert.True(wp.setPlugName(DEV, "private", 1, 1, "Db"))
        ' Renaming replaces only the first comma-separated field of the plug configuration and
        ' keeps the rest.
        Assert.Equal("Db,1,0,0,0", wp.getPlugConfig(DEV, "public", 1, 1))
        Assert.True(wp.setAtsInputBIdentification(DEV, "private", "Gen"))
        Assert.Equal("Gen", wp.getAtsInputBIdentification(DEV, "public"))
        Assert.True(wp.setKwhECER(DEV, "private", 1500))
        Assert.Equal(1500, wp.getKwhECER(DEV, "public"))
        Assert.True(wp.setAtsThreshold2(DEV, "private", 130))
        Assert.Equal(130, wp.getAtsThreshold2(DEV, "public"))
    End Sub

    <Fact>
    Public Sub BatchRead_OneOfTwoDevicesAnswers_AndFileIsReread()
        Dim rets As ArrayList = wp.SnmpGetCurrentForIps({"127.0.1.9", DEV})
        ' The address with nothing behind it is left out, not given an empty entry. Results
        ' therefore cannot be matched to inputs by index; use ReadData.ip instead.
        Assert.Equal(1, rets.Count)
        Dim rd As SNMPWp.ReadData = CType(rets(0), SNMPWp.ReadData)
        Assert.Equal(DEV, rd.ip)
        ' Bank currents come back joined by commas in bank order, with negative values kept.
        Assert.Equal("52,-2", rd.strVal)
        ' The file is edited while the agent runs, and the next read already shows 160, so the
        ' agent reads the file for each request.
        System.IO.File.WriteAllText(file, System.IO.File.ReadAllText(file).Replace("bank1.current=52", "bank1.current=160"))
        rd = CType(wp.SnmpGetCurrentForIps({DEV})(0), SNMPWp.ReadData)
        Assert.Equal("160,-2", rd.strVal)
        rd = CType(wp.SnmpGetDescrForIps({DEV})(0), SNMPWp.ReadData)
        ' The description read is tagged with type 1.
        Assert.Equal(1, rd.type)
        Assert.Equal("Stand-in PDU", rd.strVal)
    End Sub

    <Fact>
    Public Sub Timeout_SilentDeviceIsAskedTwice()
        Using silent As New UdpClient(New IPEndPoint(IPAddress.Parse("127.0.1.8"), 161))
            Dim sw As Stopwatch = Stopwatch.StartNew()
            Assert.Equal(-1, wp.getTemerature("127.0.1.8", "public"))
            ' The bounds allow for the waits of both attempts counted below.
            Assert.InRange(sw.ElapsedMilliseconds, 1900L, 4000L)
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            ' Receive blocks, so each call takes one queued request; with fewer than two requests
            ' the test would hang here.
            silent.Receive(from)
            silent.Receive(from)
            ' An empty queue shows there was no third attempt.
            Assert.Equal(0, silent.Available)
        End Using
        ' With no socket at all, the string getter gives Nothing while setIPinfo gives an empty
        ' string.
        Assert.Null(wp.getSysName("127.0.1.9", "public"))
        Assert.Equal("", wp.setIPinfo("127.0.1.9", "private", "dhcp/////", 1000))
    End Sub

End Class
