' Handles the main form's device tree and settings actions: it builds the navigation tree of
' groups, devices and banks from DAO lists, edits PDU or ATS settings through modal dialogs,
' renames groups, opens the general configuration and exports consumption results and the event
' log to text files. Each edit fills a dialog from database records and shows it between
' disableTick and enableTick. On OK, names and input IDs are sent over SNMP and read back before
' they are stored, while limits and voltage go to the DAOs. A confirmed or stored change sets the
' device's force-update flag through daoDev. The methods share the form's selection state
' (cur_mac, cur_ip, cur_pdu_bank, cur_groupname, cur_nodelevel) and the permission map read by
' checkPerm.
Imports UtilLib.Trace
Imports BaseClasses
Imports DbDao
Imports SysConfig
Imports SnmpProtocol
Imports UtilLib
Imports ZedGraph
Imports SMSoftCharts
Imports System.Text
Imports System.Globalization
Imports System.IO
Imports UtilLib.UtilClass

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Encoding of every byte written by both export methods; _cultureInfo formats event-log time
    ''' stamps with ST_DT_FMT.
    ''' </summary>
    Private Shared _fileEncoding As System.Text.Encoding
    Private Shared _cultureInfo As System.Globalization.CultureInfo
    ' Time stamps written to exported files, and the resource key of message box captions.
    Private Const ST_DT_FMT As String = "yyyy/MM/dd HH:mm:ss"
    Private Const ST_MSG_TIP As String = "ST_MSG_TIP"

    ''' <summary>
    ''' Edits the name, current limits, voltage and outlet names of bank cur_pdu_bank on the PDU
    ''' with MAC cur_mac. Nothing happens unless the dialog closes with OK. On OK, each accepted
    ''' change sets modify, which at the end forces a device update for the IP.
    ''' </summary>
    Private Sub EditPduSettings(ByRef d As BaseClasses.Device)
        Dim ip As String = d.getIp
        Dim bank As BankCurrent
        Dim bank2 As PlugCurrent

        ' The bank record is required; a missing one aborts before any dialog is built.
        bank = daoBankCurr.getItemByMacBank(cur_mac, cur_pdu_bank)
        If bank Is Nothing Then
            MsgBox(_translation.LoadResourceString("_ERR_DB_"))
            Exit Sub
        End If

        ' Each plug record holds eight outlet configs. Outlets are numbered across records, so
        ' record i, slot j becomes outlet i*8+j (record 1, slot 3 is outlet 11).
        Dim plugs As ArrayList = daoPlugCurr.getItemByMacBank(cur_mac, cur_pdu_bank)
        Dim plugcnt As Integer = 0
        Dim ret As System.Windows.Forms.DialogResult
        Dim i As Integer
        Dim s As String
        Dim slipt() As String
        Dim j As Integer
        Dim limitA As Integer
        Dim limitV As Integer
        Dim modify As Boolean
        Dim u As Integer
        Dim m As Integer

        Dim dg As New EditPduDlg
        dg.SetTrans(_translation)
        dg.setDeviceBank(d, bank)
        If plugs Is Nothing Then
            MsgBox(_translation.LoadResourceString("_ERR_DB_"))
            Exit Sub
        End If
        For i = 0 To plugs.Count - 1
            bank2 = CType(plugs(i), BaseClasses.PlugCurrent)
            If (bank2 Is Nothing) Then Continue For
            For j = 1 To 8
                s = bank2.getPlugXConfig(j)
                ' Only configs with at least five comma-separated fields give a name, which is the
                ' first field; shorter ones leave that outlet's name unset in the dialog.
                slipt = s.Split(New Char() {","c})
                If (slipt.Length >= 5) Then
                    dg.setOutletName(i * 8 + j, slipt(0))
                End If
            Next
            ' plugcnt ends as 8 per non-Nothing record and bounds the outlets checked after OK.
            plugcnt += 8
        Next

        ' disableTick and enableTick bracket every modal dialog in this file.
        disableTick()
        ret = dg.ShowDialog()
        enableTick()
        If (ret = System.Windows.Forms.DialogResult.OK) Then
            modify = False
            Dim cm As String = d.getCommunity
            Me.Update()
            Me.Cursor = Cursors.WaitCursor
            ' Limits are kept in tenths, so a text of 12.5 becomes 125. Single.Parse throws on
            ' text that is not a number, with the wait cursor still set.
            limitA = CInt(Single.Parse(dg.txtDWlimit.Text) * 10)
            limitV = CInt(Single.Parse(dg.txtDClimit.Text) * 10)

            ' set the lcd display and current bank current warning/critical limit
            If (CheckBankThresholds(d, bank, limitA, limitV)) Then
                ' Limits reach the database only when CheckBankThresholds returns True.
                daoBankCurr.setCurrentLimitForMacBank(cur_mac, cur_pdu_bank, limitA, limitV)
                modify = True
            End If

            ' The new bank name is sent up to three times. Each try reads the name back, and only
            ' a matching read updates the label, the database and modify; after three mismatches
            ' nothing is stored.
            If dg.txtPduName.Text <> bank.getBankIdentify() Then
                For u = 0 To 2
                    _snmpClient.setBankIdentify(ip, cm, cur_pdu_bank, dg.txtPduName.Text)
                    If _snmpClient.getBankIdentify(ip, cm, cur_pdu_bank) = dg.txtPduName.Text Then
                        Label38.Text = dg.txtPduName.Text
                        daoBankCurr.setModelInfoForMacBank(cur_mac, cur_pdu_bank, bank.getBankModelName, bank.getBankModelNo, dg.txtPduName.Text)
                        modify = True
                        Exit For
                    End If
                Next
            End If

            ' set the lcd display and voltage
            m = Integer.Parse(dg.txtVoltage.Text)
            ' The voltage is parsed as an integer and stored only when it differs; this change
            ' alone does not set modify.
            If (m <> bank.getBankVoltage()) Then
                daoBankCurr.setVoltageForMacBank(cur_mac, cur_pdu_bank, m)
            End If

            ' Only outlets the dialog marks as modified are written. The read-back config's first
            ' field must equal the new name, and the whole config string is then stored at record
            ' (i-1)\8, slot (i-1) Mod 8 + 1, which inverts i*8+j (outlet 11 gives record 1, slot
            ' 3).
            For i = 1 To plugcnt
                If (dg.isOutletModified(i) = False) Then Continue For

                For u = 0 To 2
                    _snmpClient.setPlugName(ip, cm, cur_pdu_bank, i, dg.getOutletName(i))
                    s = _snmpClient.getPlugConfig(ip, cm, cur_pdu_bank, i)
                    slipt = s.Split(New Char() {","c})
                    If (slipt.Length >= 5) Then
                        If slipt(0) = dg.getOutletName(i) Then
                            daoPlugCurr.setConfigForMacBankOffsetPlug(cur_mac, cur_pdu_bank, (i - 1) \ 8, (i - 1) Mod 8 + 1, s)
                            modify = True
                            Exit For
                        End If
                    End If
                Next

                ' Repaints the form between outlets while the wait cursor shows.
                Me.Update()
            Next

            If modify Then
                ' The force-update flag is set only when at least one change was confirmed or
                ' stored.
                daoDev.setForceUpdateForIp(ip, 1)
            End If

            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Edits an ATS unit. With at most one bank, the dialog shows the ATS record's own thresholds
    ''' and saves them to both the bank and the ATS record. With more banks, it shows the selected
    ''' bank's warning and critical values and saves only those, and issingle is True in that case.
    ''' </summary>
    Private Sub EditAtsSettings(ByRef d As BaseClasses.Device)
        Dim b As AtsInfo
        Dim bank As BankCurrent
        Dim issingle As Boolean
        Dim dg As New EditAtsDlg

        b = _atsInfoDao.getItemByMac(cur_mac)
        Dim ip As String = d.getIp
        issingle = False
        bank = Nothing

        If (b Is Nothing) Then
            MsgBox(_translation.LoadResourceString("_ERR_DB_"))
            Exit Sub
        End If

        dg.SetTrans(_translation)

        If (daoBankCurr.getBankCountByMac(cur_mac) <= 1) Then
            dg.setDeviceAts(d, b, b.getThreshold1, b.getThreshold2)
        Else
            bank = daoBankCurr.getItemByMacBank(cur_mac, cur_pdu_bank)
            If (bank Is Nothing) Then
                MsgBox(_translation.LoadResourceString("_ERR_DB_"))
                Exit Sub
            End If

            dg.setDeviceAts(d, b, bank.getBankWarning, bank.getBankCritical)
            issingle = True
        End If

        disableTick()
        Dim s As System.Windows.Forms.DialogResult = dg.ShowDialog()
        enableTick()

        If (s = System.Windows.Forms.DialogResult.OK) Then
            Dim t As String
            Dim i As Integer
            Dim modify As Boolean = False
            Dim cm As String = d.getCommunity

            Me.Update()

            Me.Cursor = Cursors.WaitCursor
            Dim limitA As Integer = CInt(Single.Parse(dg.txtDWlimit.Text) * 10)
            Dim limitV As Integer = CInt(Single.Parse(dg.txtDClimit.Text) * 10)

            If (Not issingle) Then
                If (CheckAtsThresholds(d, b, limitA, limitV)) Then
                    daoBankCurr.setCurrentLimitForMacBank(cur_mac, cur_pdu_bank, limitA, limitV)
                    _atsInfoDao.updateThresholdsForMac(cur_mac, limitA, limitV)
                    modify = True
                End If
            Else
                If (CheckBankThresholds(d, bank, limitA, limitV)) Then
                    daoBankCurr.setCurrentLimitForMacBank(cur_mac, cur_pdu_bank, limitA, limitV)
                    modify = True
                End If
            End If

            Dim idmodify As Boolean = False

            ' Each input ID follows the bank name's rule: up to three set-and-read-back tries,
            ' where only a match sets idmodify.
            If dg.txtInputAId.Text <> b.getInputAId() Then
                For i = 0 To 2
                    _snmpClient.setAtsInputAIdentification(ip, cm, dg.txtInputAId.Text)
                    t = _snmpClient.getAtsInputAIdentification(ip, cm)
                    If t = dg.txtInputAId.Text Then
                        modify = True
                        idmodify = True
                        Exit For
                    End If
                Next
            End If

            If dg.txtInputBId.Text <> b.getInputBId() Then
                For i = 0 To 2
                    _snmpClient.setAtsInputBIdentification(ip, cm, dg.txtInputBId.Text)
                    t = _snmpClient.getAtsInputBIdentification(ip, cm)
                    If t = dg.txtInputBId.Text Then
                        modify = True
                        idmodify = True
                        Exit For
                    End If
                Next
            End If

            ' Radio A selects primary input 1, otherwise 2. The value goes to the device and to b
            ' only when it differs, without a read-back.
            If dg.rdxPrimaryInputA.Checked Then
                If b.getPrimaryInput <> 1 Then
                    _snmpClient.setAtsPrimaryInput(ip, cm, 1)
                    b.setPrimaryInput(1)
                    modify = True
                End If
            Else
                If b.getPrimaryInput <> 2 Then
                    _snmpClient.setAtsPrimaryInput(ip, cm, 2)
                    b.setPrimaryInput(2)
                    modify = True
                End If
            End If

            If idmodify Then
                ' Both IDs are stored from the dialog text, so an unchanged ID is written back as
                ' it was. UpdateAtsInputs then redraws with b's values and the current bank's
                ' current.
                _atsInfoDao.updateInputIdsForMac(d.getMac, dg.txtInputAId.Text, dg.txtInputBId.Text)
                UpdateAtsInputs(b.getInputAId, b.getInputBId, b.getStatus, daoBankCurr.getItemByMacBank(cur_mac, cur_pdu_bank).getBankCurrent, b.getThreshold1, b.getThreshold2)
            End If

            If modify Then
                daoDev.setForceUpdateForIp(ip, 1)
            End If

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Menu entry for device settings. It needs a leaf node, a device record for cur_ip, permission
    ''' level 2 on the device's group and a usable IP, then picks the ATS or PDU editor by
    ''' cur_pdu_is_ats.
    ''' </summary>
    Private Sub EditDevice(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        Dim d As Device
        If False = RequireLeafNodeSelected() Then Exit Sub

        Dim n As System.Windows.Forms.TreeNode
        n = NavigationTree.SelectedNode
        d = daoDev.getItemByIp(cur_ip)
        If (d Is Nothing) Then
            MsgBox(_translation.LoadResourceString("_ERR_DB_"))
            Exit Sub
        End If

        Dim ip As String = d.getIp

        Dim perm As Integer = checkPerm(d.getGroupname)

        If (perm <> 2) Then
            MsgBox(_translation.LoadResourceString("ST_NO_PERMISSION"))
            Exit Sub
        End If

        ' The text error is refused just like an empty IP.
        If ((ip = "error") Or (ip.Length = 0)) Then
            MsgBox(_translation.LoadResourceString("_ERR_DEVICE_IP_"))
            Exit Sub
        End If

        If (Not cur_pdu_is_ats) Then
            EditPduSettings(d)
        Else
            EditAtsSettings(d)
        End If
    End Sub


    ''' <summary>
    ''' Permission level for a group: 2 for the user root whatever the group, otherwise the stored
    ''' level from mypermhs when present, else -1. Callers here need 2 to edit a device and more
    ''' than 0 to show a group.
    ''' </summary>
    Public Function checkPerm(ByVal groupname As String) As Integer
        If (myname = "root") Then
            Return 2
        End If

        If (mypermhs.ContainsKey(groupname) = True) Then
            Return CInt(mypermhs(groupname))
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Returns the first node in groups, here a list of TreeNode, whose text equals groupname
    ''' exactly, or Nothing.
    ''' </summary>
    Private Function FindNodeByText(ByRef groups As System.Collections.ArrayList, ByVal groupname As String) As System.Windows.Forms.TreeNode
        Dim i As Integer
        Dim n As System.Windows.Forms.TreeNode
        Dim g As System.Windows.Forms.TreeNode = Nothing

        For i = 0 To groups.Count - 1
            n = groups(i)
            If (n.Text = groupname) Then
                g = n
                Exit For
            End If
        Next

        Return g
    End Function

    ''' <summary>
    ''' Fills tv with an all-devices node followed by one node per group the user may see. Each
    ''' visible device is then added twice, once under its group and once under the all-devices
    ''' node, each time with its bank child nodes. pa collects the group nodes so they can be found
    ''' by text.
    ''' </summary>
    Private Sub BuildDeviceTree(ByVal devs As ArrayList, ByVal groups As ArrayList, ByVal tv As System.Windows.Forms.TreeView)
        Dim i As Integer
        Dim j As Integer
        Dim pa As ArrayList = New ArrayList
        Dim gc As Integer = groups.Count

        Dim t As System.Windows.Forms.TreeNode = tv.Nodes.Add(grpAllDevices)
        t.ImageIndex = 3
        t.SelectedImageIndex = 3

        Dim grp As Group
        Dim dev As Device
        Dim gd As String
        Dim idx As Integer
        Dim pn As System.Windows.Forms.TreeNode
        Dim ng As Group

        For i = 0 To gc - 1
            grp = groups(i)
            If checkPerm(grp.getGroupname) > 0 Then
                t = tv.Nodes.Add(grp.getGroupname)
                t.ImageIndex = 3
                t.SelectedImageIndex = 3
                pa.Add(t)
            End If
        Next

        Dim dc As Integer = devs.Count
        For j = 0 To dc - 1
            pn = Nothing

            dev = CType(devs(j), BaseClasses.Device)
            gd = dev.getGroupname


            If checkPerm(gd) > 0 Then
                ' A device whose group has no record gets a new Group that is persisted and
                ' appended to groups, plus a new tree node. A later device of the same group then
                ' finds an index and reaches that node through pa.
                idx = getGroupIdxInArray(groups, gd)
                If (idx < 0) Then
                    ng = New Group()
                    ng.setGroupname(gd)
                    daoGroup.persist(ng)
                    groups.Add(ng)

                    t = tv.Nodes.Add(gd)
                    t.ImageIndex = 3
                    t.SelectedImageIndex = 3

                    pa.Add(t)

                    pn = t.Nodes.Add(dev.getIp())
                Else
                    ' A group node switches to image 0 once it holds a device; the device node
                    ' gets image 3.
                    t = FindNodeByText(pa, gd)
                    If (Not t Is Nothing) Then
                        t.ImageIndex = 0
                        t.SelectedImageIndex = 0

                        pn = t.Nodes.Add(dev.getIp())
                        pn.ImageIndex = 3
                        pn.SelectedImageIndex = 3
                    End If
                End If

                If Not (pn Is Nothing) Then
                    AddBankNodes(dev, pn)
                End If

                'And the AllDevices group
                t = GetTreeNodeByText(NavigationTree.Nodes, grpAllDevices, False)
                ' The all-devices node is looked up in NavigationTree rather than in tv.
                If Not (t Is Nothing) Then
                    t.ImageIndex = 0
                    t.SelectedImageIndex = 0

                    pn = t.Nodes.Add(dev.getIp())
                    pn.ImageIndex = 3
                    pn.SelectedImageIndex = 3

                    If (Not pn Is Nothing) Then
                        AddBankNodes(dev, pn)
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Keeps one child per bank under parent, with the text BankN:name/, where an empty name shows
    ''' as error (bank 2 named Rack gives Bank2:Rack/, and an unnamed bank 2 gives Bank2:error/). A
    ''' node found for BankN: is renamed only when its text differs and keeps its image; otherwise a
    ''' new child is added with image i.
    ''' </summary>
    Private Sub UpsertBankNode(ByVal mac As String, ByVal bankid As Integer, ByVal subname As String, ByRef parent As System.Windows.Forms.TreeNode, ByVal i As Integer)
        Dim txt1 As String
        Dim txt2 As String
        Dim n As System.Windows.Forms.TreeNode
        Dim np As System.Windows.Forms.TreeNode

        txt1 = "Bank" & bankid.ToString("F0") & ":"
        txt2 = txt1 & IIf(String.IsNullOrEmpty(subname), "error", subname) & "/"

        n = GetTreeNodeByText(parent.Nodes, txt1, True)

        If (Not n Is Nothing) Then
            If (n.Text <> txt2) Then
                n.Text = txt2
                Exit Sub
            End If
        Else
            np = parent.Nodes.Add(txt2)
            np.ImageIndex = i
            np.SelectedImageIndex = i
        End If
    End Sub


    ''' <summary>
    ''' Adds or refreshes one bank node per bank record of the device's MAC, using the image for the
    ''' bank's status letter. A Nothing node, a Nothing list or an empty list leaves the tree
    ''' unchanged.
    ''' </summary>
    Private Sub AddBankNodes(ByRef d As Device, ByRef devnode As System.Windows.Forms.TreeNode)
        Dim i As Integer
        Dim mac As String = d.getMac
        Dim bc As BankCurrent
        Dim cs As System.Collections.ArrayList

        If (devnode Is Nothing) Then Exit Sub
        cs = daoBankCurr.getItemsByMac(mac)
        If (cs Is Nothing) Then Exit Sub
        If (cs.Count <= 0) Then Exit Sub

        For i = 0 To cs.Count - 1
            bc = cs(i)
            If (bc Is Nothing) Then Continue For
            UpsertBankNode(mac, bc.getBank, bc.getBankIdentify, devnode, getImageToDevStatusMapping(bc.getBankStatus))
        Next
    End Sub

    ''' <summary>
    ''' The index in groups (a list of Group) of the group named groupname, or -1.
    ''' </summary>
    Private Function getGroupIdxInArray(ByVal groups As ArrayList, ByVal groupname As String) As Integer
        Dim i As Integer
        Dim g As Group

        ' Names are compared exactly, and the first match wins.
        For i = 0 To groups.Count - 1
            g = groups(i)
            If (g.getGroupname = groupname) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' The IconList image of a device or bank status letter, in DEVICE_STATUS order: N normal;
    ''' W, T and H (current, temperature, humidity warning) warning; O overload critical; any
    ''' other (L lost, Q querying, P power off, none) unreachable.
    ''' </summary>
    Private Function getImageToDevStatusMapping(ByVal status As String) As Integer
        Select Case status
            Case "N"
                Return DEVICE_STATUS.NORMAL
            Case "W", "T", "H"
                Return DEVICE_STATUS.WARNING
            Case "O"
                Return DEVICE_STATUS.CRITICAL
            Case Else
                Return DEVICE_STATUS.UNREACHABLE
        End Select
    End Function

    ''' <summary>
    ''' Runs on each timer tick and on the save button. At node level 0 it refreshes the group label
    ''' and log. Otherwise it labels the device by IP, or by MAC when no IP is set, adds :pdu/ at
    ''' level 2, then refreshes the settings log or the chart of whichever tab is open.
    ''' </summary>
    Private Sub RefreshDetailView(ByVal d As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick, SaveButton.Click
        If (cur_nodelevel = 0) Then
            If (Not cur_groupname Is Nothing) Then
                SettingLabel3.Text = cur_groupname

                If MainTabs.SelectedTab.Name = SettingsTab.Name Then
                    update_group_log(cur_groupname, True)
                End If
            End If
        Else
            If (Not cur_mac Is Nothing) Then
                If (Not cur_ip Is Nothing) Then
                    If (cur_nodelevel = 2) Then
                        Label16.Text = cur_ip & ":" & cur_pdu & "/"
                    Else
                        Label16.Text = cur_ip
                    End If
                Else
                    If (cur_nodelevel = 2) Then
                        Label16.Text = cur_mac & ":" & cur_pdu & "/"
                    Else
                        Label16.Text = cur_mac
                    End If
                End If

                SettingLabel3.Text = Label16.Text

                If MainTabs.SelectedTab.Name = SettingsTab.Name Then
                    update_dev_log(cur_mac, True)
                End If

                If MainTabs.SelectedTab.Name = LogTab.Name Then
                    plot_log(cur_mac, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes every consumption result to a chosen text file as comma-separated rows;
    ''' FileMode.Create replaces an existing file. An empty result list stops before the file is
    ''' opened.
    ''' </summary>
    Private Sub ExportCaBankResults(ByVal d As Object, ByVal e As System.EventArgs) Handles RefreshMenuItem.Click
        Dim dlg As SaveFileDialog = New SaveFileDialog

        dlg.Filter = "Text (*.txt)|*.txt|All files (*.*)|*.*"
        disableTick()
        Dim ret As System.Windows.Forms.DialogResult = dlg.ShowDialog()
        enableTick()

        If ret <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Me.Update()
        Me.Cursor = Cursors.WaitCursor

        Dim items As ArrayList = daoCaBankRes.items()

        Me.Cursor = Cursors.Default

        If (items.Count = 0) Then
            MsgBox(_translation.LoadResourceString("VERYLESS_LABEL"))
            Exit Sub
        End If

        ' Shows the chosen file name before writing starts.
        MsgBox(dlg.FileName)

        Me.Cursor = Cursors.WaitCursor

        Dim fs As FileStream = New FileStream(dlg.FileName, FileMode.Create)
        Dim buf As String = "MAC,IP,Bank,Year,Month,Day,Consume(kWh)" & vbCrLf
        Dim studentInfo() As Byte = _fileEncoding.GetBytes(buf)
        fs.Write(studentInfo, 0, studentInfo.Length)

        Dim item As BankCAResult
        Dim cc As Single
        Dim i As Integer

        For i = 0 To items.Count - 1
            item = items(i)

            ' Rows with bank below 1 are skipped. Energy is the voltage in tenths divided by 10,
            ' times getBankCxdegree, then divided by 360000: voltage 2200 and 36000 give 220 *
            ' 36000 / 360000 = 22, written as 22.00000.
            If (item.getBank >= 1) Then
                cc = daoBankCurr.getItemByMacBank(item.getMac(), item.getBank()).getBankVoltage / 10 * item.getBankCxdegree
                'Kilo Watt Hour
                cc = cc / 360000

                buf = "" & item.getMac.ToString() & "," & item.getIp.ToString() & "," & item.getBank.ToString() & "," _
                 & item.getYear.ToString() & "/" & item.getMonth.ToString() & "/" & item.getDay.ToString() & "," _
                 & Math.Round(cc, 5).ToString("F5") & vbCrLf
                studentInfo = _fileEncoding.GetBytes(buf)
                fs.Write(studentInfo, 0, studentInfo.Length)
            End If
        Next

        fs.Close()

        Me.Cursor = Cursors.Default
        fs = Nothing
    End Sub

    ''' <summary>
    ''' Writes every event log entry to a chosen text file the same way; time stamps use ST_DT_FMT
    ''' with _cultureInfo.
    ''' </summary>
    Private Sub ExportEventLog(ByVal d As Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItem16.Click
        Dim dlg As SaveFileDialog = New SaveFileDialog

        dlg.Filter = "Text (*.txt)|*.txt|All files (*.*)|*.*"
        disableTick()
        Dim ret As System.Windows.Forms.DialogResult = dlg.ShowDialog()
        enableTick()

        If ret <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Me.Update()
        Me.Cursor = Cursors.WaitCursor

        Dim items As ArrayList = daoEventLog.items()

        Me.Cursor = Cursors.Default

        If (items.Count = 0) Then
            MsgBox(_translation.LoadResourceString("VERYLESS_LABEL"))
            Exit Sub
        End If

        MsgBox(dlg.FileName)

        Me.Cursor = Cursors.WaitCursor

        Dim fs As FileStream = New FileStream(dlg.FileName, FileMode.Create)
        Dim buf As String = "MAC,IP,Bank,Timestamp,Description" & vbCrLf
        Dim studentInfo() As Byte = _fileEncoding.GetBytes(buf)
        fs.Write(studentInfo, 0, studentInfo.Length)

        Dim item As BaseClasses.EventLog
        Dim i As Integer

        For i = 0 To items.Count - 1
            item = items(i)

            ' For bank 0 the Bank field is left out, so such rows have four fields against the
            ' header's five.
            If (item.getBank = 0) Then
                buf = "" & item.getMac.ToString() & "," & item.getIp.ToString() & "," & item.getTimeStamp.ToString(ST_DT_FMT, _cultureInfo) & "," & item.getDescription.ToString() & vbCrLf
            Else
                buf = "" & item.getMac.ToString() & "," & item.getIp.ToString() & "," _
                 & item.getBank.ToString() & "," & item.getTimeStamp.ToString(ST_DT_FMT, _cultureInfo) & "," & item.getDescription.ToString() & vbCrLf
            End If

            studentInfo = _fileEncoding.GetBytes(buf)
            fs.Write(studentInfo, 0, studentInfo.Length)
        Next

        fs.Close()

        Me.Cursor = Cursors.Default
        fs = Nothing
    End Sub

    Private Sub ExitClick(ByVal d As Object, ByVal e As System.EventArgs) Handles PrintMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renames the selected group. Only root may do this, and the all-devices group cannot be
    ''' renamed. Unchanged names and names already found in NavigationTree are refused. Devices move
    ''' first, by IP. Then root is asked whether user permissions should follow, and the group
    ''' record is renamed through the id found for the old name. Only after that are the node,
    ''' label, cur_groupname and sort order updated.
    ''' </summary>
    Private Sub RenameGroup(ByVal d As Object, ByVal e As System.EventArgs) Handles ImportMenuItem.Click
        If (myname <> "root") Then
            MsgBox(_translation.LoadResourceString("_NO_PERM_"))
            Exit Sub
        End If

        If Not RequireGroupNodeSelected() Then Exit Sub

        Dim grps As ArrayList
        Dim n As System.Windows.Forms.TreeNode
        Dim node As System.Windows.Forms.TreeNode = NavigationTree.SelectedNode
        Dim oldname As String = node.Text
        Dim newname As String

        If (oldname = grpAllDevices) Then
            MsgBox(_translation.LoadResourceString("_CANNT_DEL_ALL_DEVICES_GRP_"))
            Exit Sub
        End If

        Dim grpdlg As EditGroupDlg = New EditGroupDlg

        grpdlg.txtOriginal.Text = oldname
        grpdlg.txtNew.Text = oldname

        grpdlg.SetTrans(_translation)
        disableTick()
        Dim ret As System.Windows.Forms.DialogResult = grpdlg.ShowDialog()
        enableTick()

        If (ret <> System.Windows.Forms.DialogResult.OK) Then
            Exit Sub
        End If

        If (grpdlg.txtNew.Text = grpdlg.txtOriginal.Text) Then
            Exit Sub
        End If

        n = GetTreeNodeByText(NavigationTree.Nodes, grpdlg.txtNew.Text, False)
        If (Not n Is Nothing) Then
            MsgBox(_translation.LoadResourceString("_GROUP_NAME_ALREADY_EXIST_"))
            Exit Sub
        End If

        newname = grpdlg.txtNew.Text

        grps = daoDev.getItemsForGroup(oldname)
        If (Not grps Is Nothing AndAlso grps.Count > 0) Then
            Dim ix As Integer
            Dim md As Device
            For ix = 0 To grps.Count - 1
                md = grps(ix)
                daoDev.updateGroupForIp(newname, md.getIp())
            Next
        End If

        ret = MessageBox.Show(_translation.LoadResourceString("_MODIFY_GROUP_RESP_"), _translation.LoadResourceString(ST_MSG_TIP), MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If (ret = System.Windows.Forms.DialogResult.Yes) Then
            ' ModifyGroup takes cur_groupname as the old name.
            daoUserPerm.ModifyGroup(cur_groupname, newname)
        End If

        daoGroup.updateGroupForId(newname, daoGroup.getIdForGroupname(oldname))

        node.Text = newname

        Label27.Text = newname

        cur_groupname = newname
        NavigationTree.Sort()
    End Sub

    ''' <summary>
    ''' Redraws the current group's device current chart; nothing happens when no group is selected.
    ''' </summary>
    Private Sub ReloadGroupView(ByVal d As Object, ByVal e As System.EventArgs) Handles GetButton13.Click
        If (Not cur_groupname Is Nothing) Then
            plot_group_device_current_log(cur_groupname, True)
        End If
    End Sub

    ''' <summary>
    ''' Shows the general settings to every user, but for users other than root the price,
    ''' temperature unit and mail fields are disabled and OK applies nothing. For root, a True from
    ''' getValue restarts the service, and the gauge caption always takes the currency afterwards.
    ''' </summary>
    Private Sub OpenGeneralConfig(ByVal d As Object, ByVal e As System.EventArgs) Handles PasteMenuItem.Click

        Dim dlg As GeneralConfigDlg = New GeneralConfigDlg
        dlg.setValue(_sysConfig)

        If (myname <> "root") Then
            dlg.txtUnitPrice.Enabled = False
            dlg.rdxTempCelsius.Enabled = False
            dlg.rdxTempFahrenheit.Enabled = False
            dlg.chkMailEnable.Enabled = False
            dlg.SMTPAcct.Enabled = False
            dlg.SMTPPass.Enabled = False
            dlg.SMTPSvr.Enabled = False
            dlg.SMTPTo_1.Enabled = False
            dlg.SMTPTo_2.Enabled = False
            dlg.SMTPTo_3.Enabled = False
            dlg.SMTPSender.Enabled = False
        End If

        disableTick()
        Dim ret As System.Windows.Forms.DialogResult = dlg.ShowDialog()
        enableTick()


        If ((ret = System.Windows.Forms.DialogResult.OK) And (myname = "root")) Then

            If (dlg.getValue(_sysConfig)) Then
                Me.Cursor = Cursors.WaitCursor
                _serviceCtrl.RestartService()
                Me.Cursor = Cursors.Default
            End If

            _easyModeForm.GaugeCaptionLabel.Text = _sysConfig.getCurrency()
        End If
    End Sub

End Class
