Imports System.Data.Odbc
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BaseClasses
Imports DbDao
Imports PDU
Imports UtilLib
Imports Xunit

''' <summary>
''' The start of the GUI: MainForm's own OnFormLoad run against the database pdutest_start (the
''' wizard's schema) with a settings file of the test's own. A timer answers the dialogs it opens
''' and notes which opened; the login is cancelled, so the start ends there.
''' </summary>
Public Class PduStartTests
    Implements IDisposable
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' An unset variable gives Nothing, which String.Format in StartWith writes as empty text into
    ''' the settings file.
    ''' </summary>
    Private ReadOnly host As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_HOST")
    Private ReadOnly user As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_USER")
    Private ReadOnly pass As String = Environment.GetEnvironmentVariable("PDU_TEST_DB_PASSWORD")
    ''' <summary>
    ''' xUnit makes a new instance per test, so the constructor creates pdutest_start and Dispose
    ''' closes the connection around each test.
    ''' </summary>
    Private ReadOnly db As New OdbcConnectionWrapper

    Public Sub New()
        DaoDb.Create(db, "pdutest_start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Connection.Close()
    End Sub

    ''' <summary>
    ''' Runs OnFormLoad with settings for pdutest_start and the given password. Message boxes get
    ''' the answers in turn (then OK), the database settings dialog and the login are cancelled.
    ''' Gives the dialogs seen, the login as "Login:Open" or "Login:Closed" by the connection then.
    ''' </summary>
    Private Function StartWith(ByVal f As MainForm, ByVal pwd As String, ParamArray answers() As DialogResult) As List(Of String)
        Dim ini As String = Path.Combine(Path.GetTempPath(), "pdutest_start.ini")
        ' Lines are joined with CRLF under a [database] section; only the password differs from
        ' test to test.
        File.WriteAllText(ini, String.Format("[database]{0}DbType=MySQL{0}DbHost={1}{0}DbDatabase=pdutest_start{0}DbUsername={2}{0}DbPassword={3}{0}",
                                             vbCrLf, host, user, pwd))
        ' Set before OnFormLoad runs, so the load reads this file.
        f._sysConfig = New SysConfig.SysConfig(ini)
        Dim seen As New List(Of String)
        Dim n As Integer = 0
        ' A Windows Forms timer ticks on this thread; a modal dialog shown by OnFormLoad keeps
        ' pumping its messages, so the handler runs while the load is blocked in that dialog.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms
                                       ' Only this thread's dialogs: test classes run side by side.
                                       If Not o.Visible Or o.InvokeRequired Then Continue For
                                       ' Dialogs are told apart by class name; setting
                                       ' DialogResult on a modal form closes it.
                                       Select Case o.GetType().Name
                                           Case "MessageBoxForm"
                                               seen.Add("MessageBox")
                                               ' The nth message box gets answers(n) and any later
                                               ' one gets OK: with answers {Yes}, the first box
                                               ' gets Yes and the second gets OK.
                                               o.DialogResult = If(n < answers.Length, answers(n), DialogResult.OK)
                                               n += 1
                                           Case "Login"
                                               ' The state is read while the login is showing, so a
                                               ' test can tell whether the connection was open
                                               ' before the login was asked for.
                                               seen.Add("Login:" & f._dbConnection.State.ToString())
                                               o.DialogResult = DialogResult.Cancel
                                           Case "DbSettingDlg"
                                               seen.Add("DbSettingDlg")
                                               o.DialogResult = DialogResult.Cancel
                                           Case Else
                                               Continue For
                                       End Select
                                       ' One dialog is answered per tick; a following one waits
                                       ' for the next tick, 200 ms later.
                                       Exit For
                                   Next
                               End Sub
            t.Start()
            ' OnFormLoad is invoked with the form as sender and returns only after its dialogs are
            ' closed; the timer is disposed when Using ends.
            GetType(MainForm).GetMethod("OnFormLoad", Flags).Invoke(f, New Object() {f, EventArgs.Empty})
        End Using
        File.Delete(ini)
        Return seen
    End Function

    <Fact>
    Public Sub Connect_GoodSettings_PassTheVersionCheckAndAskForTheLogin()
        Dim f As New MainForm()
        Dim seen As List(Of String) = StartWith(f, pass)
        ' The cancelled login gives its message and ends the start.
        Assert.Equal(New String() {"Login:Open", "MessageBox"}, seen.ToArray())
        Assert.True(f.daoDbInfo.checkDbVersioin())
        ' The cancelled login ends the start before daoDev is created.
        Assert.Null(f.daoDev)
    End Sub

    <Fact>
    Public Sub Connect_BadSettings_OffersTheSettingsDialogAndEndsWhenItIsCancelled()
        Dim f As New MainForm()
        ' The wrong password makes the connection fail; answering Yes to its message opens
        ' DbSettingDlg, and cancelling that gives a second message box, answered OK.
        Dim seen As List(Of String) = StartWith(f, pass & "-wrong", DialogResult.Yes)
        Assert.Equal(New String() {"MessageBox", "DbSettingDlg", "MessageBox"}, seen.ToArray())
        Assert.NotEqual(ConnectionState.Open, f._dbConnection.State)
        ' The connection never opened, so daoDbInfo stays Nothing.
        Assert.Null(f.daoDbInfo)
    End Sub

    <Fact>
    Public Sub VersionCheck_OtherSchemaVersion_EndsBeforeTheLogin()
        ' With a schema version that checkDbVersioin does not accept, it returns False, and its
        ' message box ends the start before daoUser is made.
        DaoDb.Exec(db.Connection, "UPDATE DatabaseInfo SET dbVersion = '1.5.64'")
        Dim f As New MainForm()
        Dim seen As List(Of String) = StartWith(f, pass)
        Assert.Equal(New String() {"MessageBox"}, seen.ToArray())
        Assert.False(f.daoDbInfo.checkDbVersioin())
        Assert.Null(f.daoUser)
    End Sub

    <Fact>
    Public Sub DeviceTree_AllDevicesFirst_ThenEachVisibleGroupWithItsDevicesAndBanks()
        Dim f As New MainForm()
        ' Each DAO is set on the shared connection without running OnFormLoad.
        f.daoDev = New DaoDevice() : f.daoDev.setDB(db, False)
        f.daoGroup = New DaoGroup() : f.daoGroup.setDB(db, False)
        f.daoBankCurr = New DaoBankCurrent() : f.daoBankCurr.setDB(db, False)
        For Each v As String() In {New String() {"00:11:22:33:66:01", "127.0.3.21", "Rack A"},
                                   New String() {"00:11:22:33:66:02", "127.0.3.22", "Rack B"}}
            Dim d As Device = f.daoDev.newDevice()
            d.setMac(v(0)) : d.setIp(v(1)) : d.setGroupname(v(2)) : d.setStatus("N")
            f.daoDev.persist(d)
            Dim b As New BankCurrent
            ' Each device gets one bank with status W, whose icon the test expects to be 1.
            b.setMac(v(0)) : b.setBank(1) : b.setTimeStamp(Now) : b.setBankIdentify("Left") : b.setBankStatus("W")
            b.setBankModelName("m") : b.setBankModelNo("n")
            f.daoBankCurr.persist(b)
        Next
        ' A user who may see Rack A and the empty Rack C; the groups as the caller passes them.
        f.myname = "operator"
        ' Rack B is not in the permission table, so it is left out of the tree, and Rack C, which
        ' holds no device, appears without children.
        f.mypermhs = New Hashtable From {{"Rack A", 1}, {"Rack C", 2}}
        f.grpAllDevices = "All"
        Dim grps As New ArrayList
        For Each name As String In {"Rack A", "Rack B", "Rack C"}
            Dim g As New Group
            g.setGroupname(name)
            grps.Add(g)
        Next

        Dim tree As TreeView = CType(GetType(MainForm).GetProperty("NavigationTree", Flags).GetValue(f, Nothing), TreeView)
        ' The comparer is given the same all-devices name as grpAllDevices.
        tree.TreeViewNodeSorter = New MainForm.AllDevicesFirstComparer With {.AllDevicesName = "All"}
        GetType(MainForm).GetMethod("BuildDeviceTree", Flags).Invoke(f, New Object() {f.daoDev.items(), grps, tree})

        Assert.Equal(New String() {"All", "Rack A", "Rack C"}, tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        For Each g As TreeNode In {tree.Nodes(0), tree.Nodes(1)}
            Assert.Equal(0, g.ImageIndex)
            Assert.Equal("127.0.3.21", g.Nodes.Cast(Of TreeNode).Single().Text)
            Assert.Equal("Bank1:Left/", g.Nodes(0).Nodes.Cast(Of TreeNode).Single().Text)
            Assert.Equal(1, g.Nodes(0).Nodes(0).ImageIndex)
        Next
        ' An empty group shows icon 3.
        Assert.Equal(3, tree.Nodes(2).ImageIndex)
        Assert.Equal(0, tree.Nodes(2).Nodes.Count)
    End Sub
End Class
