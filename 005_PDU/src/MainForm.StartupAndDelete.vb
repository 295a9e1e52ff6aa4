' Builds the main window at load, handles deleting devices, banks and groups, and writes bank and
' ATS thresholds over SNMP. Loading runs in a fixed order: resources and translation, settings and
' any first-run prompt, a database driver check, a loop that keeps asking for database settings
' until a connection opens, a schema version check, login, then the data-access objects, the
' device tree, the refresh threads and the easy-mode window. Every data-access object set up here
' is given the same open connection. The cur_* fields that describe the tree selection are read by
' the delete handlers and cleared by them once the tree is updated. Two background threads hand
' tree-status and chart refreshes back to the window's own thread.
Imports System.Globalization
Imports System.Resources
Imports BaseClasses
Imports DbDao
Imports Microsoft.Win32
Imports ServiceCtrl
Imports SnmpProtocol

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each failure path shows a translated message, closes the form and returns at once, so every
    ''' later step may assume that the earlier ones succeeded.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object,
                               ByVal e As System.EventArgs) Handles MyBase.Load


        Dim devs As New ArrayList()
        Dim bConfigChanged As Boolean
        bConfigChanged = False

        Text = ProductName

        ' A failure here is caught and ignored, so SetResource below still runs with whatever the
        ' three fields hold at that point.
        Try
            _resourceManager = New ResourceManager(StringResolver.ResolveString(253114091),
                                             System.Reflection.Assembly.GetExecutingAssembly())
            _currentCulture = CultureInfo.CurrentCulture
            _fallbackCulture = New CultureInfo("en-us")
        Catch ex As Exception
        End Try
        _translation.SetResource(_resourceManager, _currentCulture, _fallbackCulture)
        ' This translated text becomes the name of the group node that lists all devices; the tree
        ' sorter and the delete handlers compare node texts against it.
        grpAllDevices = _translation.LoadResourceString("0")

        _snmpClient.init()
        GetDataGridView23.Rows.Clear()
        ' These settings are read before the first-run check so that the check and the driver test
        ' below see the stored database type.
        _sysConfig.loadAppSettings()

        Dim key As RegistryKey = Nothing
        Try
            ' The key is opened writable (second argument True) so that the TimeSetup flag can be
            ' reset below; a missing key skips the whole first-run step.
            key = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & UtilLib.BranolioUtils.getManufacturer() & "\" & UtilLib.BranolioUtils.getProductName(), True)
            If key IsNot Nothing Then
                Dim fTimeSetup As Integer
                fTimeSetup = key.GetValue("TimeSetup", 0)
                ' A TimeSetup value above zero marks a first run: the user is asked once, the
                ' chosen settings are saved and the flag is set back to 0, so the question does
                ' not come again on the next start.
                If fTimeSetup > 0 Then
                    Dim dlgAns As DialogResult
                    Dim s As String
                    s = _translation.LoadResourceString("16")
                    dlgAns = MessageBox.Show(_translation.LoadResourceString("17").Replace("PRODUCTNAME", ProductName), s, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' Defaults are loaded before the answer is checked, so loadAppSettings(True)
                    ' on the Yes path starts from them, and the No path ends up saving defaults.
                    _sysConfig.loadDefaultAppSettings()
                    If dlgAns = DialogResult.Yes Then
                        _sysConfig.loadAppSettings(True)
                        Dim ansSysConfig As DialogResult
                        ansSysConfig = ShowDbSettings()
                        If ansSysConfig = DialogResult.OK Then
                            ' Recorded so that the service is restarted at the end of loading once
                            ' the new database settings are in place.
                            bConfigChanged = True
                        End If
                    Else
                        _sysConfig.loadDefaultAppSettings()
                    End If
                    _sysConfig.saveAppSettings()
                    key.SetValue("TimeSetup", 0, RegistryValueKind.DWord)
                    ' Reloads the settings just saved, so the values read from here on match what
                    ' is stored.
                    _sysConfig.loadAppSettings()
                End If
                key.Close()
            End If
        Catch ex As Exception
        End Try

        _serviceCtrl.setSysConfig(_sysConfig)

        ' Only MySQL and MSSQL need an ODBC driver. getErrMsg separates a driver that is not
        ' installed (messages 19 and 21) from any other failure (messages 20 and 22).
        If _sysConfig.getDbType() = UtilLib.UtilClass.getDbTypeStr(UtilLib.UtilClass.DB_TYPE.MYSQL) Then
            If Not UtilLib.UtilClass.checkMySQLOdbcDriver() Then
                If UtilLib.UtilClass.getErrMsg() = "ODBC_DRIVER_NOT_INSTALL" Then
                    MsgBox(_translation.LoadResourceString("19"))
                Else
                    MsgBox(_translation.LoadResourceString("20"))
                End If
                Me.Close()
                Return
            End If
        ElseIf _sysConfig.getDbType() = UtilLib.UtilClass.getDbTypeStr(UtilLib.UtilClass.DB_TYPE.MSSQL) Then
            If Not UtilLib.UtilClass.checkMSSQLOdbcDriver() Then
                If UtilLib.UtilClass.getErrMsg() = "ODBC_DRIVER_NOT_INSTALL" Then
                    MsgBox(_translation.LoadResourceString("21"))
                Else
                    MsgBox(_translation.LoadResourceString("22"))
                End If
                Me.Close()
                Return
            End If
        End If

        Dim db As UtilLib.UtilClass.DB_TYPE

        ' Runs until a connection opens. Every other pass either closes the form or opens the
        ' settings dialog and starts again, so the settings are reloaded at the top of each pass.
        While True
            _sysConfig.loadAppSettings(True)
            db = UtilLib.UtilClass.getDbType(_sysConfig.getDbType())
            Dim b As Boolean
            b = False
            ' The fields required depend on the type. SQLite needs a file path that exists, while
            ' MySQL and MSSQL need a host, a user name and a database name. A blank password is
            ' accepted.
            If db = UtilLib.UtilClass.DB_TYPE.SQLITE Then
                If (_sysConfig.getDbFilePath() = String.Empty) Or (Not System.IO.File.Exists(_sysConfig.getDbFilePath())) Then
                    b = True
                End If
            ElseIf db = UtilLib.UtilClass.DB_TYPE.MYSQL Then
                If (_sysConfig.getDbHost() = String.Empty) Or (_sysConfig.getDbUsername() = String.Empty) Or (_sysConfig.getDbDatabase() = String.Empty) Then
                    b = True
                End If
            ElseIf db = UtilLib.UtilClass.DB_TYPE.MSSQL Then
                If (_sysConfig.getDbHost() = String.Empty) Or (_sysConfig.getDbUsername() = String.Empty) Or (_sysConfig.getDbDatabase() = String.Empty) Then
                    b = True
                End If
            End If
            If b Then
                MsgBox(_translation.LoadResourceString("23"))
                ' Cancelling here ends the program. Any other result counts as changed settings
                ' and starts the next pass.
                If ShowDbSettings() = DialogResult.Cancel Then
                    MsgBox(_translation.LoadResourceString("25"))
                    Me.Close()
                    Return
                Else
                    bConfigChanged = True
                    Continue While
                End If
            End If

            Dim bSuccess As Boolean
            bSuccess = False
            Dim errMsg As String
            errMsg = String.Empty
            Dim connectionStr As String
            connectionStr = UtilLib.UtilClass.getDbConnectStr(_sysConfig.getDbType(),
                                                             _sysConfig.getDbHost(),
                                                             _sysConfig.getDbDatabase(),
                                                             _sysConfig.getDbUsername(),
                                                             _sysConfig.getDbPassword(),
                                                             _sysConfig.getDbFilePath())
            ' A Nothing connection string means that the settings could not be turned into one.
            ' The user can fix the settings (Yes) or quit (No).
            If connectionStr Is Nothing Then
                Dim dlgAns As DialogResult
                dlgAns = MessageBox.Show(_translation.LoadResourceString("31"),
                                         _translation.LoadResourceString("32"),
                                         MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Warning)
                If dlgAns = DialogResult.No Then
                    MsgBox(_translation.LoadResourceString("30"))
                    Me.Close()
                    Return
                Else
                    If ShowDbSettings() = DialogResult.Cancel Then
                        MsgBox(_translation.LoadResourceString("29"))
                        Me.Close()
                        Return
                    Else
                        bConfigChanged = True
                        Continue While
                    End If
                End If
            End If

            ' The same connection object is reused on every pass; only its connection string is
            ' replaced.
            _dbConnection.Connection.ConnectionString = connectionStr
            Try
                _dbConnection.Connection.Open()
                bSuccess = True
            Catch ex As Exception
                errMsg = ex.Message
            End Try
            ' Requires both a call that did not throw and a state that reads as Open before the
            ' loop is left.
            If bSuccess And (_dbConnection.State = ConnectionState.Open) Then
                Exit While
            End If

            Dim s As String
            ' Message 26 carries the driver's own error text in place of FAIL_MESSAGE. Message 28
            ' is used when Open returned but the connection did not end up open.
            If errMsg <> String.Empty Then
                s = _translation.LoadResourceString("26").Replace("FAIL_MESSAGE", errMsg)
            Else
                s = _translation.LoadResourceString("28")
            End If
            Dim dlgAns2 As DialogResult
            dlgAns2 = MessageBox.Show(s,
                                      _translation.LoadResourceString("27"),
                                      MessageBoxButtons.YesNo,
                                      MessageBoxIcon.Warning)
            If dlgAns2 = DialogResult.No Then
                MsgBox(_translation.LoadResourceString("25"))
                Me.Close()
                Return
            Else
                If ShowDbSettings() = DialogResult.Cancel Then
                    MsgBox(_translation.LoadResourceString("29"))
                    Me.Close()
                    Return
                Else
                    bConfigChanged = True
                    Continue While
                End If
            End If

        End While
        ' Attached only after the loop, so the failed attempts above do not reach
        ' OnConnectionStateChanged.
        AddHandler _dbConnection.Connection.StateChange, AddressOf OnConnectionStateChanged

        Dim bIsMSSql As Boolean
        ' Each data-access object is told whether the database is MSSQL.
        bIsMSSql = IIf(UtilLib.UtilClass.getDbType(_sysConfig.getDbType()) = UtilLib.UtilClass.DB_TYPE.MSSQL, True, False)
        daoDbInfo = New DaoDatabaseInfo()
        daoDbInfo.setDB(_dbConnection, bIsMSSql)
        ' A schema version that does not pass the check ends the program before any login or data
        ' access takes place.
        If Not (daoDbInfo.checkDbVersioin()) Then
            MsgBox(_translation.LoadResourceString("33"))
            Me.Close()
            Return
        End If

        ' Only the user and permission objects exist when Authenticate runs. The device, group,
        ' history and current-reading objects are created only after a successful login.
        daoUser = New DaoUser()
        daoUser.setDB(_dbConnection, bIsMSSql)
        daoUserPerm = New DaoUserPerm()
        daoUserPerm.setDB(_dbConnection, bIsMSSql)
        If Not (Authenticate()) Then
            Me.Close()
            Return
        End If

        daoDev = New DaoDevice()
        daoDev.setDB(_dbConnection, bIsMSSql)
        daoGroup = New DaoGroup()
        daoGroup.setDB(_dbConnection, bIsMSSql)
        daoEventLog = New DaoEventLog()
        daoEventLog.setDB(_dbConnection, bIsMSSql)
        daoCaBankHist = New DaoBankCAHistory()
        daoCaBankHist.setDB(_dbConnection, bIsMSSql)
        daoCaPlugHist = New DaoPlugCAHistory()
        daoCaPlugHist.setDB(_dbConnection, bIsMSSql)
        daoCaGroupHist = New DaoGroupCAHistory()
        daoCaGroupHist.setDB(_dbConnection, bIsMSSql)
        daoCaBankRes = New DaoBankCAResult()
        daoCaBankRes.setDB(_dbConnection, bIsMSSql)
        daoCaPlugRes = New DaoPlugCAResult()
        daoCaPlugRes.setDB(_dbConnection, bIsMSSql)
        daoCaGroupRes = New DaoGroupCAResult()
        daoCaGroupRes.setDB(_dbConnection, bIsMSSql)
        daoCaBankHistLog = New DaoBankCAHistoryLog()
        daoCaBankHistLog.setDB(_dbConnection, bIsMSSql)
        daoCaPlugHistLog = New DaoPlugCAHistoryLog()
        daoCaPlugHistLog.setDB(_dbConnection, bIsMSSql)
        daoCaGroupHistLog = New DaoGroupCAHistoryLog()
        daoCaGroupHistLog.setDB(_dbConnection, bIsMSSql)
        daoBankCurr = New DaoBankCurrent()
        daoBankCurr.setDB(_dbConnection, bIsMSSql)
        daoPlugCurr = New DaoPlugCurrent()
        daoPlugCurr.setDB(_dbConnection, bIsMSSql)
        _atsInfoDao = New DaoAtsInfo()
        _atsInfoDao.setDB(_dbConnection, bIsMSSql)

        ' Users whose name differs from the resolved name have these four menu items both disabled
        ' and hidden.
        If (myname <> StringResolver.ResolveString(253123594)) Then
            ToolStripMenuItem1.Enabled = False
            ToolStripMenuItem1.Visible = False
            CopyMenuItem.Enabled = False
            CopyMenuItem.Visible = False
            GetToolStripMenuItem12.Enabled = False
            GetToolStripMenuItem12.Visible = False
            GetToolStripMenuItem38.Enabled = False
            GetToolStripMenuItem38.Visible = False
        End If

        Dim grps As ArrayList
        grps = daoGroup.items()
        devs = daoDev.items()

        ' -1 and Nothing mean that no tree level, PDU or bank is selected yet. The delete handlers
        ' and RedrawCAChart test these values.
        cur_nodelevel = -1
        cur_pdu = Nothing
        cur_pdu_bank = -1

        Dim tsorter As AllDevicesFirstComparer
        tsorter = New AllDevicesFirstComparer()
        ' The sorter is given the all-devices name, so that group can be placed first when the
        ' tree sorts its nodes.
        tsorter.AllDevicesName = grpAllDevices
        NavigationTree.TreeViewNodeSorter = tsorter
        BuildDeviceTree(devs, grps, NavigationTree)

        grps = Nothing

        RefreshTimer.Enabled = True

        ' Sets the status icons once right away. The message thread waits 10 seconds before its
        ' first refresh.
        MainForm_UpdateEvent()
        ' The service is restarted only if the database settings changed during this load and
        ' IsServiceStarted reports a positive value.
        If bConfigChanged And (_serviceCtrl.IsServiceStarted() > 0) Then
            _serviceCtrl.RestartService()
        End If
        _debugEnabled = UtilLib.UtilClass.isDebugEnable()

        UtilLib.UtilClass.WriteLog(ProductName & _translation.LoadResourceString("67"))

        ' Both threads act only while ModeUI is 2. Since ModeUI is set to 1 just below and the
        ' easy-mode window is shown instead, they stay idle until the mode changes.
        MainForm_RegMsgThread()
        ResetDashboardLayout()
        MainForm_RegCAThread()

        ModeUI = 1

        _easyModeForm.Initial(Me)
        _easyModeForm.SetTrans(_translation)
        _easyModeForm.Show()
        Me.WindowState = FormWindowState.Minimized

        ' Tab titles and grid column headers are taken from the translation resources; their keys
        ' come from StringResolver.
        DetailsTab.Text = _translation.LoadResourceString(StringResolver.ResolveString(253111102))
        OverviewTab.Text = _translation.LoadResourceString(StringResolver.ResolveString(253111123))
        TabPage12.Text = _translation.LoadResourceString(StringResolver.ResolveString(253111111))
        SettingsTab.Text = _translation.LoadResourceString(StringResolver.ResolveString(253111158))
        LogTab.Text = _translation.LoadResourceString(StringResolver.ResolveString(253111145))
        TabPage1.Text = _translation.LoadResourceString(StringResolver.ResolveString(253111190))
        ImageColumn1.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111174))
        TextColumn15.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111231))
        TextColumn16.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111252))
        TextColumn17.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111243))
        TextColumn18.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111267))
        TextColumn19.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110810))
        GetDataGridViewImageColumn58.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110841))
        TextColumn1.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110865))
        TextColumn2.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110855))
        TextColumn3.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110911))
        TextColumn4.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110937))
        TextColumn5.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110962))
        TextColumn6.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253110995))
        TextColumn7.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111029))
        GetDataGridViewTextBoxColumnSlot29.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111574))
        GetDataGridViewTextBoxColumnSlot30.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111563))
        GetDataGridViewTextBoxColumnSlot31.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111614))
        GetDataGridViewTextBoxColumnSlot32.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111634))
        GetDataGridViewTextBoxColumnSlot33.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111631))
        DataGridViewTextBoxColumnSlot34.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111659))
        GetDataGridViewTextBoxColumn52.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111682))
        GetDataGridViewTextBoxColumn53.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111739))
        GetDataGridViewTextBoxColumn54.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111722))
        GetDataGridViewTextBoxColumn55.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111775))
        DataGridViewTextBoxColumn56.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111793))
        DataGridViewTextBoxColumn57.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111778))
    End Sub

    ''' <summary>
    ''' Brings the device tree's status icons up to date from the database: each device node by its
    ''' device's status, each bank node by its bank's status, with new banks added and renamed
    ''' ones retitled.
    ''' </summary>
    Private Sub MainForm_UpdateEvent()
        Dim grpNode As TreeNode
        Dim devNode As TreeNode
        Dim bankNode As TreeNode
        Dim dev As BaseClasses.Device
        Dim bc As BaseClasses.BankCurrent
        Dim banks As ArrayList
        Dim idx As Integer

        ' Only group nodes, their device nodes and those devices' bank nodes are visited. A device
        ' node's text is its IP, and nodes whose IP is no longer in the database are skipped.
        For Each grpNode In NavigationTree.Nodes
            For Each devNode In grpNode.Nodes
                dev = daoDev.getItemByIp(devNode.Text)
                If dev Is Nothing Then Continue For
                idx = getImageToDevStatusMapping(dev.getStatus())
                devNode.ImageIndex = idx
                devNode.SelectedImageIndex = idx

                ' Bank nodes are added before the bank readings are looked up, so banks new since
                ' the last refresh already have a node to receive an icon.
                AddBankNodes(dev, devNode)
                banks = daoBankCurr.getItemsByMac(dev.getMac())
                If banks Is Nothing Then Continue For
                For Each bc In banks
                    ' Bank 2 formats as "Bank2:" (F0 drops decimals) and is matched as a prefix,
                    ' so a node titled "Bank2: …" is found. The colon stops "Bank1:" from matching
                    ' "Bank10:".
                    bankNode = GetTreeNodeByText(devNode.Nodes, "Bank" & bc.getBank().ToString("F0") & ":", True)
                    If bankNode Is Nothing Then Continue For
                    idx = getImageToDevStatusMapping(bc.getBankStatus())
                    bankNode.ImageIndex = idx
                    bankNode.SelectedImageIndex = idx
                Next
            Next
        Next
    End Sub

    ' Raised by each call of MainForm_RegMsgThread; a message thread ends once it is outdated.
    Private _msgThreadId As Integer

    ''' <summary>
    ''' Starts the message thread, which every 10 seconds, while refresh is not paused and the main
    ''' window is in use, has the window's own thread run MainForm_UpdateEvent. A thread started by
    ''' an earlier call ends at its next wake-up.
    ''' </summary>
    Private Sub MainForm_RegMsgThread()
        ' Raising the id makes a thread started earlier see an outdated id at its next wake-up and
        ' leave its loop, so only the newest thread goes on posting updates.
        _msgThreadId += 1
        Dim thr As New System.Threading.Thread(AddressOf RunMsgThread)
        thr.IsBackground = True
        thr.Start(_msgThreadId)
    End Sub

    ''' <summary>
    ''' id is the boxed value of _msgThreadId at start. The loop also ends once the form is
    ''' disposed.
    ''' </summary>
    Private Sub RunMsgThread(ByVal id As Object)
        While CInt(id) = _msgThreadId And Not IsDisposed
            System.Threading.Thread.Sleep(10000)
            Try
                ' The id is tested again after the sleep because a newer thread may have started
                ' in the meantime. BeginInvoke runs MainForm_UpdateEvent on the window's thread,
                ' and any exception from the check or the call is ignored so that the loop keeps
                ' running.
                If CInt(id) = _msgThreadId And ModeUI = 2 And IsHandleCreated AndAlso isTickEnabled() Then
                    BeginInvoke(New MethodInvoker(AddressOf MainForm_UpdateEvent))
                End If
            Catch ex As Exception
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Starts the thread that every minute, while refresh is not paused and the main window is in
    ''' use, redraws the open current-accumulation chart (a group's or a bank's), so that readings
    ''' the service has logged since appear.
    ''' </summary>
    Private Sub MainForm_RegCAThread()
        ' Unlike the message thread, this one has no id. It stops only when the form is disposed.
        Dim thr As New System.Threading.Thread(AddressOf RunCAThread)
        thr.IsBackground = True
        thr.Start()
    End Sub

    Private Sub RunCAThread()
        While Not IsDisposed
            System.Threading.Thread.Sleep(60000)
            Try
                If ModeUI = 2 And IsHandleCreated AndAlso isTickEnabled() Then
                    BeginInvoke(New MethodInvoker(AddressOf RedrawCAChart))
                End If
            Catch ex As Exception
            End Try
        End While
    End Sub

    Private Sub RedrawCAChart()
        ' On DetailsTab with a group chosen, the group chart's range is applied again. On
        ' TabPage12 with a device MAC and a bank (0 or above) chosen, the bank chart's range is
        ' applied again. Otherwise nothing is redrawn.
        If MainTabs.SelectedTab Is DetailsTab And Not cur_groupname Is Nothing Then
            ApplyCheckedRange()
        ElseIf MainTabs.SelectedTab Is TabPage12 And Not cur_mac Is Nothing And cur_pdu_bank >= 0 Then
            ApplySelectedDateRange()
        End If
    End Sub


    Private Sub OnPlaceholderClick(ByVal sender As Object,
                                                ByVal e As System.EventArgs)
        Dim x As Integer
        x = 1
    End Sub

    ''' <summary>
    ''' Deletes the selected device. Nodes under the all-devices group are refused; the user must
    ''' pick the device under its own group, and deleting it needs permission level 2 on that group.
    ''' </summary>
    Private Sub OnDeleteDeviceClick(sender As Object, e As EventArgs) Handles ExitMenuItem.Click
        If Not (RequireDeviceSelected()) Then
            Return
        End If

        Dim ch As TreeNode
        ch = NavigationTree.SelectedNode

        If ch.Parent.Text = grpAllDevices Then
            MsgBox(_translation.LoadResourceString("60").Replace(StringResolver.ResolveString(253126593), grpAllDevices))
            Return
        End If

        Dim ip As String
        ip = ch.Text
        Dim dev As BaseClasses.Device
        ' The device is found by its node text, which is its IP; the records below are removed by
        ' cur_mac.
        dev = daoDev.getItemByIp(ip)
        If dev Is Nothing Then
            MsgBox(_translation.LoadResourceString("61").Replace("REPLACE_DEVICE_IP", ip))
            Return
        End If

        If checkPerm(dev.getGroupname()) <> 2 Then
            MsgBox(_translation.LoadResourceString("72"))
            Return
        End If

        Dim ans As DialogResult
        ans = MessageBox.Show(_translation.LoadResourceString("62").Replace("REPLACE_DEVICE_IP", ip), _translation.LoadResourceString("9"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans <> DialogResult.Yes Then
            Return
        End If

        ' The second answer only decides whether the stored readings, results, history and event
        ' log are deleted. The device row and its ATS row are removed in either case.
        ans = MessageBox.Show(_translation.LoadResourceString("63").Replace("REPLACE_DEVICE_IP", ip), _translation.LoadResourceString("12"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        ' Selection is moved to the first root node before the device's node is taken out of the
        ' tree.
        NavigationTree.SelectedNode = NavigationTree.Nodes(0)
        daoDev.removeItemByMac(cur_mac)
        _atsInfoDao.removeItemByMac(cur_mac)
        If ans = DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            daoBankCurr.removeItemsByMac(cur_mac)
            daoPlugCurr.removeItemsByMac(cur_mac)
            daoCaBankRes.DeleteAllForMac(cur_mac)
            daoCaPlugRes.DeleteAllForMac(cur_mac)
            daoEventLog.DeleteAllForMac(cur_mac)
            daoCaBankHist.DeleteAllForMac(cur_mac)
            ' Bank history is also stored under the MAC with "-TMP" appended, so both keys are
            ' cleared.
            daoCaBankHist.DeleteAllForMac(cur_mac & "-TMP")
            daoCaPlugHist.DeleteAllForMac(cur_mac)
            daoCaBankHistLog.DeleteAllForMac(cur_mac)
            daoCaPlugHistLog.DeleteAllForMac(cur_mac)
            Me.Cursor = Cursors.Default
        End If

        ' The device has a node under the all-devices group and under its own group, and both are
        ' removed. A group left with no children gets image 3.
        ch = GetTreeNodeByText(NavigationTree.Nodes, grpAllDevices, False)
        If ch IsNot Nothing Then
            tnTextRemove(ch.Nodes, ip)
            If ch.Nodes.Count = 0 Then
                ch.ImageIndex = 3
                ch.SelectedImageIndex = 3
            End If
        End If

        ch = GetTreeNodeByText(NavigationTree.Nodes, dev.getGroupname(), False)
        If ch IsNot Nothing Then
            tnTextRemove(ch.Nodes, ip)
            If ch.Nodes.Count = 0 Then
                ch.ImageIndex = 3
                ch.SelectedImageIndex = 3
            End If
        End If
        ' The selection state is cleared, because the nodes it referred to no longer exist.
        cur_mac = Nothing
        cur_ip = Nothing
        cur_pdu = Nothing
        cur_pdu_bank = -1

        ' Starts a fresh message thread; the previous one ends at its next wake-up because its id
        ' is now outdated.
        MainForm_RegMsgThread()
        ResetDashboardLayout()

    End Sub

    ''' <summary>
    ''' Deletes the selected bank (PDU) node of a device. ip and mac are copied from the current
    ''' selection before the leaf check; the deletes themselves use cur_mac and cur_pdu_bank.
    ''' </summary>
    Private Sub OnDeletePduClick(sender As Object, e As EventArgs) Handles HelpMenuItem.Click
        Dim ip As String
        Dim mac As String
        ip = cur_ip
        mac = cur_mac
        If Not (RequireLeafNodeSelected()) Then
            Return
        End If

        Dim targetNode As TreeNode
        Dim grpNodeArr As TreeNode
        Dim ipNode As TreeNode

        targetNode = NavigationTree.SelectedNode

        Dim dev As BaseClasses.Device
        dev = daoDev.getItemByIp(ip)
        If dev Is Nothing Then
            MsgBox(_translation.LoadResourceString("61").Replace("REPLACE_DEVICE_IP", ip))
            Return
        End If

        If checkPerm(dev.getGroupname()) <> 2 Then
            MsgBox(_translation.LoadResourceString("82"))
            Return
        End If

        Dim msg As String
        msg = _translation.LoadResourceString("69").Replace("REPLACE_PDU_NAME", targetNode.Text)
        msg = msg.Replace("REPLACE_DEVICE_IP", cur_ip)

        Dim ans As DialogResult
        ans = MessageBox.Show(msg, _translation.LoadResourceString("71"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans <> DialogResult.Yes Then
            Return
        End If

        ' As with devices, the second answer only controls whether the bank's stored data is
        ' deleted. The tree node is removed either way.
        ans = MessageBox.Show(_translation.LoadResourceString("68").Replace("REPLACE_PDU_NAME", targetNode.Text), _translation.LoadResourceString("112"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans = DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            daoCaBankRes.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoCaPlugRes.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoEventLog.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoCaBankHist.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoCaPlugHist.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoCaBankHistLog.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoCaPlugHistLog.DeleteAllForMacBank(cur_mac, cur_pdu_bank)
            daoBankCurr.removeItemByMacBank(cur_mac, cur_pdu_bank)
            daoPlugCurr.removeItemByMacBank(cur_mac, cur_pdu_bank)
            Me.Cursor = Cursors.Default
        End If


        ' The bank node is removed under the device's node in both the all-devices group and the
        ' device's own group, matched by the text in cur_pdu.
        grpNodeArr = GetTreeNodeByText(NavigationTree.Nodes, grpAllDevices, False)
        If grpNodeArr IsNot Nothing Then
            ipNode = GetTreeNodeByText(grpNodeArr.Nodes, ip, False)
            If ipNode IsNot Nothing Then
                tnTextRemove(ipNode.Nodes, cur_pdu)
            End If
        End If

        grpNodeArr = GetTreeNodeByText(NavigationTree.Nodes, dev.getGroupname(), False)
        If grpNodeArr IsNot Nothing Then
            ipNode = GetTreeNodeByText(grpNodeArr.Nodes, ip, False)
            If ipNode IsNot Nothing Then
                tnTextRemove(ipNode.Nodes, cur_pdu)
            End If
        End If
        cur_pdu = Nothing
        cur_pdu_bank = -1

        ResetDashboardLayout()

    End Sub

    ''' <summary>
    ''' The first node of nodes (not their children) whose text is text, or with prefix True whose
    ''' text starts with it; Nothing when none matches.
    ''' </summary>
    Private Function GetTreeNodeByText(ByVal nodes As TreeNodeCollection, ByVal text As String, ByVal prefix As Boolean) As TreeNode
        Dim n As TreeNode
        For Each n In nodes
            ' The prefix test runs only when prefix is True. An exact match counts in either mode,
            ' and the first node meeting either test is returned.
            If n.Text = text Or (prefix AndAlso n.Text.StartsWith(text, StringComparison.Ordinal)) Then
                Return n
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes the first node of nodes whose text is text, if there is one.
    ''' </summary>
    Private Sub tnTextRemove(ByVal nodes As TreeNodeCollection, ByVal text As String)
        Dim n As TreeNode = GetTreeNodeByText(nodes, text, False)
        If n IsNot Nothing Then
            nodes.Remove(n)
        End If
    End Sub

    Private Sub OnDeleteGroupClick(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        ' Only the one user whose name matches the resolved name may delete groups.
        If myname <> StringResolver.ResolveString(253123594) Then
            MsgBox(_translation.LoadResourceString("76"))
            Return
        End If
        If Not (RequireGroupNodeSelected()) Then
            Return
        End If
        Dim node As TreeNode
        node = NavigationTree.SelectedNode
        Dim grpName As String
        grpName = node.Text
        If grpName = grpAllDevices Then
            MsgBox(_translation.LoadResourceString("77"))
            Return
        End If
        ' Only an empty group can be deleted, so a group's devices are never orphaned by this
        ' handler.
        If node.Nodes.Count <> 0 Then
            MsgBox(_translation.LoadResourceString("78"))
            Return
        End If
        Dim ans As DialogResult
        ans = MessageBox.Show(_translation.LoadResourceString("75").Replace(StringResolver.ResolveString(253126593), grpName), _translation.LoadResourceString("38"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans <> DialogResult.Yes Then
            Return
        End If
        ' The group's permission rows are deleted together with the group itself.
        daoGroup.deleteByGroupname(grpName)
        daoUserPerm.deleteByGroupname(grpName)
        NavigationTree.Nodes.Remove(node)
    End Sub

    ''' <summary>
    ''' Writes threshold 1 or 2 of a bank over SNMP and reads it back. It returns True only when the
    ''' read-back equals newth. An unchanged value (oldth = newth) returns False without writing,
    ''' and so does any thres other than 1 or 2.
    ''' </summary>
    Private Function SetBankThresholdsWithRetry(ByVal thres As Integer,
                                          ByVal ip As String,
                                          ByVal community As String,
                                          ByVal bank_num As Integer,
                                          ByVal oldth As Integer,
                                          ByVal newth As Integer) As Boolean

        SetBankThresholdsWithRetry = False
        If (oldth = newth) Then
            Return False
        End If

        Dim op As Integer
        If thres = 1 Then
            Dim i As Integer
            i = 0
            ' i counts from 0 and the loop repeats while i <= 4, so up to 5 attempts are made.
            ' Each waits 1 s before reading back, plus 100 ms after a mismatch, which is about 5.5
            ' s in the worst case.
            Do
                _snmpClient.setBankThres1(ip, community, bank_num, newth)
                Threading.Thread.Sleep(1000)
                op = CInt(_snmpClient.getBankThres1(ip, community, bank_num))

                If (op = newth) Then
                    SetBankThresholdsWithRetry = True
                    Exit Do
                Else
                    SetBankThresholdsWithRetry = False
                    Threading.Thread.Sleep(100)
                End If
                i = i + 1
            Loop While (i <= 4)

        ElseIf thres = 2 Then

            Dim i As Integer
            i = 0
            Do
                _snmpClient.setBankThres2(ip, community, bank_num, newth)
                Threading.Thread.Sleep(1000)
                op = CInt(_snmpClient.getBankThres2(ip, community, bank_num))

                If (op = newth) Then
                    SetBankThresholdsWithRetry = True
                    Exit Do
                Else
                    SetBankThresholdsWithRetry = False
                    Threading.Thread.Sleep(100)
                End If
                i = i + 1
            Loop While (i <= 4)

        End If

        Return SetBankThresholdsWithRetry
    End Function

    ''' <summary>
    ''' Same write, read-back and retry scheme as SetBankThresholdsWithRetry, but for the ATS, which
    ''' has no bank number. Unchanged values and a thres other than 1 or 2 return False.
    ''' </summary>
    Private Function SetAtsThresholdsWithRetry(thres As Integer,
                                                     ip As String,
                                                     community As String,
                                                     oldth As Integer,
                                                     newth As Integer) As Boolean
        SetAtsThresholdsWithRetry = False

        If (oldth = newth) Then
            Return False
        End If

        Dim op As Integer
        If thres = 1 Then
            Dim i As Integer
            i = 0
            Do
                _snmpClient.setAtsThreshold1(ip, community, newth)
                Threading.Thread.Sleep(1000)
                op = _snmpClient.getAtsThreshold1(ip, community)

                If (op = newth) Then
                    SetAtsThresholdsWithRetry = True
                    Exit Do
                Else
                    SetAtsThresholdsWithRetry = False
                    Threading.Thread.Sleep(100)
                End If
                i = i + 1
            Loop While (i <= 4)

        ElseIf thres = 2 Then

            Dim i As Integer
            i = 0
            Do
                _snmpClient.setAtsThreshold2(ip, community, newth)
                Threading.Thread.Sleep(1000)
                op = _snmpClient.getAtsThreshold2(ip, community)

                If (op = newth) Then
                    SetAtsThresholdsWithRetry = True
                    Exit Do
                Else
                    SetAtsThresholdsWithRetry = False
                    Threading.Thread.Sleep(100)
                End If
                i = i + 1
            Loop While (i <= 4)

        End If

        Return SetAtsThresholdsWithRetry
    End Function

    ''' <summary>
    ''' Validates both new bank thresholds against 0–9999, then writes them in an order chosen from
    ''' the current critical value. It returns True when at least one write was confirmed, so two
    ''' unchanged values also return False.
    ''' </summary>
    Private Function CheckBankThresholds(ByRef d As BaseClasses.Device,
                                           ByRef e As BaseClasses.BankCurrent,
                                           ByVal newth1 As Integer,
                                           ByVal newth2 As Integer) As Boolean

        Dim comm As String
        Dim ip As String
        Dim b1, b2 As Boolean

        comm = d.getCommunity()
        ip = d.getIp()

        If newth1 < 0 Or newth1 > 9999 Then
            Return False
        End If

        If newth2 < 0 Or newth2 > 9999 Then
            Return False
        End If

        ' With warning 10 and critical 16, new values 20 and 25 give 20 >= 16. Critical is then
        ' set to 25 before warning becomes 20, so the two never stand at warning 20 with critical
        ' 16. When lowering, warning is written first.
        If newth1 >= e.getBankCritical() Then

            b2 = SetBankThresholdsWithRetry(2, ip, comm, e.getBank(), e.getBankCritical(), newth2)
            b1 = SetBankThresholdsWithRetry(1, ip, comm, e.getBank(), e.getBankWarning(), newth1)

        Else
            b1 = SetBankThresholdsWithRetry(1, ip, comm, e.getBank(), e.getBankWarning(), newth1)
            b2 = SetBankThresholdsWithRetry(2, ip, comm, e.getBank(), e.getBankCritical(), newth2)
        End If

        If Not (b1 Or b2) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The ATS version of CheckBankThresholds, with threshold 1 and 2 read from the AtsInfo record.
    ''' It uses the same 0–9999 range and the same rule of returning True if either write was
    ''' confirmed.
    ''' </summary>
    Private Function CheckAtsThresholds(ByRef d As BaseClasses.Device,
                                          ByRef e As BaseClasses.AtsInfo,
                                          ByVal newth1 As Integer,
                                          ByVal newth2 As Integer) As Boolean

        Dim comm As String
        Dim ip As String
        Dim b1, b2 As Boolean

        comm = d.getCommunity()
        ip = d.getIp()

        If newth1 < 0 Or newth1 > 9999 Then
            Return False
        End If

        If newth2 < 0 Or newth2 > 9999 Then
            Return False
        End If

        ' Picks the write order by comparing against the current threshold 1, whereas the bank
        ' version compares against the current critical value.
        If newth1 >= e.getThreshold1() Then

            b2 = SetAtsThresholdsWithRetry(2, ip, comm, e.getThreshold2(), newth2)
            b1 = SetAtsThresholdsWithRetry(1, ip, comm, e.getThreshold1(), newth1)

        Else
            b1 = SetAtsThresholdsWithRetry(1, ip, comm, e.getThreshold1(), newth1)
            b2 = SetAtsThresholdsWithRetry(2, ip, comm, e.getThreshold2(), newth2)
        End If

        If Not (b1 Or b2) Then
            Return False
        End If

        Return True
    End Function
End Class
