Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports PDU
Imports SnmpProtocol
Imports UtilLib
Imports Xunit

''' <summary>
''' The GUI's device jobs through the dialogs' and MainForm's own methods, against stand-in devices
''' on 127.0.3.4x and the database pdutest_devjobs (the wizard's schema). MainForm is one whose own
''' constructor and designer have not run: its labels, menu items and tree are plain new controls.
''' A script plays each dialog as a user would; message boxes are answered Yes/OK.
''' </summary>
Public Class PduDeviceJobTests
    Implements IDisposable

    ''' <summary>
    ''' Instance members of either visibility, so C, Run and SetField reach designer controls,
    ''' private fields and private handlers.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    ''' <summary>
    ''' Agents and temp files of the current test, closed and deleted in Dispose; xunit calls
    ''' Dispose after each test on its own instance.
    ''' </summary>
    Private ReadOnly agents As New List(Of PduDevice.PduAgent)
    Private ReadOnly files As New List(Of String)
    ''' <summary>
    ''' One connection for the test, shared by every DAO it wires up and closed in Dispose.
    ''' </summary>
    Private ReadOnly db As New OdbcConnectionWrapper

    Public Sub New()
        DaoDb.Create(db, "pdutest_devjobs")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each a As PduDevice.PduAgent In agents
            a.Close()
        Next
        For Each f As String In files
            File.Delete(f)
        Next
        db.Connection.Close()
    End Sub

    ''' <summary>Starts a stand-in device on ip:161 with one bank, two named outlets and an ATS.</summary>
    Private Function Device(ByVal ip As String, ByVal mac As String) As String
        ' The device's state lives in this temp file; tests read it back to see what the jobs'
        ' writes changed.
        Dim file As String = Path.GetTempFileName()
        ' One key=value per line; the third to fifth lines are name, location and contact, which
        ' the device edit test reads by position.
        System.IO.File.WriteAllLines(file, {
            "descr=Stand-in PDU", "mac=" & mac, "name=pdu", "location=", "contact=", "ipinfo=static/" & ip & "/255.255.255.0/127.0.3.254/0/0", "banks=1",
            "bank1.current=52", "bank1.thres1=100", "bank1.thres2=150", "bank1.volt=220", "bank1.modelname=PDU-A",
            "bank1.modelno=PA/16/8", "bank1.identify=Left", "bank1.plug1=Web,1,0,0,0", "bank1.plug2=Mail,1,0,0,0",
            "ats.thres1=80", "ats.thres2=120", "ats.inputa=Mains", "ats.inputb=UPS", "ats.primary=1"})
        files.Add(file)
        ' Serves the file on port 161 of the given loopback address until Close.
        agents.Add(New PduDevice.PduAgent(ip, 161, file))
        Return file
    End Function

    Private Function NewMainForm() As MainForm
        ' GetUninitializedObject makes the object without running any constructor, so no designer
        ' code or startup work of MainForm runs.
        Dim f As MainForm = CType(FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        ' Runs Form's parameterless constructor on that object so the base window state is set up.
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(f, Nothing)   ' the Form part only
        ' Only fields of exactly these four types are filled; others stay Nothing, e.g.
        ' _sysConfig, which two tests set themselves.
        For Each fi As FieldInfo In GetType(MainForm).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi.FieldType Is GetType(Label) OrElse fi.FieldType Is GetType(LinkLabel) OrElse
               fi.FieldType Is GetType(ToolStripMenuItem) OrElse fi.FieldType Is GetType(TreeView) Then
                fi.SetValue(f, Activator.CreateInstance(fi.FieldType))
            End If
        Next
        ' An initialised SNMP client for the jobs that talk to devices.
        Dim wp As New SNMPWp()
        wp.init()
        SetField(f, "_snmpClient", wp)
        SetField(f, "_translation", New Translation())
        SetField(f, "_appMutex", New Threading.Mutex())
        ' root as the signed-in name and All as the all-devices group, the first node in the
        ' tests' trees.
        f.myname = "root"
        f.grpAllDevices = "All"
        ' Every DAO uses the test's connection.
        f.daoDev = New DaoDevice() : f.daoDev.setDB(db, False)
        f.daoGroup = New DaoGroup() : f.daoGroup.setDB(db, False)
        f.daoUserPerm = New DaoUserPerm() : f.daoUserPerm.setDB(db, False)
        f.daoBankCurr = New DaoBankCurrent() : f.daoBankCurr.setDB(db, False)
        f.daoPlugCurr = New DaoPlugCurrent() : f.daoPlugCurr.setDB(db, False)
        f._atsInfoDao = New DaoAtsInfo() : f._atsInfoDao.setDB(db, False)
        Return f
    End Function

    Private Shared Sub SetField(ByVal o As Object, ByVal name As String, ByVal value As Object)
        ' Sets a field by name; a wrong name leaves GetField with Nothing and the call throws.
        o.GetType().GetField(name, Flags).SetValue(o, value)
    End Sub

    ''' <summary>A control or field of a form, by name.</summary>
    Private Shared Function C(ByVal o As Object, ByVal name As String) As Object
        ' Controls are WithEvents properties in VB, so they are read as properties; the result is
        ' used late-bound.
        Return o.GetType().GetProperty(name, Flags).GetValue(o, Nothing)
    End Function

    Private Shared Function Run(ByVal o As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, Flags).Invoke(o, args)
    End Function

    Private Shared Function Tree(ByVal f As MainForm) As TreeView
        Return CType(C(f, "NavigationTree"), TreeView)
    End Function

    Private Function NewDevice(ByVal f As MainForm, ByVal mac As String, ByVal ip As String, ByVal group As String) As Device
        ' Built by the DAO, then reloaded by MAC after persist, so the returned object carries
        ' what the database stored.
        Dim d As Device = f.daoDev.newDevice()
        d.setMac(mac) : d.setIp(ip) : d.setGroupname(group) : d.setCommunity("private")
        f.daoDev.persist(d)
        Return f.daoDev.getItemByMac(mac)
    End Function

    ''' <summary>
    ''' Steps for the dialogs a job opens, in order: a step runs (posted to its form) once a form of
    ''' its type is the topmost one of this thread; a step that throws cancels its form. Message boxes
    ''' are answered Yes. After 100 s without progress the topmost form is cancelled.
    ''' </summary>
    Private Class Script
        ''' <summary>
        ''' Each step pairs the form type name it waits for with its action.
        ''' </summary>
        Private ReadOnly steps As New Queue(Of KeyValuePair(Of String, Action(Of Object)))
        ''' <summary>
        ''' True from dequeuing a step until its posted action starts, so no second step goes to the
        ''' same form in between.
        ''' </summary>
        Private pending As Boolean
        ''' <summary>
        ''' The first exception from any step; later ones are dropped.
        ''' </summary>
        Private failed As Exception

        Public Sub Add(ByVal form As String, ByVal act As Action(Of Object))
            steps.Enqueue(New KeyValuePair(Of String, Action(Of Object))(form, act))
        End Sub

        Public Sub Play(ByVal job As Action)
            ' Restarted at each step, so the 100 s count is time without a step.
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' Ticks on this thread inside each dialog's modal loop; Using disposes it once job has
            ' returned.
            Using t As New Timer With {.Interval = 150}
                AddHandler t.Tick, Sub()
                                       Dim top As Form = Nothing
                                       For Each o As Form In Application.OpenForms
                                           ' The last visible form of this thread, in OpenForms
                                           ' order, is taken as the top.
                                           If o.Visible AndAlso Not o.InvokeRequired Then top = o
                                       Next
                                       If top Is Nothing Then Return
                                       ' Message boxes are answered whatever steps remain and
                                       ' never use one up.
                                       If top.GetType().Name = "MessageBoxForm" Then
                                           top.DialogResult = DialogResult.Yes
                                       ElseIf Not pending AndAlso steps.Count > 0 AndAlso steps.Peek().Key = top.GetType().Name Then
                                           Dim s As Action(Of Object) = steps.Dequeue().Value
                                           pending = True
                                           sw.Restart()
                                           ' Posting lets the tick return before the step's click
                                           ' opens nested modal loops, so later ticks keep
                                           ' answering.
                                           top.BeginInvoke(New MethodInvoker(Sub()
                                                                                 pending = False
                                                                                 Try
                                                                                     s(top)
                                                                                 Catch ex As Exception
                                                                                     If failed Is Nothing Then failed = ex
                                                                                     ' Cancelling the failed form lets its ShowDialog
                                                                                     ' return, and the job unwinds.
                                                                                     top.DialogResult = DialogResult.Cancel
                                                                                 End Try
                                                                             End Sub))
                                       ElseIf sw.Elapsed.TotalSeconds > 100 Then
                                           ' No step for 100 s: cancelling lets job return, and
                                           ' the leftover steps then fail the count below.
                                           top.DialogResult = DialogResult.Cancel
                                       End If
                                   End Sub
                t.Start()
                job()
            End Using
            ' Step failures are raised after job has returned, wrapping the first one.
            If failed IsNot Nothing Then Throw New Exception("dialog step failed", failed)
            ' Every step must have run.
            Assert.Equal(0, steps.Count)
        End Sub
    End Class

    Private Shared Sub Scan(ByVal dlg As Object, ByVal ip As String)
        ' Picks the single-address mode before typing; the scan runs inside the click.
        C(dlg, "rdxScanSpec").Checked = True
        C(dlg, "txtIp").Text = ip
        C(dlg, "btnScan").PerformClick()
    End Sub

    Private Shared Function RowOf(ByVal dlg As Object, ByVal mac As String) As DataGridViewRow
        For Each row As DataGridViewRow In C(dlg, "dgvScanResult").Rows
            ' Cell 0 holds the MAC; with no match Nothing comes back, and a step that then uses it
            ' throws and cancels the dialog.
            If CStr(row.Cells(0).Value) = mac Then Return row
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ScanSubnet_AddsNewDeviceAndMovesKnownOneIntoTheGroup()
        ' Two devices answer, on .41 and .42.
        Device("127.0.3.41", "00:0A:0B:0C:03:41")
        Device("127.0.3.42", "00:0A:0B:0C:03:42")
        Dim f As MainForm = NewMainForm()
        ' The .42 device is already known in the database under an old address in g2.
        NewDevice(f, "00:0A:0B:0C:03:42", "127.0.3.99", "g2")
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        ' The tree mirrors the database: the known device under All and g2, none under g1.
        nodes.Add("All").Nodes.Add("127.0.3.99")
        nodes.Add("g1")
        nodes.Add("g2").Nodes.Add("127.0.3.99")

        Dim rows As Integer = -1
        Dim s As New Script()
        s.Add("ScanDomain", Sub(d) Scan(d, ""))                  ' empty address: a message, no sweep
        s.Add("ScanDomain", Sub(d)
                                ' Read before the second scan, so it counts what the empty-address
                                ' attempt left: 0, asserted below.
                                rows = C(d, "dgvScanResult").Rows.Count
                                ' Both devices turn up in the result of this scan, as the next
                                ' step reads their rows.
                                Scan(d, "127.0.3.1")
                            End Sub)
        s.Add("ScanDomain", Sub(d)
                                ' Ticking column 3 on both rows picks them for the OK below.
                                RowOf(d, "00:0A:0B:0C:03:41").Cells(3).Value = True
                                RowOf(d, "00:0A:0B:0C:03:42").Cells(3).Value = True
                                ' Column 2 shows the device's description.
                                Assert.Equal("Stand-in PDU", RowOf(d, "00:0A:0B:0C:03:41").Cells(2).Value)
                                C(d, "lstDeviceGroups").SelectedItem = "g1"
                                C(d, "OK_Button").PerformClick()
                            End Sub)
        s.Play(Sub() Run(f, "OnScanDevicesClick", Nothing, EventArgs.Empty))

        Assert.Equal(0, rows)
        Dim added As Device = f.daoDev.getItemByMac("00:0A:0B:0C:03:41")
        Assert.Equal({"127.0.3.41", "g1"}, {added.getIp(), added.getGroupname()})
        Assert.Equal({16, 13}, {added.getDevCritical(), added.getDevWarning()})   ' fuse 16 A of "PA/16/8"
        Dim moved As Device = f.daoDev.getItemByMac("00:0A:0B:0C:03:42")
        Assert.Equal({"127.0.3.42", "g1"}, {moved.getIp(), moved.getGroupname()})
        ' A moved device is flagged for a forced update.
        Assert.Equal(1, moved.getForceUpdate())
        ' g1 lists both devices, g2 lost the moved one and All gained the new one.
        Assert.Equal({"127.0.3.41", "127.0.3.42"}, (From n As TreeNode In nodes(1).Nodes Select n.Text).ToArray())
        Assert.Equal(0, nodes(2).Nodes.Count)
        Assert.Contains("127.0.3.41", From n As TreeNode In nodes(0).Nodes Select n.Text)
    End Sub

    <Fact>
    Public Sub ModifyIp_FromTheScanList_MalformedAddressIsRefused_TheNewOneReachesTheDevice()
        Dim file As String = Device("127.0.3.43", "00:0A:0B:0C:03:43")
        Dim wp As New SNMPWp()
        wp.init()
        ' The scan dialog runs alone with its own SNMP client, without a MainForm.
        Dim dlg As New ScanDomain()
        dlg.setWp(wp)
        Dim mask As String = Nothing
        Dim s As New Script()
        s.Add("ScanDomain", Sub(d) Scan(d, "127.0.3.43"))
        s.Add("ScanDomain", Sub(d) Run(d, "dgvScanResult_CellContentClick", Nothing,
                                       New DataGridViewCellEventArgs(4, RowOf(d, "00:0A:0B:0C:03:43").Index)))
        s.Add("ModifyIpDlg", Sub(m)
                                 ' The netmask shown comes from the device's ipinfo entry,
                                 ' asserted below.
                                 mask = C(m, "txtNetmask").Text
                                 ' 300 is out of range for an octet; the dialog must stay open for
                                 ' the next step.
                                 C(m, "txtNewIp").Text = "127.0.3.300"
                                 C(m, "OK_Button").PerformClick()
                             End Sub)
        s.Add("ModifyIpDlg", Sub(m)
                                 C(m, "txtNewIp").Text = "127.0.3.44"
                                 C(m, "OK_Button").PerformClick()
                             End Sub)
        ' Back in the scan list once the address dialog has closed.
        s.Add("ScanDomain", Sub(d) C(d, "Cancel_Button").PerformClick())
        s.Play(Sub() dlg.ShowDialog())

        Assert.Equal("255.255.255.0", mask)
        ' Only the address in the device's ipinfo changed; mask and gateway are kept.
        Assert.Contains("ipinfo=static/127.0.3.44/255.255.255.0/127.0.3.254/0/0", System.IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub EditBank_ThresholdOutOfRangeIsRefused_ThenLimitsNameAndOutletReachDeviceAndDatabase()
        Const M As String = "00:0A:0B:0C:03:45"
        Dim file As String = Device("127.0.3.45", M)
        Dim f As MainForm = NewMainForm()
        Dim d As Device = NewDevice(f, M, "127.0.3.45", "g1")
        Dim b As New BankCurrent
        ' Raw limits 100 and 150 match the device file's thres1 and thres2.
        b.setMac(M) : b.setBank(1) : b.setTimeStamp(Now) : b.setBankVoltage(220) : b.setBankWarning(100) : b.setBankCritical(150)
        b.setBankModelName("PDU-A") : b.setBankModelNo("PA/16/8") : b.setBankIdentify("Left") : b.setBankStatus("N")
        Assert.True(f.daoBankCurr.persist(b) > 0)
        Dim p As New PlugCurrent
        p.setMac(M) : p.setBank(1) : p.setPlugOffset(0) : p.setTimeStamp(Now)
        ' All eight outlets on with empty config, then the two named ones as on the device.
        For j As Integer = 1 To 8
            p.setPlugXStatus(j, "1") : p.setPlugXConfig(j, "")
        Next
        p.setPlugXConfig(1, "Web,1,0,0,0") : p.setPlugXConfig(2, "Mail,1,0,0,0")
        Assert.True(f.daoPlugCurr.persist(p) > 0)
        ' The form's current MAC and bank name the rows stored above.
        f.cur_mac = M : f.cur_pdu_bank = 1

        Dim s As New Script()
        s.Add("EditPduDlg", Sub(dg)
                                C(dg, "txtDClimit").Text = "99"               ' above the 32 A of the device
                                C(dg, "OK_Button").PerformClick()
                            End Sub)
        s.Add("EditPduDlg", Sub(dg)
                                C(dg, "txtDWlimit").Text = "12"
                                C(dg, "txtDClimit").Text = "15.5"
                                C(dg, "txtPduName").Text = "Right"
                                ' Row 0 is outlet 1; column 2 holds its name.
                                C(dg, "dgvOutletName").Rows(0).Cells(2).Value = "Db"
                                C(dg, "OK_Button").PerformClick()
                            End Sub)
        s.Play(Sub() Run(f, "EditPduSettings", d))

        Dim lines() As String = System.IO.File.ReadAllLines(file)
        ' Amps are written in tenths: 12 becomes 120 and 15.5 becomes 155.
        Assert.Equal({"bank1.thres1=120", "bank1.thres2=155", "bank1.identify=Right", "bank1.plug1=Db,1,0,0,0"},
                     lines.Where(Function(l) l.StartsWith("bank1.thres") Or l.StartsWith("bank1.identify") Or l.StartsWith("bank1.plug1")).ToArray())
        b = f.daoBankCurr.getItemByMacBank(M, 1)
        Assert.Equal({120, 155}, {b.getBankWarning(), b.getBankCritical()})
        Assert.Equal("Right", b.getBankIdentify())
        ' Only the name part of the outlet's config changes.
        Assert.Equal("Db,1,0,0,0", f.daoPlugCurr.getItemByMacBankOffset(M, 1, 0).getPlugXConfig(1))
        ' The edit flags the device for a forced update.
        Assert.Equal(1, f.daoDev.getItemByMac(M).getForceUpdate())
    End Sub

    <Fact>
    Public Sub EditAts_EmptyInputNameIsRefused_ThenThresholdsNamesAndPrimaryInputReachDeviceAndDatabase()
        Const M As String = "00:0A:0B:0C:03:46"
        Dim file As String = Device("127.0.3.46", M)
        Dim f As MainForm = NewMainForm()
        Dim d As Device = NewDevice(f, M, "127.0.3.46", "g1")
        Dim b As New BankCurrent
        b.setMac(M) : b.setBank(1) : b.setTimeStamp(Now) : b.setBankVoltage(220) : b.setBankWarning(80) : b.setBankCritical(120)
        b.setBankModelName("ATS-A") : b.setBankModelNo("AT/16/1") : b.setBankIdentify("Feed") : b.setBankStatus("N")
        Assert.True(f.daoBankCurr.persist(b) > 0)
        Dim a As New AtsInfo
        a.setMac(M) : a.setStatus("NN1") : a.setPrimaryInput(1) : a.setInputAId("Mains") : a.setInputBId("UPS")
        a.setThreshold1(80) : a.setThreshold2(120) : a.setModelName("ATS-A") : a.setModelNumber("AT/16/1")
        Assert.True(f._atsInfoDao.persist(a) > 0)
        f.cur_mac = M : f.cur_pdu_bank = 1

        Dim s As New Script()
        s.Add("EditAtsDlg", Sub(dg)
                                ' An empty input A name must leave the dialog open for the second
                                ' step.
                                C(dg, "txtInputAId").Text = ""
                                C(dg, "OK_Button").PerformClick()
                            End Sub)
        s.Add("EditAtsDlg", Sub(dg)
                                C(dg, "txtInputAId").Text = "Grid"
                                C(dg, "txtDWlimit").Text = "10"
                                C(dg, "txtDClimit").Text = "14"
                                ' Input B as primary is written as 2.
                                C(dg, "rdxPrimaryInputB").Checked = True
                                C(dg, "OK_Button").PerformClick()
                            End Sub)
        s.Play(Sub() Run(f, "EditAtsSettings", d))

        Dim lines() As String = System.IO.File.ReadAllLines(file)
        ' Again tenths: 10 becomes 100 and 14 becomes 140; input B keeps its name.
        Assert.Equal({"ats.thres1=100", "ats.thres2=140", "ats.inputa=Grid", "ats.inputb=UPS", "ats.primary=2"},
                     lines.Where(Function(l) l.StartsWith("ats.")).ToArray())
        a = f._atsInfoDao.getItemByMac(M)
        Assert.Equal({100, 140}, {a.getThreshold1(), a.getThreshold2()})
        Assert.Equal({"Grid", "UPS"}, {a.getInputAId(), a.getInputBId()})
        b = f.daoBankCurr.getItemByMacBank(M, 1)
        ' The bank row's limits follow the ATS thresholds.
        Assert.Equal({100, 140}, {b.getBankWarning(), b.getBankCritical()})
    End Sub

    <Fact>
    Public Sub AddDevice_EmptyAddressIsRefused_ThenTheDeviceJoinsItsGroupWithItsDestinations()
        Const M As String = "00:0A:0B:0C:03:51"
        Device("127.0.3.51", M)
        Dim f As MainForm = NewMainForm()
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        ' The tree starts with All and g1, neither holding a device.
        nodes.Add("All")
        nodes.Add("g1")

        Dim s As New Script()
        s.Add("DeviceEntry", Sub(d)
                                 ' No address typed: OnAddDeviceClick must return with no device
                                 ' stored, as asserted between the two calls.
                                 C(d, "lstDeviceGroups").SelectedItem = "g1"
                                 C(d, "OK_Button").PerformClick()
                             End Sub)
        s.Add("DeviceEntry", Sub(d)
                                 C(d, "lstDeviceGroups").SelectedItem = "g1"
                                 C(d, "txtIp").Text = "127.0.3.51"
                                 C(d, "txtCommunity").Text = "private"
                                 C(d, "txtTrapDest").Text = "127.0.0.9"
                                 C(d, "txtSyslogDest").Text = "127.0.0.8"
                                 C(d, "OK_Button").PerformClick()
                             End Sub)
        ' Both calls run inside one Play, so each opens its own DeviceEntry and takes the next
        ' step.
        s.Play(Sub()
                   Run(f, "OnAddDeviceClick", Nothing, EventArgs.Empty)
                   Assert.Null(f.daoDev.getItemByMac(M))
                   Run(f, "OnAddDeviceClick", Nothing, EventArgs.Empty)
               End Sub)

        Dim dev As Device = f.daoDev.getItemByMac(M)
        Assert.Equal({"127.0.3.51", "g1", "private", "127.0.0.9", "127.0.0.8"},
                     {dev.getIp(), dev.getGroupname(), dev.getCommunity(), dev.getTrapDest(), dev.getSyslogDest()})
        ' Both All and g1 now hold just this device.
        For Each g As TreeNode In nodes
            Assert.Equal({"127.0.3.51"}, (From n As TreeNode In g.Nodes Select n.Text).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub EditDevice_HighTemperatureBelowLowIsRefused_ThenFieldsReachDeviceAndDatabaseInCelsius()
        Const M As String = "00:0A:0B:0C:03:52"
        Dim file As String = Device("127.0.3.52", M)
        Dim f As MainForm = NewMainForm()
        ' Set here because NewMainForm leaves it Nothing.
        f._sysConfig = New SysConfig.SysConfig()
        f._sysConfig.setTemperatureTransform(1)   ' Fahrenheit
        NewDevice(f, M, "127.0.3.52", "g1")        ' 0..100 C
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        nodes.Add("All").Nodes.Add("127.0.3.52")
        nodes.Add("g1").Nodes.Add("127.0.3.52")
        nodes.Add("g2")
        ' The device node under g1 is the one edited.
        Tree(f).SelectedNode = nodes(1).Nodes(0)

        Dim shown As String = Nothing
        Dim s As New Script()
        s.Add("DeviceEdit", Sub(d)
                                ' Shown in Fahrenheit: the stored 0 and 100 °C read 32 and 212.
                                shown = C(d, "txtTempLow").Text & "/" & C(d, "txtTempHigh").Text
                                ' Low above high must be refused with the dialog left open.
                                C(d, "txtTempLow").Text = "104"
                                C(d, "txtTempHigh").Text = "50"
                                C(d, "OK_Button").PerformClick()
                            End Sub)
        s.Add("DeviceEdit", Sub(d)
                                ' 50 °F and 104 °F are stored as 10 and 40 °C.
                                C(d, "txtTempLow").Text = "50"
                                C(d, "txtTempHigh").Text = "104"
                                C(d, "txtHumiLow").Text = "20"
                                C(d, "txtHumiHigh").Text = "80"
                                C(d, "txtWarningCurrent").Text = "8"
                                ' Currents are stored in tenths: 8 becomes 80, 12.5 becomes 125.
                                C(d, "txtCriticalCurrent").Text = "12.5"
                                C(d, "txtSysName").Text = "pdu-9"
                                C(d, "txtSysLoc").Text = "rack 9"
                                C(d, "txtSysContact").Text = "ops"
                                C(d, "txtSyslogDest").Text = "127.0.0.8"
                                ' Stored times 1000: 1.5 becomes 1500.
                                C(d, "txtECER").Text = "1.5"
                                ' Moving to g2 also moves the tree node, asserted below.
                                C(d, "lstDeviceGroups").SelectedItem = "g2"
                                C(d, "OK_Button").PerformClick()
                            End Sub)
        s.Play(Sub() Run(f, "OnEditDeviceClick", Nothing, EventArgs.Empty))

        Assert.Equal("32/212", shown)
        Dim dev As Device = f.daoDev.getItemByMac(M)
        Assert.Equal({"pdu-9", "rack 9", "ops", "127.0.0.8", "g2"},
                     {dev.getHostname(), dev.getLocation(), dev.getContact(), dev.getSyslogDest(), dev.getGroupname()})
        Assert.Equal({10, 40, 20, 80, 80, 125, 1500},
                     {dev.getTempLow(), dev.getTempHigh(), dev.getHumiLow(), dev.getHumiHigh(), dev.getDevWarning(), dev.getDevCritical(), dev.getKwhECER()})
        Dim lines() As String = System.IO.File.ReadAllLines(file)
        ' Lines three to five of the device file.
        Assert.Equal({"name=pdu-9", "location=rack 9", "contact=ops"}, lines.Skip(2).Take(3).ToArray())
        Assert.Equal({0, 1}, {nodes(1).Nodes.Count, nodes(2).Nodes.Count})
    End Sub

    <Fact>
    Public Sub EditDevice_ChangeAddress_GoesThroughModifyIpDlg_AndTheRowAndTreeFollow()
        Const M As String = "00:0A:0B:0C:03:53"
        Dim file As String = Device("127.0.3.53", M)
        Dim f As MainForm = NewMainForm()
        f._sysConfig = New SysConfig.SysConfig()
        NewDevice(f, M, "127.0.3.53", "g1")
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        nodes.Add("All").Nodes.Add("127.0.3.53")
        nodes.Add("g1").Nodes.Add("127.0.3.53")
        Tree(f).SelectedNode = nodes(1).Nodes(0)
        ' cur_ip must follow the change, asserted below.
        f.cur_ip = "127.0.3.53"

        Dim s As New Script()
        ' The address is changed from inside the edit dialog.
        s.Add("DeviceEdit", Sub(d) C(d, "btnModifyIP").PerformClick())
        s.Add("ModifyIpDlg", Sub(md)
                                 C(md, "txtNewIp").Text = "127.0.3.54"
                                 C(md, "OK_Button").PerformClick()
                             End Sub)
        s.Play(Sub() Run(f, "OnEditDeviceClick", Nothing, EventArgs.Empty))

        Assert.Contains("ipinfo=static/127.0.3.54/255.255.255.0/127.0.3.254/0/0", System.IO.File.ReadAllLines(file))
        ' The database row and the form's current address both take the new value.
        Assert.Equal({"127.0.3.54", "127.0.3.54"}, {f.daoDev.getItemByMac(M).getIp(), f.cur_ip})
        ' All and g1 both show the new address on their device node.
        For Each g As TreeNode In nodes
            Assert.Equal("127.0.3.54", g.Nodes(0).Text)
        Next
    End Sub

    <Fact>
    Public Sub RenameGroup_EmptyNameIsRefused_ThenTreeDevicesPermissionsAndGroupRowFollow()
        Const M As String = "00:0A:0B:0C:03:47"
        Dim f As MainForm = NewMainForm()
        ' DaoGroup.persist and getItemByGroupname hold hidden text in their SQL: the row goes in here.
        Using cmd As New OdbcCommand("INSERT INTO Groups (groupname) VALUES (?)", db.Connection)
            cmd.Parameters.Add("", OdbcType.Text).Value = UtilClass.StringToBase64("g1")
            cmd.ExecuteNonQuery()
        End Using
        ' Kept to show the rename reuses this row: g9 gets the same id and g1 none.
        Dim gid As Integer = f.daoGroup.getIdForGroupname("g1")
        NewDevice(f, M, "127.0.3.47", "g1")
        Dim up As New UserPerm
        up.setUsername("op") : up.setGroupname("g1") : up.setPermission(2)
        f.daoUserPerm.persist(up)
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        nodes.Add("All").Nodes.Add("127.0.3.47")
        nodes.Add("g1").Nodes.Add("127.0.3.47")
        ' The group node itself is selected, and cur_groupname names it.
        Tree(f).SelectedNode = nodes(1)
        f.cur_groupname = "g1"

        Dim orig As String = Nothing
        Dim s As New Script()
        s.Add("EditGroupDlg", Sub(dg)
                                  orig = C(dg, "txtOriginal").Text
                                  ' An empty name must leave the dialog open, else the second step
                                  ' would be left over.
                                  C(dg, "txtNew").Text = ""
                                  C(dg, "OK_Button").PerformClick()
                              End Sub)
        s.Add("EditGroupDlg", Sub(dg)
                                  C(dg, "txtNew").Text = "g9"
                                  C(dg, "OK_Button").PerformClick()
                              End Sub)
        s.Play(Sub() Run(f, "RenameGroup", Nothing, EventArgs.Empty))

        Assert.Equal("g1", orig)
        ' Only the group node's text changes; All stays.
        Assert.Equal({"All", "g9"}, (From n As TreeNode In nodes Select n.Text).ToArray())
        Assert.Equal("g9", f.daoDev.getItemByMac(M).getGroupname())
        Assert.Equal({gid, -1}, {f.daoGroup.getIdForGroupname("g9"), f.daoGroup.getIdForGroupname("g1")})
        Assert.Equal("g9", CType(f.daoUserPerm.getItemsByUsername("op")(0), UserPerm).getGroupname())
    End Sub

    ''' <summary>The history daos and the dashboard controls that the delete jobs use and reset.</summary>
    Private Sub ForDelete(ByVal f As MainForm)
        ' Public instance fields named daoCa… and daoEventLog each get a new DAO, wired by calling
        ' setDB by name on the test's connection.
        For Each fi As FieldInfo In GetType(MainForm).GetFields(BindingFlags.Public Or BindingFlags.Instance)
            If fi.Name.StartsWith("daoCa") OrElse fi.Name = "daoEventLog" Then
                fi.SetValue(f, Activator.CreateInstance(fi.FieldType))
                fi.FieldType.GetMethod("setDB").Invoke(fi.GetValue(f), {db, False})
            End If
        Next
        ' Each name is a property of MainForm whose backing field has the same name with a leading
        ' underscore.
        For Each n As String In {"GetTableLayoutPanelSlot36", "GetDataGridView23", "GetSplitContainer22", "GetComboBoxSlot41", "GetZedGraphControlSlot26", "GetRadioButton34"}
            Dim fi As FieldInfo = GetType(MainForm).GetField("_" & n, Flags)   ' the field, so no handler runs
            fi.SetValue(f, Activator.CreateInstance(fi.FieldType))
        Next
        Dim t As TableLayoutPanel = CType(C(f, "GetTableLayoutPanelSlot36"), TableLayoutPanel)
        For i As Integer = 0 To 5
            t.RowStyles.Add(New RowStyle())
        Next
        C(f, "GetComboBoxSlot41").Items.Add("-")
    End Sub

    Private Function NewBank(ByVal f As MainForm, ByVal mac As String, ByVal bank As Integer) As BankCurrent
        Dim b As New BankCurrent
        b.setMac(mac) : b.setBank(bank) : b.setTimeStamp(Now) : b.setBankVoltage(220) : b.setBankWarning(100) : b.setBankCritical(150)
        b.setBankModelName("PDU-A") : b.setBankModelNo("PA/16/8") : b.setBankIdentify("Left") : b.setBankStatus("N")
        Assert.True(f.daoBankCurr.persist(b) > 0)
        Return b
    End Function

    <Fact>
    Public Sub DeleteDevice_RowsAndBothTreeNodesGo()
        Const M As String = "00:0A:0B:0C:03:48"
        Dim f As MainForm = PduViewTests.WiredMainForm(db)   ' selecting a node runs OnTreeNodeSelected
        NewDevice(f, M, "127.0.3.48", "g1")
        NewBank(f, M, 1)
        ' Builds the group and device nodes from every device in the database, with an empty
        ' second list.
        Run(f, "BuildDeviceTree", f.daoDev.items(), New ArrayList, Tree(f))
        Dim h As IntPtr = Tree(f).Handle   ' a tree raises AfterSelect once it has its window
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        ' nodes(1).Nodes(0) is the device node the delete job acts on.
        Tree(f).SelectedNode = nodes(1).Nodes(0)

        ' An empty script: it only answers the confirmation boxes Yes.
        Call New Script().Play(Sub() Run(f, "OnDeleteDeviceClick", Nothing, EventArgs.Empty))

        Assert.Null(f.daoDev.getItemByMac(M))
        Assert.Null(f.daoBankCurr.getItemByMacBank(M, 1))
        ' The device's node went from both top nodes.
        Assert.Equal({0, 0}, {nodes(0).Nodes.Count, nodes(1).Nodes.Count})
    End Sub

    <Fact>
    Public Sub DeleteBank_ItsRowsAndNodesGo_TheDeviceStays()
        Const M As String = "00:0A:0B:0C:03:49"
        Dim f As MainForm = NewMainForm()
        ForDelete(f)
        NewDevice(f, M, "127.0.3.49", "g1")
        NewBank(f, M, 1)
        ' Two banks, so deleting bank 1 leaves one behind.
        NewBank(f, M, 2)
        Dim nodes As TreeNodeCollection = Tree(f).Nodes
        For Each g As String In {"All", "g1"}
            Dim dn As TreeNode = nodes.Add(g).Nodes.Add("127.0.3.49")
            ' The same device under All and g1, each with Bank1 and Bank2 child nodes.
            dn.Nodes.Add("Bank1") : dn.Nodes.Add("Bank2")
        Next
        Tree(f).SelectedNode = nodes(1).Nodes(0).Nodes(0)
        ' The form's current device and bank describe the selected Bank1 node.
        f.cur_mac = M : f.cur_ip = "127.0.3.49" : f.cur_pdu = "Bank1" : f.cur_pdu_bank = 1

        Call New Script().Play(Sub() Run(f, "OnDeletePduClick", Nothing, EventArgs.Empty))

        Assert.Null(f.daoBankCurr.getItemByMacBank(M, 1))
        Assert.NotNull(f.daoBankCurr.getItemByMacBank(M, 2))
        Assert.NotNull(f.daoDev.getItemByMac(M))
        For Each g As TreeNode In nodes
            ' Under both groups the device node keeps only Bank2.
            Assert.Equal({"Bank2"}, (From n As TreeNode In g.Nodes(0).Nodes Select n.Text).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub ForcePoll_SetsTheDevicesFlag()
        Const M As String = "00:0A:0B:0C:03:50"
        Dim f As MainForm = NewMainForm()
        NewDevice(f, M, "127.0.3.50", "g1")
        ' The device node under g1 is selected before the job runs.
        Tree(f).SelectedNode = Tree(f).Nodes.Add("g1").Nodes.Add("127.0.3.50")

        ' Any box the job raises is answered Yes by the empty script.
        Call New Script().Play(Sub() Run(f, "ForceUpdateDevice", Nothing, EventArgs.Empty))

        Assert.Equal(1, f.daoDev.getItemByMac(M).getForceUpdate())
    End Sub

End Class
