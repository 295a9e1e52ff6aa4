Imports System.Data.Odbc
Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.Serialization
Imports BaseClasses
Imports DbDao
Imports UtilLib
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The easy-mode energy fallback reads a bank's voltage through MainForm.getPduAtsVoltage, from the
''' BankCurrents row of that mac and bank (database pdutest_pdu_easy, the wizard's schema).
''' </summary>
Public Class PduEasyModeTests

    ''' <summary>
    ''' Persists one bank row for bank 2 at 231 V, then checks that the lookup returns that voltage
    ''' for the matching mac and bank, and 0 for bank 1 of the same mac, which has no row.
    ''' </summary>
    <Fact>
    Public Sub PduAtsVoltage_IsTheVoltageOfTheBankRow_ZeroWithoutOne()
        Dim db As New OdbcConnectionWrapper
        DaoDb.Create(db, "pdutest_pdu_easy")

        Dim dao As New DaoBankCurrent
        dao.setDB(db, False)
        Dim b As New BankCurrent
        b.setMac("00:11:22:33:55:01") : b.setBank(2) : b.setTimeStamp(Now) : b.setBankVoltage(231)
        b.setBankModelName("m") : b.setBankModelNo("n") : b.setBankIdentify("i") : b.setBankStatus("N")
        Assert.True(dao.persist(b) > 0)

        ' The form's designer needs its resources; the method reads only the DAO.
        Dim main As PDU.MainForm = CType(FormatterServices.GetUninitializedObject(GetType(PDU.MainForm)), PDU.MainForm)
        main.daoBankCurr = dao
        Assert.Equal(231, main.getPduAtsVoltage("00:11:22:33:55:01", 2))
        ' Bank 1 was never persisted, so the expected 0 is the no-row result rather than a stored
        ' voltage.
        Assert.Equal(0, main.getPduAtsVoltage("00:11:22:33:55:01", 1))
        ' The connection that the DAO reads through is closed only after both lookups have run.
        db.Connection.Close()
    End Sub

End Class

''' <summary>
''' Easy mode's jobs through EasyModeForm's own handlers, on a MainForm whose designer has not run
''' (only the DAOs and state easy mode reads are set), against the database pdutest_easymode with
''' two devices as the service writes them. DaoGroup.items() fails on its hidden SQL, so the group
''' list is filled here; the form is not shown, so its Load handler is called.
''' </summary>
Public Class PduEasyModeJobTests
    Implements IDisposable
    ''' <summary>
    ''' The controls, fields and handlers are reached by reflection, so non-public members must be
    ''' searched; IgnoreCase lets a name match whatever casing the member was declared with.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
    Private ReadOnly main As PDU.MainForm
    Private ReadOnly f As PDU.EasyModeForm

    Public Sub New()
        ' Removing any Windows Forms synchronization context and turning off AutoInstall keeps the
        ' form's construction from installing one on the test thread.
        If TypeOf Threading.SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then WindowsFormsSynchronizationContext.Uninstall()
        WindowsFormsSynchronizationContext.AutoInstall = False
        Dim db As New OdbcConnectionWrapper
        DaoDb.Create(db, "pdutest_easymode")

        ' Creates MainForm without running any constructor, so no designer code or resources load;
        ' any field not set by hand below stays Nothing.
        main = CType(FormatterServices.GetUninitializedObject(GetType(PDU.MainForm)), PDU.MainForm)
        ' The object was never constructed, so its finalizer is suppressed and will not run on it.
        GC.SuppressFinalize(main)
        ' Every DAO gets the same connection, so rows persisted through one are visible to reads
        ' through the others.
        main.daoDev = New DaoDevice : main.daoDev.setDB(db, False)
        main.daoGroup = New DaoGroup : main.daoGroup.setDB(db, False)
        main.daoBankCurr = New DaoBankCurrent : main.daoBankCurr.setDB(db, False)
        main.daoEventLog = New DaoEventLog : main.daoEventLog.setDB(db, False)
        main._atsInfoDao = New DaoAtsInfo : main._atsInfoDao.setDB(db, False)
        main.daoCaBankRes = New DaoBankCAResult : main.daoCaBankRes.setDB(db, False)
        main.daoCaBankHistLog = New DaoBankCAHistoryLog : main.daoCaBankHistLog.setDB(db, False)
        main._sysConfig = New SysConfig.SysConfig
        ' EUR is the text the start test expects in the gauge caption.
        main._sysConfig.setCurrency("EUR")
        main.myname = "admin"
        main.mypermhs = New Hashtable
        ' No bank is valid at -1; the bank button test expects 2 after its click.
        main.cur_pdu_bank = -1

        ' 127.0.3.60 in Rack A (25 C, 40 %rH, 8.2 A) and 127.0.3.61 in Rack B (31 C, over its 30 C
        ' limit), each with banks 1 and 2; one event on bank 2 of the first.
        For n As Integer = 60 To 61
            ' Mac and IP end in n. Device .61 has temperature 31 against a high limit of 30, which
            ' turns its sensor button yellow in the group test.
            Dim d As Device = main.daoDev.newDevice()
            d.setMac("00:0A:0B:0C:03:" & n) : d.setIp("127.0.3." & n) : d.setGroupname(If(n = 60, "Rack A", "Rack B"))
            d.setStatus("N") : d.setTemperature(If(n = 60, 25, 31)) : d.setHumidity(40) : d.setTempHigh(30) : d.setHumiHigh(50)
            ' The power test reads 82 as 8.2 A, so 220 V times 8.2 A gives 1804.
            d.setTotalCurrent(82)
            main.daoDev.persist(d)
            For bank As Integer = 1 To 2
                Dim b As New BankCurrent
                b.setMac(d.getMac) : b.setBank(bank) : b.setTimeStamp(Now) : b.setBankCurrent(If(bank = 1, 52, 30))
                ' Limits and current are in tenths of amperes. For bank 2 with "PB/20/8", the
                ' gauge gets scale 20, warning 90 as 9, critical 120 as 12 and current 30 as 3.
                b.setBankWarning(If(bank = 1, 100, 90)) : b.setBankCritical(If(bank = 1, 150, 120)) : b.setBankVoltage(220)
                b.setBankModelName("PDU") : b.setBankModelNo(If(bank = 1, "PA/16/8", "PB/20/8"))
                b.setBankIdentify(If(bank = 1, "Left", "Right")) : b.setBankStatus("N")
                main.daoBankCurr.persist(b)
            Next
        Next
        ' The only event is on bank 2 of the first device, so the grid shows it once that bank is
        ' chosen.
        Dim ev As New BaseClasses.EventLog
        ev.setMac("00:0A:0B:0C:03:60") : ev.setIp("127.0.3.60") : ev.setHostname("pdu") : ev.setBank(2) : ev.setPlug(0)
        ev.setTimeStamp(Now) : ev.setDescription("bank 2 overload") : ev.setCurrent(130) : ev.setEventType(1)
        main.daoEventLog.persist(ev)

        f = New PDU.EasyModeForm()
        f.Initial(main)
        Run(f, "InitializeView", Nothing, EventArgs.Empty)
        ' With the timer off, no tick refreshes the lists while a test checks them.
        Ctl(Of System.Windows.Forms.Timer)(f, "RefreshTimer").Enabled = False
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a new form from the
    ''' constructor, and that form is disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The shared overload takes the form explicitly, so the timer test can read controls of its
    ''' second form.
    ''' </summary>
    Private Shared Function Ctl(Of T)(ByVal o As PDU.EasyModeForm, ByVal name As String) As T
        Return CType(GetType(PDU.EasyModeForm).GetProperty(name, Flags).GetValue(o, Nothing), T)
    End Function

    Private Function Ctl(Of T)(ByVal name As String) As T
        Return Ctl(Of T)(f, name)
    End Function

    ''' <summary>
    ''' Reads a private field, such as the gauge values, that no control exposes.
    ''' </summary>
    Private Function Field(ByVal name As String) As Object
        Return GetType(PDU.EasyModeForm).GetField(name, Flags).GetValue(f)
    End Function

    ''' <summary>
    ''' Passes args to the handler as its parameters, normally a sender and EventArgs.Empty.
    ''' </summary>
    Private Shared Function Run(ByVal o As PDU.EasyModeForm, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(PDU.EasyModeForm).GetMethod(name, Flags).Invoke(o, args)
    End Function

    ''' <summary>
    ''' A group is added only if absent. Setting SelectedItem raises the combo's selection change,
    ''' and the form's handler then fills the device list.
    ''' </summary>
    Private Sub ChooseGroup(ByVal group As String)
        Dim groups As ComboBox = Ctl(Of ComboBox)("ComboBox2")
        If Not groups.Items.Contains(group) Then groups.Items.Add(group)
        groups.SelectedItem = group
    End Sub

    <Fact>
    Public Sub Start_ShowsTheCurrencyAndTheChartOfTheChosenPeriod()
        Assert.Equal("EUR", Ctl(Of Label)("GaugeCaptionLabel").Text)
        ' At start the period field follows the period combo's index.
        Assert.Equal(Ctl(Of ComboBox)("LanguageComboBox").SelectedIndex, CInt(Field("_selectedPeriod")))
    End Sub

    <Fact>
    Public Sub GroupAndDevice_ShowItsBanksSensorsAndLink()
        ChooseGroup("Rack A")
        ' Rack A holds one device. Choosing the group also selects that device and sets cur_mac
        ' and cur_groupname.
        Assert.Equal(New Object() {"127.0.3.60"}, Ctl(Of ComboBox)("ComboBox1").Items.Cast(Of Object).ToArray())
        Assert.Equal("00:0A:0B:0C:03:60", main.cur_mac)
        Assert.Equal("Rack A", main.cur_groupname)
        Dim link As LinkLabel = Ctl(Of LinkLabel)("LinkLabel1")
        Assert.Equal("127.0.3.60", link.Text)
        Assert.Contains("127.0.3.60", CStr(link.Links(0).LinkData))
        ' Bank n is Button(9 - n): banks 1 and 2 are there, bank 3 is not.
        Assert.True(Ctl(Of Button)("Button8").Enabled And Ctl(Of Button)("Button7").Enabled)
        Assert.False(Ctl(Of Button)("Button6").Enabled)
        Assert.Equal("Left", Ctl(Of Label)("Label1").Text)
        ' Button12 is the temperature button. It is LawnGreen for 25 C, under the 30 C limit, and
        ' Yellow for Rack B's 31 C.
        Assert.Equal(Color.LawnGreen, Ctl(Of Button)("Button12").BackColor)

        ChooseGroup("Rack B")
        Assert.Equal("127.0.3.61", Ctl(Of ComboBox)("ComboBox1").SelectedItem)
        Assert.Equal(Color.Yellow, Ctl(Of Button)("Button12").BackColor)
    End Sub

    <Fact>
    Public Sub BankButton_ShowsThatBanksGaugeEventsAndChart()
        ChooseGroup("Rack A")
        ' By the Button(9 - n) rule, Button7 is bank 2.
        Run(f, "OnBankButtonClicked", Ctl(Of Button)("Button7"), EventArgs.Empty)
        Assert.Equal(2, main.cur_pdu_bank)
        Assert.Equal("Right", Ctl(Of Label)("Label1").Text)
        Assert.Equal("PB/20/8", Ctl(Of Label)("Label2").Text)
        ' Gauge: the model's second field is the scale, then the limits and the current in amperes.
        Assert.Equal(New Single() {20, 9, 12, 3}, {CSng(Field("_fontSizeLarge")), CSng(Field("_fontSizeMedium")), CSng(Field("_fontSizeSmall")), CSng(Field("_baseValue"))})
        Assert.NotNull(Ctl(Of PictureBox)("PictureBox1").Image)
        ' Column 1 of the first grid row holds the event description.
        Assert.Equal("bank 2 overload", Ctl(Of DataGridView)("DataGridView1").Rows(0).Cells(1).Value)
        ' The chosen bank's chart holds a single curve.
        Assert.Equal(1, Ctl(Of ZedGraph.ZedGraphControl)("ZedGraphControl1").GraphPane.CurveList.Count)
    End Sub

    <Fact>
    Public Sub SensorAndPowerButtons_DrawTheDevicesReadings()
        ChooseGroup("Rack A")
        Run(f, "UpdateEnvironmentGauge", Ctl(Of Button)("Button12"), EventArgs.Empty)
        ' For temperature, the base value is the reading of 25 and the small size holds the 30 C
        ' limit.
        Assert.Equal(25.0F, CSng(Field("_baseValue")))
        Assert.Equal(30.0F, CSng(Field("_fontSizeSmall")))
        ' "n1" follows the current culture, so the expected decimal separator is not hard-coded.
        Assert.Equal(25.0F.ToString("n1") & "°C", Ctl(Of Label)("LoadGaugeLabel").Text)
        Run(f, "UpdateEnvironmentGauge", Ctl(Of Button)("Button11"), EventArgs.Empty)
        Assert.Equal(40.0F, CSng(Field("_baseValue")))
        ' No power reading: bank 1's 220 V times the device's 8.2 A.
        Run(f, "UpdatePowerDisplay", Ctl(Of Button)("Button10"), EventArgs.Empty)
        Assert.Equal(1804.0F, CSng(Field("_fontSizeMedium")))
        ' No kWh voltage: bank 1's voltage.
        Run(f, "UpdatePowerGauge", Ctl(Of Button)("Button9"), EventArgs.Empty)
        Assert.Equal(220.0F, CSng(Field("_fontSizeMedium")))
        ' The gauge image is redrawn after the power gauge update.
        Assert.NotNull(Ctl(Of PictureBox)("PictureBox1").Image)
    End Sub

    <Fact>
    Public Sub StateList_ChoosesItsDeviceInTheGroupAndDeviceLists()
        ChooseGroup("Rack A")
        ' Choosing both groups puts both in the group list, so the state list can switch to Rack
        ' B.
        ChooseGroup("Rack B")
        Dim list As ComboBox = Ctl(Of ComboBox)("ThemeComboBox")
        list.Items.Clear()
        ' Index 1 is an IP entry. Selecting it selects that device's group and the device itself.
        list.Items.AddRange(New Object() {"Normal (1", "127.0.3.61"})
        list.SelectedIndex = 1
        Assert.Equal("Rack B", Ctl(Of ComboBox)("ComboBox2").SelectedItem)
        Assert.Equal("127.0.3.61", Ctl(Of ComboBox)("ComboBox1").SelectedItem)
        Assert.Equal("00:0A:0B:0C:03:61", main.cur_mac)
        ' After acting on the choice, the list goes back to index 0.
        Assert.Equal(0, list.SelectedIndex)
    End Sub

    <Fact>
    Public Sub PeriodAndDates_RedrawTheChartOverTheRange()
        ChooseGroup("Rack A")
        Ctl(Of ComboBox)("LanguageComboBox").SelectedIndex = 2
        Assert.Equal(2, CInt(Field("_selectedPeriod")))
        ' DateTimePicker2 sets the range start. The scale minimum is midnight of that day, and the
        ' maximum is the last second of today.
        Ctl(Of DateTimePicker)("DateTimePicker2").Value = Today.AddDays(-1)
        Dim scale As ZedGraph.Scale = Ctl(Of ZedGraph.ZedGraphControl)("ZedGraphControl1").GraphPane.XAxis.Scale
        ' OADate values are compared to six decimal places.
        Assert.Equal(Today.AddDays(-1).ToOADate(), scale.Min, 6)
        Assert.Equal(Today.AddDays(1).AddSeconds(-1).ToOADate(), scale.Max, 6)
    End Sub

    <Fact>
    Public Sub Timer_RefreshesTheStateListsOnlyWhenNotHeld()
        ' This form gets Initial but not InitializeView, so its mode list starts empty.
        Dim fresh As New PDU.EasyModeForm()
        fresh.Initial(main)
        fresh.disableTick()
        ' With ticks disabled, OnTick adds nothing. After enableTick, the same call adds one
        ' entry.
        Run(fresh, "OnTick", Nothing, EventArgs.Empty)
        Assert.Equal(0, Ctl(Of ComboBox)(fresh, "ModeComboBox").Items.Count)
        fresh.enableTick()
        Run(fresh, "OnTick", Nothing, EventArgs.Empty)
        Assert.Equal(1, Ctl(Of ComboBox)(fresh, "ModeComboBox").Items.Count)
        ' The fixture's Dispose handles only f, so this second form is disposed here.
        fresh.Dispose()
    End Sub

End Class
