Imports System.Data.Odbc
Imports System.Reflection
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports PDU
Imports UtilLib
Imports Xunit

''' <summary>
''' MainForm's views on a MainForm built by its own constructor, its DAOs on the database
''' pdutest_views (the wizard's schema) holding what the service writes: tree selection to view,
''' the range chosen for a chart, a page step of the data log, a report's order.
''' </summary>
Public Class PduViewTests
    Implements IDisposable
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private ReadOnly db As New OdbcConnectionWrapper
    Private ReadOnly f As MainForm

    Public Sub New()
        DaoDb.Create(db, "pdutest_views")
        f = WiredMainForm(db)
        ' The bank history log's table name is hidden text: the log is read from the history table,
        ' which has the same columns.
        GetType(DaoBankCAHistory).GetField("tablename", Flags).SetValue(f.daoCaBankHistLog, "bank_ca_history")
    End Sub

    ''' <summary>
    ''' A MainForm built by its own constructor (its handlers attached as the program attaches
    ''' them), every DAO of it on db as OnFormLoad makes them, logged in as root.
    ''' </summary>
    Friend Shared Function WiredMainForm(ByVal db As OdbcConnectionWrapper) As MainForm
        Dim f As New MainForm()
        For Each fi As FieldInfo In GetType(MainForm).GetFields(BindingFlags.Public Or BindingFlags.Instance)
            If fi.FieldType.Namespace = "DbDao" AndAlso fi.FieldType.GetMethod("setDB") IsNot Nothing Then
                fi.SetValue(f, Activator.CreateInstance(fi.FieldType))
                fi.FieldType.GetMethod("setDB").Invoke(fi.GetValue(f), New Object() {db, False})
            End If
        Next
        f.myname = "root"
        f.grpAllDevices = "All"
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Connection.Close()
    End Sub

    Private Function C(ByVal name As String) As Object
        Return GetType(MainForm).GetProperty(name, Flags Or BindingFlags.IgnoreCase).GetValue(f, Nothing)
    End Function

    Private Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(MainForm).GetMethod(name, Flags).Invoke(f, args)
    End Function

    ''' <summary>A device with one bank per current given (0.1 A), banks named B1, B2 ...</summary>
    Private Sub AddDevice(ByVal mac As String, ByVal ip As String, ByVal group As String, ParamArray currents() As Integer)
        Dim d As Device = f.daoDev.newDevice()
        d.setMac(mac) : d.setIp(ip) : d.setGroupname(group) : d.setStatus("N") : d.setHostname("pdu")
        f.daoDev.persist(d)
        For b As Integer = 1 To currents.Length
            Dim bc As New BankCurrent
            bc.setMac(mac) : bc.setBank(b) : bc.setTimeStamp(Now) : bc.setBankCurrent(currents(b - 1)) : bc.setBankIdentify("B" & b)
            bc.setBankStatus("N") : bc.setBankModelName("m") : bc.setBankModelNo("n")
            f.daoBankCurr.persist(bc)
        Next
    End Sub

    Private Sub AddHistory(ByVal mac As String, ByVal stamp As Date, ByVal current As Integer)
        Dim h As New BankCAHistory
        h.setMac(mac) : h.setBank(1) : h.setTimeStamp(stamp) : h.setBankCurrent(current)
        f.daoCaBankHistLog.persist(h)
    End Sub

    <Fact>
    Public Sub TreeSelection_EachLevel_BecomesTheSelectionAndShowsItsView()
        AddDevice("00:11:22:33:77:01", "127.0.3.71", "Rack A", 52, 30)
        AddDevice("00:11:22:33:77:02", "127.0.3.72", "Rack B", 20)
        Dim tree As TreeView = C("NavigationTree")
        Run("BuildDeviceTree", f.daoDev.items(), New ArrayList, tree)
        Dim h As IntPtr = tree.Handle   ' a tree raises AfterSelect once it has its window
        Dim tabs As TabControl = C("MainTabs")
        tabs.SelectedTab = C("TabPage1")
        Dim rackA As TreeNode = tree.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Rack A")

        tree.SelectedNode = rackA.Nodes(0)
        Assert.Equal({1, -1}, {f.cur_nodelevel, f.cur_pdu_bank})
        Assert.Equal({"00:11:22:33:77:01", "127.0.3.71", "Rack A"}, {f.cur_mac, f.cur_ip, f.cur_groupname})
        Assert.Same(C("OverviewTab"), tabs.SelectedTab)
        Assert.Equal(2, CType(C("GetDataGridView45"), DataGridView).Rows.Count)

        tree.SelectedNode = rackA.Nodes(0).Nodes(1)
        Assert.Equal({2, 2}, {f.cur_nodelevel, f.cur_pdu_bank})
        Assert.Equal("Bank2:B2/", f.cur_pdu)
        Assert.Same(C("TabPage12"), tabs.SelectedTab)
        Assert.Equal("B2", CType(C("Label38"), Label).Text)

        ' A click on the group, as Mono's tree takes it: a group chosen by the user lets go of the
        ' device (one selected from code keeps it for the delete).
        Dim rackB As TreeNode = tree.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Rack B")
        Dim at As New MouseEventArgs(MouseButtons.Left, 1, rackB.Bounds.X + 2, rackB.Bounds.Y + 2, 0)
        For Each m As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(m, Flags).Invoke(tree, {at})
        Next
        Assert.Equal(0, f.cur_nodelevel)
        Assert.Equal("Rack B", f.cur_groupname)
        Assert.Null(f.cur_mac)
        Assert.Same(C("DetailsTab"), tabs.SelectedTab)
        Dim grid As DataGridView = C("PagesGrid")
        Assert.Equal("127.0.3.72", grid.Rows.Cast(Of DataGridViewRow).Single().Cells(2).Value)
    End Sub

    <Fact>
    Public Sub BankChart_MonthChosen_SpansThatMonthWithItsReadings()
        Const M As String = "00:11:22:33:77:03"
        AddDevice(M, "127.0.3.73", "Rack A", 52)
        AddHistory(M, New Date(2024, 2, 10, 10, 0, 0), 100)
        AddHistory(M, New Date(2024, 2, 10, 10, 1, 0), 120)
        AddHistory(M, New Date(2024, 3, 1, 0, 0, 1), 900)
        CType(C("GetComboBoxSlot41"), ComboBox).SelectedIndex = 0   ' current
        f.cur_mac = M : f.cur_pdu_bank = 1
        CType(C("GetRadioButton27"), RadioButton).Checked = True
        CType(C("GetDateTimePicker24"), DateTimePicker).Value = New Date(2024, 2, 20)

        Run("ApplySelectedDateRange")
        Dim pane As ZedGraph.GraphPane = CType(C("GetZedGraphControlSlot26"), ZedGraph.ZedGraphControl).GraphPane
        Assert.Equal(New Date(2024, 2, 1).ToOADate(), pane.XAxis.Scale.Min)
        Assert.Equal(New Date(2024, 2, 29, 23, 59, 59).ToOADate(), pane.XAxis.Scale.Max)
        ' The two readings of the month, held at zero up to them and after them.
        Dim ys As New List(Of Double)
        For i As Integer = 0 To pane.CurveList(0).Points.Count - 1
            ys.Add(pane.CurveList(0).Points(i).Y)
        Next
        Assert.Equal(New Double() {0, 0, 10, 12, 0, 0}, ys.ToArray())

        ' Every gap of more than three minutes drops to zero, one a whole hour long too.
        AddHistory(M, New Date(2024, 2, 10, 10, 30, 0), 130)
        AddHistory(M, New Date(2024, 2, 10, 11, 30, 0), 140)
        Run("ApplySelectedDateRange")
        pane = CType(C("GetZedGraphControlSlot26"), ZedGraph.ZedGraphControl).GraphPane
        ys.Clear()
        For i As Integer = 0 To pane.CurveList(0).Points.Count - 1
            ys.Add(pane.CurveList(0).Points(i).Y)
        Next
        Assert.Equal(New Double() {0, 0, 10, 12, 0, 0, 13, 0, 0, 14, 0, 0}, ys.ToArray())
    End Sub

    <Fact>
    Public Sub DataLog_PageSteps_ShowThatPageOfTheNewestReadings()
        Const M As String = "00:11:22:33:77:04"
        AddDevice(M, "127.0.3.74", "Rack A", 52)
        For i As Integer = 0 To 11
            AddHistory(M, New Date(2024, 3, 5, 10, i, 0), i * 10)
        Next
        f.cur_nodelevel = 1 : f.cur_mac = M
        CType(C("DateTimePicker7"), DateTimePicker).Value = New Date(2024, 3, 5)
        CType(C("GetNumericUpDown5"), NumericUpDown).Value = 5
        Run("update_dev_log", M, True)

        Dim grid As DataGridView = C("EntriesGrid")
        Dim label As Label = C("GetLabel8")
        Dim stepTo = Sub(op As Integer)
                         Dim mi As MethodInfo = GetType(MainForm).GetMethod("StepDataLogPage", Flags)
                         mi.Invoke(f, New Object() {[Enum].ToObject(mi.GetParameters()(0).ParameterType, op)})
                     End Sub
        Dim first = Function() CStr(grid.Rows(0).Cells(3).Value)
        Dim A = Function(x As Double) x.ToString("f1")
        Assert.Equal({"1/3", A(11)}, {label.Text, first()})
        stepTo(3)   ' next
        Assert.Equal({"2/3", A(6)}, {label.Text, first()})
        stepTo(4)   ' last
        Assert.Equal({"3/3", A(1)}, {label.Text, first()})
        Assert.Equal(2, grid.Rows.Count)
        stepTo(3)   ' no page after the last
        Assert.Equal("3/3", label.Text)
        stepTo(2)   ' previous
        Assert.Equal("2/3", label.Text)
        stepTo(1)   ' first
        Assert.Equal({"1/3", A(11)}, {label.Text, first()})
    End Sub

    <Fact>
    Public Sub Report_HighestAndLowestCurrent_RankTheTopFive()
        Dim currents() As Integer = {30, 70, 10, 50, 60, 20}
        For i As Integer = 1 To 6
            AddDevice("00:11:22:33:77:1" & i, "127.0.3.8" & i, "Rack A", currents(i - 1))
        Next
        CType(C("GetComboBoxSlot24"), ComboBox).SelectedIndex = 0   ' top 5
        Dim pane As ZedGraph.GraphPane = CType(C("GetZedGraphControlSlot27"), ZedGraph.ZedGraphControl).GraphPane

        CType(C("GetRadioButtonSlot21"), RadioButton).Checked = True
        Run("plot_group_log", "All", True)
        Assert.Equal({"127.0.3.82", "127.0.3.85", "127.0.3.84", "127.0.3.81", "127.0.3.86"}, pane.XAxis.Scale.TextLabels)
        Assert.Equal(7.0, pane.CurveList(0).Points(0).Y, 3)

        CType(C("GetRadioButtonSlot15"), RadioButton).Checked = True
        Run("plot_group_log", "All", True)
        Assert.Equal({"127.0.3.83", "127.0.3.86", "127.0.3.81", "127.0.3.84", "127.0.3.85"}, pane.XAxis.Scale.TextLabels)
    End Sub
End Class
