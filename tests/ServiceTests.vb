Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports UtilLib
Imports Xunit

''' <summary>
''' The database pdutest_service (from the wizard's MySQL schema), stand-in devices on 127.0.2.1
''' and 127.0.2.2 (127.0.2.9 answers nothing) and Python's SMTP sink on 127.0.0.1:2526.
''' </summary>
Public Class ServiceDb
    Implements IDisposable

    ''' <summary>
    ''' The server connection names no database, so it can drop and create pdutest_service; the
    ''' doubled braces in the format yield the literal braces that ODBC wants around the driver
    ''' name.
    ''' </summary>
    Public ReadOnly Server As String = String.Format("DRIVER={{{0}}};SERVER={1};UID={2};PWD={3};", UtilClass.getMySQLOdbcDriverName(),
        Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST"), Environment.GetEnvironmentVariable("PDU_TEST_DB_USER"),
        Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD"))
    Public ReadOnly Db As New OdbcConnection
    ''' <summary>
    ''' Files(n - 1) belongs to device n: WriteDevice writes it, and the agent for 127.0.2.n is
    ''' given it.
    ''' </summary>
    Public ReadOnly Files() As String = {Path.GetTempFileName(), Path.GetTempFileName()}
    Private ReadOnly agents As New List(Of PduDevice.PduAgent)
    Private ReadOnly sink As Process
    ''' <summary>
    ''' Filled from the sink process's output on another thread, so every read and write of it takes
    ''' SyncLock Mails.
    ''' </summary>
    Public ReadOnly Mails As New StringBuilder

    Public Sub New()
        ' xUnit builds this fixture once for the collection, so the database is rebuilt once per
        ' run and both test classes share it.
        Using c As New OdbcConnection(Server)
            c.Open()
            DaoDb.Exec(c, "DROP DATABASE IF EXISTS pdutest_service")
            DaoDb.Exec(c, "CREATE DATABASE pdutest_service character set utf8")
        End Using
        Db.ConnectionString = Server & "DATABASE=pdutest_service;"
        Db.Open()
        ' The schema statements run in order on the new database.
        For Each sql As String In DaoDb.InitSql()
            DaoDb.Exec(Db, sql)
        Next
        For i As Integer = 0 To 1
            ' Agent i + 1 answers on 127.0.2.(i + 1), port 161, from Files(i); no agent is made
            ' for 127.0.2.9.
            agents.Add(New PduDevice.PduAgent("127.0.2." & (i + 1), 161, Files(i)))
        Next
        ' python3 runs unbuffered (-u), so each line that the SMTP debugging server prints reaches
        ' OutputDataReceived at once rather than when a buffer fills.
        sink = Process.Start(New ProcessStartInfo("python3", "-u -m smtpd -n -c DebuggingServer 127.0.0.1:2526") With {
                             .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' e.Data is Nothing when the stream ends, which adds an empty line.
        AddHandler sink.OutputDataReceived, Sub(s, e)
                                                SyncLock Mails
                                                    Mails.AppendLine(e.Data)
                                                End SyncLock
                                            End Sub
        sink.BeginOutputReadLine()
        ' Waits for the sink's port with up to 50 tries 100 ms apart, about 5 s; if none connects,
        ' the loop just ends.
        For i As Integer = 1 To 50
            Try
                Using t As New TcpClient("127.0.0.1", 2526)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>Two banks; bank 2 has two plug offsets.</summary>
    Public Sub WriteDevice(ByVal n As Integer, ParamArray changes() As String)
        ' Default answers as key=value lines; bank 1 lists eight plug states and bank 2 sixteen,
        ' which gives bank 2 its second offset.
        Dim lines As New List(Of String) From {
            "descr=Stand-in PDU", "mac=00:0A:0B:0C:02:0" & n, "name=pdu-" & n, "location=rack " & n, "contact=ops",
            "version=1.2." & n, "temperature=25", "humidity=40", "kwhecer=1000", "banks=1,2",
            "bank1.current=52", "bank1.thres1=110", "bank1.thres2=160", "bank1.volt=220",
            "bank1.modelname=PDU-A", "bank1.modelno=PA/16/8", "bank1.identify=Left",
            "bank1.plugcurr=1,2,3,4,5,6,7,8", "bank1.plugstat=1,1,1,1,0,0,0,0", "bank1.plug1=Web,1,0,0,0",
            "bank2.current=30", "bank2.thres1=90", "bank2.thres2=120", "bank2.volt=230",
            "bank2.modelname=PDU-B", "bank2.modelno=PB/16/8", "bank2.identify=Right",
            "bank2.plugcurr=3,3,3,3,3,3,3,3", "bank2.plugstat=1,1,1,1,1,1,1,1,0,0,0,0,1,1,1,1"}
        For Each c As String In changes
            ' A change replaces the line with its key: "bank1.current=120" removes
            ' "bank1.current=52" and goes to the end, and "banks=" leaves the bank list empty.
            lines.RemoveAll(Function(l) l.StartsWith(c.Split("="c)(0) & "="))
            lines.Add(c)
        Next
        ' The whole file is rewritten on each call, so WriteDevice(n) with no changes restores the
        ' defaults.
        File.WriteAllLines(Files(n - 1), lines)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each a As PduDevice.PduAgent In agents
            a.Close()
        Next
        If Not sink.HasExited Then sink.Kill()
        Db.Close()
        For Each f As String In Files
            File.Delete(f)
        Next
    End Sub
End Class

''' <summary>
''' Both test classes name this collection, so they share one ServiceDb and xUnit runs them one
''' after another rather than in parallel.
''' </summary>
<CollectionDefinition("pdutest_service")>
Public Class ServiceDbCollection
    Implements ICollectionFixture(Of ServiceDb)
End Class

''' <summary>
''' SmartPDUService started in this process by its own OnStart on settings of its own; its polling
''' thread is stopped so that each test runs the service's jobs itself, one round at a time.
''' </summary>
<Collection("pdutest_service")>
Public Class ServiceTests
    Implements IDisposable

    Private ReadOnly fx As ServiceDb
    Private ReadOnly svc As New PDUService.SmartPDUService()
    ''' <summary>
    ''' A new GUID per test instance gives each service its own settings file.
    ''' </summary>
    Private ReadOnly ini As String = Path.Combine(Path.GetTempPath(), "pdutest_service_" & Guid.NewGuid().ToString("N") & ".ini")
    Private Const MAC1 As String = "00:0A:0B:0C:02:01"

    Public Sub New(ByVal fixture As ServiceDb)
        fx = fixture
        ' The fixture outlives each test, so every table the service writes is emptied and both
        ' device files are reset before the service starts.
        For Each t As String In {"devices", "BankCurrents", "h1_plug_current", "eventlog", "bank_ca_history", "plugs_history", "plugs_history_log", "tPlugCaResults"}
            DaoDb.Exec(fx.Db, "DELETE FROM " & t)
        Next
        fx.WriteDevice(1)
        fx.WriteDevice(2)
        Settings(False)
        ' dc is set before OnStart so the service reads this file.
        GetType(PDUService.SmartPDUService).GetField("dc", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(svc, New SysConfig.SysConfig(ini))
        ' The string array is wrapped in an Object array; passed bare, it would itself become the
        ' ParamArray, and OnStart would get no argument.
        Run("OnStart", New Object() {New String() {}})
        ' Stopped while it holds no database lock, which would be left abandoned.
        Dim db As DbDao.OdbcConnectionWrapper = CType(Member("dbw"), DbDao.OdbcConnectionWrapper)
        ' Holding the lock while the thread is aborted and joined means it cannot be stopped
        ' inside a locked section; the lock is released only after Join returns.
        db.lock()
        CType(Member("_ThreadSnmpGet"), Threading.Thread).Abort()
        CType(Member("_ThreadSnmpGet"), Threading.Thread).Join()
        db.unlock()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test has its own service instance, stopped here.
        Run("OnStop")
        File.Delete(ini)
    End Sub

    ''' <summary>
    ''' Shared so that ServiceCtrlTests can write the same settings as AppSettings.ini;
    ''' Sensitivity=3 is what lets three silent rounds pass before a device is lost.
    ''' </summary>
    Public Shared Function IniText(ByVal mail As Boolean) As String
        Return String.Join(vbLf, {"[database]", "DbType=MySQL", "DbHost=" & Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST"),
            "DbDatabase=pdutest_service", "DbUsername=" & Environment.GetEnvironmentVariable("PDU_TEST_DB_USER"),
            "DbPassword=" & Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD"),
            "[mail]", "MailEnable=" & If(mail, 1, 0), "SmtpSvr=127.0.0.1", "SmtpPort=2526", "SmtpSender=pdu@localhost", "SmtpTo=/ops@localhost/",
            "[service]", "Sensitivity=3", "CurrentUpdatePeriod=2"})
    End Function

    Private Sub Settings(ByVal mail As Boolean)
        File.WriteAllText(ini, IniText(mail))
        ' The mail-enabled file is dated a second later, so its write time differs from the file
        ' written at start even within the same second.
        File.SetLastWriteTimeUtc(ini, DateTime.UtcNow.AddSeconds(If(mail, 1, 0)))
    End Sub

    Private Function Member(ByVal name As String) As Object
        Return GetType(PDUService.SmartPDUService).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(svc)
    End Function

    Private Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(PDUService.SmartPDUService).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, args)
    End Function

    ''' <summary>
    ''' The row's MAC and hostname match WriteDevice(n), and FORCE_UPDATE starts at 1; the four ?
    ''' marks are positional, so the parameters must be added in the order MAC, IP, HOSTNAME,
    ''' SYSLOG_DEST, whatever their names.
    ''' </summary>
    Public Shared Sub AddDevice(ByVal db As OdbcConnection, ByVal n As Integer, ByVal ip As String, Optional ByVal syslog As String = "")
        Using cmd As OdbcCommand = db.CreateCommand()
            cmd.CommandText = "INSERT INTO devices (MAC, IP, GROUPNAME, STATUS, FORCE_UPDATE, HOSTNAME, VER_FW, MODEL, MAX_CURRENT, " &
                "VOLTAGE, DEV_WARNING, DEV_CRITICAL, COMMUNITY, LOCATION, CONTACT, PREV_STATUS, TRAP_DEST, SYSLOG_DEST, TEMPERATURE, " &
                "HUMIDITY, TEMP_LOW, TEMP_HIGH, HUMI_LOW, HUMI_HIGH, CURRENT, KWH_VOLTAGE, KWH_FREQUENCY, KWH_POWERFACTOR, KWH_ACTIVEPOWER, " &
                "KWH_APPARENTPOWER, KWH_ENERGY, KWH_CURRENT, KWH_SUBTOTAL, KWH_ECER, KWH_ENERGY_INIT) VALUES " &
                "(?, ?, '', 'N', 1, ?, '', '', 0, 0, 300, 400, 'public', '', '', 'N', '', ?, 0, 0, 0, 40, 10, 80, 0, 0, 0, 0, 0, 0, 0, 0, 0, 1000, 0)"
            cmd.Parameters.Add("", OdbcType.VarChar).Value = "00:0A:0B:0C:02:0" & n
            cmd.Parameters.Add("", OdbcType.VarChar).Value = ip
            cmd.Parameters.Add("", OdbcType.VarChar).Value = "pdu-" & n
            cmd.Parameters.Add("", OdbcType.VarChar).Value = syslog
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>One round of the given job over every device, as the polling thread queues it.</summary>
    Private Sub Job(ByVal job As String)
        ' The device list is taken from the service's own daoDev at each call.
        Run(job, CType(Member("daoDev"), DbDao.DaoDevice).items())
    End Sub

    Private Function Rows(ByVal sql As String) As List(Of String)
        Dim l As New List(Of String)
        Using cmd As OdbcCommand = fx.Db.CreateCommand()
            cmd.CommandText = sql
            Using r As OdbcDataReader = cmd.ExecuteReader()
                While r.Read()
                    ' Each row becomes its values joined by "|", with DBNull as empty text, for
                    ' example "1|52|Q|100|150".
                    Dim v(r.FieldCount - 1) As Object
                    r.GetValues(v)
                    l.Add(String.Join("|", v))
                End While
            End Using
        End Using
        Return l
    End Function

    Private Function Events() As List(Of String)
        ' Rows come in insertion order by id, so tests skip the events they have already checked.
        Return Rows("SELECT bank, description, current, event FROM eventlog ORDER BY id")
    End Function

    <Fact>
    Public Sub BankCurrents_FollowTheThresholds_AndReturnToNormal()
        AddDevice(fx.Db, 1, "127.0.2.1")
        ' The first round adds the device: each bank is logged as new with event 0 and stored as Q
        ' with thresholds 100 and 150, not the device's own 110/160, which ReadSysInfo stores.
        Job("SnmpReadWorker_ReadCurrent")
        Assert.Equal({"1|52|Q|100|150", "2|30|Q|100|150"}, Rows("SELECT bank, bankcurrent, bankstatus, bankwarning, bankcritical FROM BankCurrents ORDER BY bank"))
        Assert.Equal({"1|PDUService - add a new PDU|52|0", "2|PDUService - add a new PDU|30|0"}, Events())
        Job("SnmpReadWorker_ReadCurrent")
        ' After the second round the device is N with CURRENT 82, the sum 52 + 30 of its banks.
        Assert.Equal("N|82", Rows("SELECT STATUS, CURRENT FROM devices")(0))

        ' Warning from 100, critical from 150 (0.1 A), -2 power lost; each change is logged once.
        For Each c As String In {"120", "120", "150", "-2", "52"}
            ' The second 120 logs nothing; at 150 the device reaches 150 + 30 = 180; at -2 the
            ' device's current is 30, so the negative bank adds nothing.
            fx.WriteDevice(1, "bank1.current=" & c)
            Job("SnmpReadWorker_ReadCurrent")
        Next
        Assert.Equal({"1|PDUService - Warning (PDU)|120|1", "0|PDUService - Warning|150|1",
                      "1|PDUService - Critical (PDU)|150|2", "0|PDUService - Critical|180|2",
                      "1|PDUService - Power Lost or Breaker Tripped (PDU)|-2|2", "0|PDUService - Power Lost or Breaker Tripped|30|2",
                      "1|PDUService - Normal (PDU)|52|0", "0|PDUService - Normal|82|0"}, Events().Skip(2))
        Assert.Equal("N|N", Rows("SELECT bankstatus, (SELECT STATUS FROM devices) FROM BankCurrents WHERE bank = 1")(0))
    End Sub

    <Fact>
    Public Sub NoReply_IsLostAfterTheSensitivityCount_AndConnectedAgain()
        AddDevice(fx.Db, 1, "127.0.2.1")
        Job("SnmpReadWorker_ReadCurrent")
        DaoDb.Exec(fx.Db, "UPDATE devices SET IP = '127.0.2.9'")
        ' Three unanswered rounds keep Q and log nothing; the fourth marks the device and both
        ' banks L with current -1 and logs three connection-lost events, for banks 1, 2 and 0.
        For i As Integer = 1 To 3
            Job("SnmpReadWorker_ReadCurrent")
            Assert.Equal("Q", Rows("SELECT STATUS FROM devices")(0))
        Next
        ' These two are the first round's "add a new PDU" events.
        Assert.Equal(2, Events().Count)
        Job("SnmpReadWorker_ReadCurrent")
        Assert.Equal({"L|-1|L|-1"}, Rows("SELECT (SELECT STATUS FROM devices), b1.bankcurrent, b2.bankstatus, b2.bankcurrent FROM BankCurrents b1, BankCurrents b2 WHERE b1.bank = 1 AND b2.bank = 2"))
        Assert.Equal({"1|PDUService - connection lost (PDU)|0|3", "2|PDUService - connection lost (PDU)|0|3", "0|PDUService - connection lost|0|3"}, Events().Skip(2))

        DaoDb.Exec(fx.Db, "UPDATE devices SET IP = '127.0.2.1'")
        ' One answered round is enough: the three "connected" events carry the currents read, and
        ' bank 1 returns to N.
        Job("SnmpReadWorker_ReadCurrent")
        Assert.Equal({"1|PDUService - connected (PDU)|52|0", "2|PDUService - connected (PDU)|30|0", "0|PDUService - connected|82|0"}, Events().Skip(5))
        Assert.Equal({"N|52|N"}, Rows("SELECT (SELECT STATUS FROM devices), bankcurrent, bankstatus FROM BankCurrents WHERE bank = 1"))
    End Sub

    <Fact>
    Public Sub OutletCurrentsAndStates_PerBankAndOffset()
        AddDevice(fx.Db, 1, "127.0.2.1")
        Job("SnmpReadWorker_ReadCurrent")
        ' There is one row per bank and offset: bank 2's second offset has current 0 for every
        ' plug, and its states come from entries 9 to 16, which are 0 for plug 1 and 1 for plug 8.
        Assert.Equal({"1|0|1|1|8|0", "2|0|3|1|3|1", "2|1|0|0|0|1"},
                     Rows("SELECT Bank, PlugOffset, Plug1Current, Plug1Status, Plug8Current, Plug8Status FROM h1_plug_current ORDER BY Bank, PlugOffset"))
    End Sub

    <Fact>
    Public Sub TemperatureAndHumidity_WarnAndReturn()
        AddDevice(fx.Db, 2, "127.0.2.2")
        ' The default readings of 25 and 40 leave the device N.
        Job("SnmpReadWorker_ReadEnvInfo")
        Assert.Equal("25|40|N", Rows("SELECT TEMPERATURE, HUMIDITY, STATUS FROM devices")(0))
        fx.WriteDevice(2, "temperature=45")
        Job("SnmpReadWorker_ReadEnvInfo")
        Assert.Equal("45|T", Rows("SELECT TEMPERATURE, STATUS FROM devices")(0))
        fx.WriteDevice(2, "humidity=90")
        Job("SnmpReadWorker_ReadEnvInfo")
        Assert.Equal("H", Rows("SELECT STATUS FROM devices")(0))
        ' A round with nothing changed logs nothing; restoring the defaults then logs one "back to
        ' normal".
        Job("SnmpReadWorker_ReadEnvInfo")
        fx.WriteDevice(2)
        Job("SnmpReadWorker_ReadEnvInfo")
        Assert.Equal({"0|PDUService - Temperature Warning|0|1", "0|PDUService - Humidity Warning|0|1", "0|PDUService - back to normal|0|0"}, Events())
        Assert.Equal("N", Rows("SELECT STATUS FROM devices")(0))
    End Sub

    <Fact>
    Public Sub FullDeviceInfo_IsStored_AndClearsTheForceFlag()
        AddDevice(fx.Db, 2, "127.0.2.2")
        Job("SnmpReadWorker_ReadCurrent")
        Job("SnmpReadWorker_ReadSysInfo")
        ' FORCE_UPDATE, inserted as 1, is cleared, and the device's own thresholds, voltage and
        ' names replace those stored by the first round.
        Assert.Equal("pdu-2|rack 2|ops|1.2.2|0", Rows("SELECT HOSTNAME, LOCATION, CONTACT, VER_FW, FORCE_UPDATE FROM devices")(0))
        Assert.Equal({"1|110|160|220|PDU-A|PA/16/8|Left", "2|90|120|230|PDU-B|PB/16/8|Right"},
                     Rows("SELECT bank, bankwarning, bankcritical, bankvoltage, bankmodelname, bankmodelno, bankidentify FROM BankCurrents ORDER BY bank"))
        Assert.Equal("Web,1,0,0,0", Rows("SELECT Plug1Config FROM h1_plug_current WHERE Bank = 1")(0))

        ' A device that does not give its bank list keeps the flag for the next round.
        fx.WriteDevice(2, "banks=")
        Job("SnmpReadWorker_ReadSysInfo")
        Assert.Equal("1", Rows("SELECT FORCE_UPDATE FROM devices")(0))
    End Sub

    <Fact>
    Public Sub EnergyAccounting_AddsUpTheDay_AndTheMinuteLog()
        AddDevice(fx.Db, 1, "127.0.2.1")
        ' Sleep sets the span between readings that the energy sums below are measured over.
        For i As Integer = 1 To 4
            Job("SnmpReadWorker_ReadCurrent")
            Threading.Thread.Sleep(1000)
        Next
        ' Two readings of a bank or plug group are kept; the span from the newer one to the next
        ' reading gives (a + b) / 2 * seconds to the day's row: about 1 s, so 1 for 0.1 A, 8 for 0.8 A.
        Assert.Equal({"0|2", "1|2", "2|2"}, Rows("SELECT bank, COUNT(*) FROM bank_ca_history GROUP BY bank"))
        Dim res As String() = Rows("SELECT bank, day, plug1_cxdegree, plug8_cxdegree FROM tPlugCaResults ORDER BY bank")(0).Split("|"c)
        Assert.Equal({"1", DateTime.Now.Day.ToString()}, res.Take(2))
        ' The ranges allow the rounds to take longer than the one-second Sleep.
        Assert.InRange(CLng(res(2)), 1, 2)
        Assert.InRange(CLng(res(3)), 8, 10)

        ' The current time cut down to the minute, with the seconds and anything smaller dropped.
        Dim stamp As DateTime = DateTime.Now.Date.AddHours(DateTime.Now.Hour).AddMinutes(DateTime.Now.Minute)
        Run("updateCaHistoryLog", stamp)
        ' There is one row per bank at offset 0 with plug 1's value, 1 for bank 1 and 3 for bank
        ' 2, matching their plugcurr lists, stamped with the minute given.
        Assert.Equal({"1|0|1|" & stamp.ToString("yyyy-MM-dd HH:mm:ss"), "2|0|3|" & stamp.ToString("yyyy-MM-dd HH:mm:ss")},
                     Rows("SELECT bank, plug_offset, plug_1_ca, DATE_FORMAT(time_stamp, '%Y-%m-%d %H:%i:%s') FROM plugs_history_log ORDER BY bank"))
    End Sub

    <Fact>
    Public Sub Trap_IsLogged_AndSentToSyslog()
        AddDevice(fx.Db, 1, "127.0.2.1", "127.0.2.200")
        ' The receiver is bound before the trap is sent so the datagram is not lost, and the 5 s
        ' timeout makes a missing one fail with SocketException instead of hanging.
        Using syslog As New UdpClient(New IPEndPoint(IPAddress.Parse("127.0.2.200"), 514))
            syslog.Client.ReceiveTimeout = 5000
            PduDevice.PduAgent.SendTrap("127.0.2.1", "127.0.0.1", 162, "Overload-- 12", "")
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            Assert.Matches("^Info: .* IP:127.0.2.1 hostname: pdu-1 Overload-- 12$", Encoding.ASCII.GetString(syslog.Receive(from)))
        End Using
        Assert.Equal({"0|Overload|120|4"}, Events())
    End Sub

    <Fact>
    Public Sub Mail_IsSentOnlyWhenEnabled()
        AddDevice(fx.Db, 1, "127.0.2.1")
        Job("SnmpReadWorker_ReadCurrent")
        ' The warning at 120 is raised while mail is still off.
        fx.WriteDevice(1, "bank1.current=120")
        Job("SnmpReadWorker_ReadCurrent")
        Settings(True)
        fx.WriteDevice(1, "bank1.current=160")
        Job("SnmpReadWorker_ReadCurrent")
        Dim mails As String = ""
        ' Polls up to 50 times, 100 ms apart, for the sink's end-of-message marker.
        For i As Integer = 1 To 50
            SyncLock fx.Mails
                mails = fx.Mails.ToString()
            End SyncLock
            If mails.Contains("END MESSAGE") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains("Subject: pdu-1 (127.0.2.1): current critical", mails)
        Assert.Contains("To: ops@localhost", mails)
        Assert.Contains("Bank: 1", mails)
        ' The warning came before mail was turned on, so no mail may name it.
        Assert.DoesNotContain("current warning", mails)
    End Sub

End Class

''' <summary>
''' ServiceCtrl starts, reports and stops the real PDUService.exe under mono-service through the
''' stand-in ServiceController. It runs in an application domain whose folder is a copy of this
''' one with settings of its own, as the programs' folder would be.
''' </summary>
<Collection("pdutest_service")>
Public Class ServiceCtrlTests
    Private ReadOnly fx As ServiceDb

    Public Sub New(ByVal fixture As ServiceDb)
        fx = fixture
    End Sub

    ''' <summary>
    ''' Shared, so DoCallBack runs it in the other domain without an instance; it reads "do" and
    ''' hands its results back through that domain's data.
    ''' </summary>
    Private Shared Sub Control()
        Dim ctrl As New ServiceCtrl.ServiceCtrl
        If CStr(AppDomain.CurrentDomain.GetData("do")) = "start" Then ctrl.StartService("PDUService") Else ctrl.StopService("PDUService")
        AppDomain.CurrentDomain.SetData("started", ctrl.IsServiceStarted("PDUService"))
        AppDomain.CurrentDomain.SetData("stopped", ctrl.IsServiceStopped("PDUService"))
    End Sub

    <Fact>
    Public Sub StartsReportsAndStopsTheService()
        ' The ServiceTests constructor does not run for this class, so the tables this check reads
        ' are emptied here.
        DaoDb.Exec(fx.Db, "DELETE FROM devices")
        DaoDb.Exec(fx.Db, "DELETE FROM BankCurrents")
        ServiceTests.AddDevice(fx.Db, 1, "127.0.2.1")
        fx.WriteDevice(1)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "pdutest_service_prog")
        Directory.CreateDirectory(dir)
        ' The new domain's folder gets every file of this one plus its own AppSettings.ini,
        ' overwriting copies left from an earlier run.
        For Each f As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)), True)
        Next
        File.WriteAllText(Path.Combine(dir, "AppSettings.ini"), ServiceTests.IniText(False))
        Dim ad As AppDomain = AppDomain.CreateDomain("programs", Nothing, New AppDomainSetup With {.ApplicationBase = dir})
        Try
            ad.SetData("do", "start")
            ad.DoCallBack(AddressOf Control)
            ' started comes back as 1, not True, so the array is compared as boxed values.
            Assert.Equal({1, False}, {ad.GetData("started"), ad.GetData("stopped")})
            ' The running service polls the device.
            For i As Integer = 1 To 60
                ' Up to 60 checks 0.5 s apart, about 30 s, for both banks of device 1 to reach N.
                If NormalBanks() = 2 Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.Equal(2, NormalBanks())

            ad.SetData("do", "stop")
            ad.DoCallBack(AddressOf Control)
            Assert.Equal({0, True}, {ad.GetData("started"), ad.GetData("stopped")})
            ' Stopping also removes the service's lock file from the temp folder.
            Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "PDUService.lock")))
        Finally
            ' The domain is unloaded before its folder is deleted.
            AppDomain.Unload(ad)
            Directory.Delete(dir, True)
        End Try
    End Sub

    Private Function NormalBanks() As Integer
        Using cmd As OdbcCommand = fx.Db.CreateCommand()
            ' Counts the banks now at status N, whatever device they belong to.
            cmd.CommandText = "SELECT COUNT(*) FROM BankCurrents WHERE bankstatus = 'N'"
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function
End Class
