Imports BaseClasses
Imports DbDao
Imports SnmpProtocol
Imports UtilLib
Imports ZedGraph


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'the current data from dtvdevices

    'configuration

    'commonly used

    Private Sub OnScanDevicesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyMenuItem.Click

        Dim scd As New ScanDomain
        scd.setTv(NavigationTree, Me, grpAllDevices)
        scd.setWp(_snmpClient)
        scd.SetTrans(_translation)

        'pause the timer
        disableTick()

        Dim ipDialogResult As DialogResult = scd.ShowDialog()

        'restart the timer
        enableTick()

        If ipDialogResult = Windows.Forms.DialogResult.OK Then
            Dim msg As String
            Dim ips As ArrayList = scd.getIpsAdded()
            Dim macs As ArrayList = scd.getMacsAdded()
            Dim group As String = scd.lstDeviceGroups.SelectedItem.ToString()
            Dim idx As Integer = 0
            For idx = 0 To ips.Count - 1

                ' ips and macs are parallel lists, so the same index refers to the same scanned
                ' device.
                Dim mac As String = macs(idx)
                Dim ip As String = ips(idx)
                'see if the mac is already there
                Dim dev As Device = daoDev.getItemByMac(mac)
                ' An unknown MAC is added as a new device with the same default community
                ' AddDeviceByIp falls back to.
                If dev Is Nothing Then
                    AddDeviceByIp(ip, group, "pubic")
                Else
                    'it the mac exists in data base already
                    Dim c_ip As String = dev.getIp()
                    msg = _translation.LoadResourceString("Sawxftqqylssaiuk").Replace("zzIPzz", ip)
                    msg = msg.Replace("zzAIPzz", c_ip)
                    Dim mbr As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo)
                    ' No keeps the stored address and skips this device.
                    If mbr = MsgBoxResult.No Then
                        msg = _translation.LoadResourceString("GshdNN_ges_tmy.dlr").Replace("zzIPzz", ip)
                        msg = msg.Replace("zzMMzz", mac)
                        MsgBox(msg)
                        Continue For
                    End If
                    'it is to change the ip
                    update_device_with_ip(mac, c_ip, ip)
                    ' If the moved device is the one on display, the current selection follows it
                    ' to the new address.
                    If c_ip = cur_ip Then
                        dev.setIp(ip)
                        cur_ip = ip
                        UpdateDeviceInfo(dev)
                    End If
                    daoDev.setForceUpdateForIp(ip, 1)
                    'change the group if it is different
                    If dev.getGroupname() <> group Then
                        update_device_with_group(ip, dev.getGroupname(), group)
                    End If
                    msg = _translation.LoadResourceString("GshdNNabmdicip.").Replace("zzAIPzz", c_ip)
                    msg = msg.Replace("zzIPzz", ip)
                    MsgBox(msg)
                End If
            Next
        End If


    End Sub
    Private Sub AddDeviceByIp(ByVal ip As String, ByVal group As String, ByVal comm As String)

        If Len(ip) = 0 Then
            MsgBox(_translation.LoadResourceString("str_Ddoabkgnx"))
            Exit Sub
        End If


        If UtilClass.checkIp(ip) = False Then
            MsgBox(_translation.LoadResourceString("strTesvopelAplhgeomg"))
            Exit Sub
        End If

        Dim dev As Device = daoDev.getItemByIp(ip)
        If dev Is Nothing = False Then
            Dim msg As String = _translation.LoadResourceString("strVubeixsv Ennnrne").Replace("zzIPzz", ip)
            MsgBox(msg)
            Exit Sub

        End If
        'get mac for ip
        Dim mac As String = _snmpClient.getMAC(ip, comm)
        If mac Is Nothing Then
            Dim msg As String = _translation.LoadResourceString("Dhukcagevel!").Replace("zzIPzz", ip)
            MsgBox(msg)
            Exit Sub
        End If


        Dim t As String = mac
        ' NUL characters are trimmed from both ends, and a reply made only of NULs counts as no
        ' MAC.
        mac = t.Trim(New Char() {Chr(0)})
        If mac.Length <= 0 Then
            Dim msg As String = _translation.LoadResourceString("mabdictngot manSP.").Replace("zzIPzz", ip)
            MsgBox(msg)
            Exit Sub
        End If

        ' A MAC already stored under another address is rejected, so this path never adds a second
        ' record for the same MAC.
        Dim dup As Device = daoDev.getItemByMac(mac)
        If dup Is Nothing = False Then
            Dim msg As String = _translation.LoadResourceString("GshdNNh_ir mde.").Replace("zzAIPzz", ip)
            msg = msg.Replace("zzCNzz", dup.getIp())
            msg = msg.Replace("zzCIzz", SaveMenuItem.Text)
            msg = msg.Replace("zzNIzz", ExitMenuItem.Text)
            MsgBox(msg)
            Exit Sub

        End If
        'add to tree view for the selected group
        Dim nd As TreeNode = GetTreeNodeByText(NavigationTree.Nodes, group, False)
        If nd Is Nothing = False Then
            nd.Nodes.Add(ip)
        Else
            MsgBox(_translation.LoadResourceString("strCo09010868675ld"))
            Exit Sub

        End If

        'add to the node for all devices even if the node is a duplicate
        nd = GetTreeNodeByText(NavigationTree.Nodes, grpAllDevices, False)
        If nd Is Nothing = False Then
            nd.Nodes.Add(ip)
        Else
            MsgBox(_translation.LoadResourceString("strCo09010868675ld") & " tq all devices node (" & grpAllDevices & ") bc the first")
            Exit Sub

        End If

        ' This is reached only after the device was listed under both its group and the
        ' all-devices node, and the record is persisted last.
        dev = daoDev.newDevice()
        dev.setMac(mac)
        dev.setIp(ip)
        UpdateDeviceInfo(dev)
        If Len(comm) = 0 Then
            comm = "pubic"
        End If
        dev.setCommunity(comm)
        dev.setGroupname(group)

        'get warning and critical values
        Dim bank_fuse_rating As String
        bank_fuse_rating = _snmpClient.getBankModelNo(ip, comm, 1)
        If String.IsNullOrEmpty(bank_fuse_rating) = False Then
            Dim t2 As String = bank_fuse_rating
            Dim chars2() As Char = {"/"}
            Dim ss As String() = t2.Split(chars2)
            ' The model string is split on "/" and its second field is read as the fuse rating; at
            ' least three fields are needed. Critical is set to the rating and warning to four
            ' fifths of it, so 16 gives critical 16 and warning 12.8.
            If ss.Length >= 3 Then
                Dim fuse_value As Integer
                fuse_value = Integer.Parse(ss(1))
                If fuse_value > 0 Then
                    dev.setDevCritical(fuse_value)
                End If
                Dim t3 As Double = fuse_value * 4 / 5
                If t3 > 0 Then
                    dev.setDevWarning(t3)
                End If

            End If

        End If
        'persist the object
        daoDev.persist(dev)

    End Sub

    Private Sub OnAddDeviceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMenuItem.Click
        Dim dlg As New DeviceEntry
        dlg.setTv(NavigationTree, Me, grpAllDevices)
        disableTick()
        Dim ret As DialogResult = dlg.ShowDialog()
        enableTick()
        If ret <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim ip As String = dlg.txtIp.Text.Trim()
        ' AddDeviceByIp refuses an address already stored; that device keeps its destinations.
        Dim known As Boolean = daoDev.getItemByIp(ip) IsNot Nothing
        AddDeviceByIp(ip, dlg.lstDeviceGroups.SelectedItem.ToString(), dlg.txtCommunity.Text.Trim())
        Dim dev As Device = daoDev.getItemByIp(ip)
        If Not known And dev IsNot Nothing Then
            daoDev.updateForwardDestForMac(dev.getMac(), dlg.txtTrapDest.Text.Trim(), dlg.txtSyslogDest.Text.Trim())
        End If
    End Sub

    ''' <summary>
    ''' Edits the selected device: its address (through ModifyIpDlg, as the scan does), or its
    ''' group, community, destinations, name, location, contact and limits. Temperatures are shown
    ''' in the unit of the settings and stored in Celsius, currents shown in A and stored in 0.1 A.
    ''' </summary>
    Private Sub OnEditDeviceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMenuItem.Click
        If Not RequireDeviceSelected() Then Exit Sub
        Dim d As Device = daoDev.getItemByIp(NavigationTree.SelectedNode.Text)
        If d Is Nothing Then
            MsgBox(_translation.LoadResourceString("_ERR_DB_"))
            Exit Sub
        End If
        If checkPerm(d.getGroupname()) <> 2 Then
            MsgBox(_translation.LoadResourceString("ST_NO_PERMISSION"))
            Exit Sub
        End If

        Dim ip As String = d.getIp()
        Dim trans As Integer = _sysConfig.getTemperatureTransform()
        Dim dlg As New DeviceEdit
        dlg.SetTrans(_translation)
        dlg.TemperatureTransform = trans
        dlg.lbHostname.Text = d.getHostname()
        dlg.txtIP.Text = ip
        dlg.txtCommunity.Text = d.getCommunity()
        dlg.txtTrapDest.Text = d.getTrapDest()
        dlg.txtSyslogDest.Text = d.getSyslogDest()
        dlg.txtSysName.Text = d.getHostname()
        dlg.txtSysLoc.Text = d.getLocation()
        dlg.txtSysContact.Text = d.getContact()
        dlg.txtWarningCurrent.Text = (d.getDevWarning() / 10).ToString()
        dlg.txtCriticalCurrent.Text = (d.getDevCritical() / 10).ToString()
        dlg.txtTempLow.Text = CInt(UtilClass.getUserTemperature(d.getTempLow(), trans)).ToString()
        dlg.txtTempHigh.Text = CInt(UtilClass.getUserTemperature(d.getTempHigh(), trans)).ToString()
        dlg.txtHumiLow.Text = d.getHumiLow().ToString()
        dlg.txtHumiHigh.Text = d.getHumiHigh().ToString()
        dlg.dev_kwhECER = d.getKwhECER()
        dlg.setTv(NavigationTree, d.getGroupname(), Me, grpAllDevices)
        dlg.setWP(_snmpClient)
        disableTick()
        Dim ret As DialogResult = dlg.ShowDialog()
        enableTick()
        If ret <> Windows.Forms.DialogResult.OK Then Exit Sub

        Dim mac As String = d.getMac()
        If dlg.IsModifyIp() Then
            Dim fr As New ModifyIpDlg(ip, _snmpClient)
            fr.setCommunity(d.getCommunity())
            If Not fr.init() Then
                MsgBox(_translation.LoadResourceString(&H4186).Replace("%%", ip))
                Exit Sub
            End If
            If fr.ShowDialog() = Windows.Forms.DialogResult.OK Then
                update_device_with_ip(mac, ip, fr.txtNewIp.Text)
                If ip = cur_ip Then cur_ip = fr.txtNewIp.Text
                daoDev.setForceUpdateForIp(fr.txtNewIp.Text, 1)
            End If
            Exit Sub
        End If

        Dim comm As String = dlg.txtCommunity.Text.Trim()
        Dim tempLow As Single = Integer.Parse(dlg.txtTempLow.Text)
        Dim tempHigh As Single = Integer.Parse(dlg.txtTempHigh.Text)
        If trans <> 0 Then
            tempLow = (tempLow - 32) * 5 / 9
            tempHigh = (tempHigh - 32) * 5 / 9
        End If
        daoDev.updateSnmpInfoForMac(mac, dlg.txtSysName.Text, comm, dlg.txtSysLoc.Text, dlg.txtSysContact.Text)
        daoDev.updateForwardDestForMac(mac, dlg.txtTrapDest.Text.Trim(), dlg.txtSyslogDest.Text.Trim())
        daoDev.updateCurrentLimitForMac(mac, CInt(Single.Parse(dlg.txtWarningCurrent.Text) * 10), CInt(Single.Parse(dlg.txtCriticalCurrent.Text) * 10))
        daoDev.updateEnvLimitForMac(mac, CInt(tempLow), CInt(tempHigh), Integer.Parse(dlg.txtHumiLow.Text), Integer.Parse(dlg.txtHumiHigh.Text))
        daoDev.updateKwhInfoForMac(mac, d.getKwhVoltage(), d.getKwhFrequency(), d.getKwhPowerFactor(), d.getKwhActivePower(), d.getKwhApparentPower(), d.getKwhEnergy(), d.getKwhCurrent(), d.getKwhSubTotal(), dlg.dev_kwhECER)
        ' The service's full read of the device writes these three back into the row.
        _snmpClient.setSysName(ip, comm, dlg.txtSysName.Text)
        _snmpClient.setSysLocation(ip, comm, dlg.txtSysLoc.Text)
        _snmpClient.setSysContact(ip, comm, dlg.txtSysContact.Text)
        If dlg.lstDeviceGroups.SelectedItem IsNot Nothing AndAlso dlg.lstDeviceGroups.SelectedItem.ToString() <> d.getGroupname() Then
            update_device_with_group(ip, d.getGroupname(), dlg.lstDeviceGroups.SelectedItem.ToString())
        End If
        daoDev.setForceUpdateForIp(ip, 1)
    End Sub

    ''' <summary>
    ''' A known device (mac) answered at a new address: the stored IP and the device's nodes in
    ''' the tree (under every group node) change from old_ip to new_ip.
    ''' </summary>
    Private Sub update_device_with_ip(ByVal mac As String, ByVal old_ip As String, ByVal new_ip As String)
        Dim grp As TreeNode
        Dim nd As TreeNode

        daoDev.updateIpForMac(new_ip, mac)

        For Each grp In NavigationTree.Nodes
            nd = GetTreeNodeByText(grp.Nodes, old_ip, False)
            If nd IsNot Nothing Then
                nd.Text = new_ip
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the device at ip from old_group to new_group: the stored group, and its node (with its
    ''' banks) from the old group's node to the new group's node when the tree shows that group. A
    ''' group node left without devices gets image 3, as on delete.
    ''' </summary>
    Private Sub update_device_with_group(ByVal ip As String, ByVal old_group As String, ByVal new_group As String)
        Dim dev As Device = daoDev.getItemByIp(ip)
        If dev Is Nothing Then
            Return
        End If
        daoDev.setGroupForMac(dev.getMac(), new_group)

        Dim oldNode As TreeNode = GetTreeNodeByText(NavigationTree.Nodes, old_group, False)
        Dim newNode As TreeNode = GetTreeNodeByText(NavigationTree.Nodes, new_group, False)
        Dim nd As TreeNode = Nothing

        If oldNode IsNot Nothing Then
            nd = GetTreeNodeByText(oldNode.Nodes, ip, False)
            If nd IsNot Nothing Then
                oldNode.Nodes.Remove(nd)
            End If
            If oldNode.Nodes.Count = 0 Then
                oldNode.ImageIndex = 3
                oldNode.SelectedImageIndex = 3
            End If
        End If

        If newNode IsNot Nothing And nd IsNot Nothing Then
            newNode.Nodes.Add(nd)
            newNode.ImageIndex = 0
            newNode.SelectedImageIndex = 0
        End If
    End Sub
    Private Sub OnUserManageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        Dim f As New UserListDlg(daoUser, daoUserPerm, daoGroup)
        f.setTrans(_translation)
        disableTick()
        f.ShowDialog()
        enableTick()

    End Sub
    Private Sub OpenLink(ByVal txt As String)
        If txt Is Nothing Then
            Return
        End If

        If txt.StartsWith("http://") Then
            Try
                System.Diagnostics.Process.Start(txt)
                Return
            Catch exx As Exception
            End Try

            Try
                System.Diagnostics.Process.Start("firefox", txt)
            Catch ex As Exception
                MsgBox(_translation.LoadResourceString("str_Wefwingf1gbndBrokdh"))
            End Try

        End If
    End Sub
    Private Sub OnFirstLinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.LinkClicked

        Dim txt As String = LinkLabel1.Links(0).LinkData
        OpenLink(txt)


    End Sub
    Private Sub OnSecondLinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetLinkLabel37.LinkClicked

        Dim txt As String = GetLinkLabel37.Links(0).LinkData
        OpenLink(txt)


    End Sub
    Private Sub OnAboutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsMenuItem.Click
        Dim a As New AboutBox()
        a.SetTrans(_translation)
        a.ShowDialog()
    End Sub
    Private Sub OnViewCurrentMacClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetButton21.Click
        If cur_mac Is Nothing = False Then
            plot_bank_current_log(cur_mac, True)
        End If

    End Sub
    ''' <summary>
    ''' Returns one MAC and bank's history with zero-current rows added around gaps and at both
    ''' range ends, so missing data plots as zero. Gap detection compares neighbours, so it relies
    ''' on the records being in time order.
    ''' </summary>
    Private Function GetBankHistoryPadded(ByVal mac As String, ByVal bin As Integer, ByVal ds As Date, ByVal de As Date) As ArrayList
        Dim lx As ArrayList = daoCaBankHistLog.getItemsBetweenDatesForMacBank(mac, bin, de, ds)
        ' An empty result is returned without padding, and DrawBankGraph then draws a flat zero
        ' line over the whole range.
        If lx.Count <= 0 Then
            Return lx
        End If
        Dim pr As BankCAHistory
        Dim tt As Date = ds


        'fill the gaps with zeros
        Dim idx As Integer
        ' The whole timestamps are compared, so the gap is measured across any hour or day. A
        ' previous record at 10:58 and the next at 11:05 give 7 minutes, which is a gap. Zero
        ' rows then go in at 10:59 and 11:04 so the filled curve drops to zero across it. Gaps of
        ' three minutes or less stay joined.
        idx = 1
        While idx < lx.Count
            pr = lx(idx - 1)
            Dim nx As BankCAHistory = lx(idx)
            Dim diff As Double = nx.getTimeStamp.Subtract(pr.getTimeStamp).TotalMinutes
            If diff > 3 Then
                'there is a gap
                Dim bc As New BankCAHistory
                bc.setId(0)
                bc.setBank(0)
                bc.setBankCurrent(0)
                bc.setTimeStamp(pr.getTimeStamp.AddMinutes(1))
                bc.setMac(mac)
                lx.Insert(idx, bc)

                bc = New BankCAHistory
                bc.setId(0)
                bc.setBank(0)
                bc.setBankCurrent(0)
                bc.setTimeStamp(nx.getTimeStamp.AddMinutes(-1))
                bc.setMac(mac)
                lx.Insert(idx + 1, bc)
                ' Together with the increment below this steps past both inserted rows, so the
                ' following comparison starts from nx.
                idx = idx + 2


            End If

            idx = idx + 1
        End While
        Dim xr As BankCAHistory = lx(0)
        ' When data starts after ds, zero rows at ds and one minute before the first record hold
        ' the curve at zero until data begins. Without them it would slope up from the start of
        ' the axis.
        If xr.getTimeStamp.CompareTo(ds) > 0 Then

            Dim bc As New BankCAHistory
            bc.setId(0)
            bc.setBank(0)
            bc.setBankCurrent(0)
            bc.setTimeStamp(xr.getTimeStamp.AddMinutes(-1))
            bc.setMac(mac)
            lx.Insert(0, bc)

            bc = New BankCAHistory
            bc.setId(0)
            bc.setBankCurrent(0)
            bc.setTimeStamp(ds)
            bc.setMac(mac)
            lx.Insert(0, bc)

        End If

        'now check the last one
        Dim xrr As BankCAHistory = lx(lx.Count - 1)
        ' The end is padded the same way, with zero rows one minute after the last record and at
        ' de.
        If xrr.getTimeStamp.CompareTo(de) < 0 Then
            Dim bc As New BankCAHistory
            bc.setId(0)
            bc.setBank(0)
            bc.setBankCurrent(0)
            bc.setTimeStamp(xrr.getTimeStamp.AddMinutes(1))
            bc.setMac(mac)
            lx.Insert(lx.Count, bc)

            bc = New BankCAHistory
            bc.setId(0)
            bc.setBank(0)
            bc.setBankCurrent(0)
            bc.setTimeStamp(de)
            bc.setMac(mac)
            lx.Insert(lx.Count, bc)

        End If
        Return lx

    End Function
    Private Sub ApplyPresetRange2(ByVal num As Integer)
        Dim de As Date
        Dim ds As Date


        ' 0 covers one day of GetDateTimePicker32 and 1 its whole calendar month; a 30-day month
        ' runs from the 1st 00:00:00 to the 30th 23:59:59. Any other value takes the custom start
        ' and end pickers as they are.
        If num = 0 Then     'today selected
            Dim q As Date = GetDateTimePicker32.Value

            ' The day ends at 23:59:59 rather than the next midnight, so the range stays within
            ' one date.
            de = New Date(q.Year, q.Month, q.Day, 23, 59, 59)
            ds = New Date(q.Year, q.Month, q.Day, 0, 0, 0)
        ElseIf num = 1 Then
            Dim q As Date = GetDateTimePicker32.Value
            ds = New Date(q.Year, q.Month, 1, 0, 0, 0)
            de = New Date(q.Year, q.Month, Date.DaysInMonth(q.Year, q.Month), 23, 59, 59)
        Else
            ds = GetDateTimePicker29.Value

            de = GetDateTimePicker28.Value
        End If
        LoadBankGraphForRange(ds, de)
    End Sub
    Private Sub ApplySelectedDateRange()
        Dim de As Date
        Dim ds As Date
        ' The month option here reads GetDateTimePicker24, while ApplyPresetRange2 reads
        ' GetDateTimePicker32.
        If GetRadioButton34.Checked = True Then
            Dim q As Date = GetDateTimePicker32.Value

            de = New Date(q.Year, q.Month, q.Day, 23, 59, 59)
            ds = New Date(q.Year, q.Month, q.Day, 0, 0, 0)
        ElseIf GetRadioButton27.Checked = True Then
            Dim q As Date = GetDateTimePicker24.Value
            ds = New Date(q.Year, q.Month, 1, 0, 0, 0)
            de = New Date(q.Year, q.Month, Date.DaysInMonth(q.Year, q.Month), 23, 59, 59)
        Else
            ds = GetDateTimePicker29.Value

            de = GetDateTimePicker28.Value
        End If


        LoadBankGraphForRange(ds, de)
    End Sub
    Private Sub LoadBankGraphForRange(ByVal ds As Date, ByVal de As Date)
        Dim bin As Integer = 0

        Me.Cursor = Cursors.WaitCursor
        ' The graph is redrawn only when a current record exists for this MAC and bank; otherwise
        ' the previous plot stays.
        Dim bc As BankCurrent = daoBankCurr.getItemByMacBank(cur_mac, cur_pdu_bank)
        If bc Is Nothing = False Then
            DrawBankGraph(cur_pdu_bank, bin, ds, de)
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DrawBankGraph(ByVal bank As Integer, ByVal selbin As Integer, ByVal ds As Date, ByVal de As Date)
        Dim pd_start As Date
        Dim pd_end As Date
        pd_start = ds
        pd_end = de
        Dim lx As ArrayList
        ' The literal text "cur_mac" counts as no device, like Nothing or empty, and gives an
        ' empty history.
        If (cur_mac Is Nothing Or cur_mac = String.Empty Or cur_mac = "cur_mac") = False Then
            lx = GetBankHistoryPadded(cur_mac, bank, pd_start, pd_end)
        Else
            lx = New ArrayList
        End If
        Dim myPane As GraphPane
        myPane = GetZedGraphControlSlot26.GraphPane

        myPane.CurveList.Clear()
        Dim pl_type As GraphType
        ' Index 0 plots current and 1 plots temperature. Any other index, including -1 for no
        ' selection, plots humidity.
        If GetComboBoxSlot41.SelectedIndex = 0 Then
            pl_type = GraphType.BankCurrent
        ElseIf GetComboBoxSlot41.SelectedIndex = 1 Then
            pl_type = GraphType.Temperature
        Else
            pl_type = GraphType.Humidity
        End If

        If pl_type = GraphType.BankCurrent Then
            myPane.Title.Text = _translation.LoadResourceString("strBanganfpwxtor")
            myPane.XAxis.Title.Text = _translation.LoadResourceString("str_time")
            myPane.YAxis.Title.Text = _translation.LoadResourceString("strAmlp")
        ElseIf pl_type = GraphType.Temperature Then
            myPane.Title.Text = _translation.LoadResourceString("plot_tmp_title")
            myPane.XAxis.Title.Text = _translation.LoadResourceString("plot_tmp_x")
            myPane.YAxis.Title.Text = _translation.LoadResourceString("plot_tmp_y").Replace("zzUTUzz", UtilClass.getUserTemperatureUnit(_sysConfig.getTemperatureTransform))
        Else
            'humidity
            myPane.Title.Text = _translation.LoadResourceString("strrrrhiddd")
            myPane.XAxis.Title.Text = _translation.LoadResourceString("str_time")
            myPane.YAxis.Title.Text = _translation.LoadResourceString("strPxooxofsIM")
        End If
        ' The Y axis is pinned to start at 0 so the filled area always reaches the axis.
        myPane.YAxis.Scale.Min = 0.0
        myPane.YAxis.Scale.MinAuto = False

        Dim pl As New PointPairList
        If lx.Count <= 0 Then
            pl.Add(pd_start.ToOADate(), 0)
            pl.Add(pd_end.ToOADate(), 0)
        Else
            Dim i As Integer
            For i = 0 To lx.Count - 1
                Dim bca As BankCAHistory = lx(i)
                If bca Is Nothing Then
                    Continue For
                End If
                If pl_type = GraphType.BankCurrent Then
                    ' Stored bank current is plotted at one tenth, so 123 plots as 12.3.
                    pl.Add(bca.getTimeStamp().ToOADate, CDbl(bca.getBankCurrent / 10))
                ElseIf pl_type = GraphType.Temperature Then
                    pl.Add(bca.getTimeStamp().ToOADate, CDbl(UtilClass.getUserTemperature(bca.getTemperature, _sysConfig.getTemperatureTransform)))
                Else
                    pl.Add(bca.getTimeStamp().ToOADate, CDbl(bca.getHumidity))
                End If
            Next
        End If

        Dim myCurve As LineItem
        myCurve = myPane.AddCurve("Sgsdsggtkoijg",
          pl, System.Drawing.Color.Blue, SymbolType.None)
        myCurve.Line.Fill = New Fill(Color.White, System.Drawing.Color.MediumBlue)

        myCurve.Symbol.Fill = New Fill(System.Drawing.Color.White)
        myPane.XAxis.Type = ZedGraph.AxisType.Date
        ' Both X limits are fixed to the requested range, so the axis keeps the same width however
        ' much data was found.
        myPane.XAxis.Scale.Min = pd_start.ToOADate()
        myPane.XAxis.Scale.Max = pd_end.ToOADate()
        myPane.Legend.IsVisible = False
        myPane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45.0F)

        ' Fill the pane background with a color gradient
        myPane.Fill = New Fill(System.Drawing.Color.White, _
        System.Drawing.Color.FromArgb(220, 220, 255), 45.0F)
        ' AxisChange recalculates the scales for the new curve before Refresh repaints the
        ' control.
        GetZedGraphControlSlot26.AxisChange()
        GetZedGraphControlSlot26.Refresh()
    End Sub
    Private Sub OnReportTabChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainTabs.SelectedIndexChanged

        Dim tname As String = MainTabs.SelectedTab.Name
        If tname = DetailsTab.Name Then
            plot_group_device_current_log(cur_groupname, False)
        ElseIf tname = OverviewTab.Name Then
            plot_bank_current_log(cur_mac, False)

        ElseIf tname = TabPage12.Name Then
            update_bank_data(cur_mac, cur_pdu_bank, False, cur_pdu_is_ats)
        ElseIf tname = SettingsTab.Name Then
            ' Level 0 is a group, and any other level shows the device log for cur_mac.
            If cur_nodelevel = 0 Then
                update_group_log(cur_groupname, False)
            Else
                update_dev_log(cur_mac, False)
            End If
        ElseIf tname = LogTab.Name Then
            plot_log(cur_mac, False)
        ElseIf tname = TabPage1.Name Then
            plot_group_log(cur_groupname, False)
        End If
    End Sub

    ''' <summary>
    ''' The IconList image for a status letter, Nothing while the list lacks it.
    ''' </summary>
    Private Function GetStatusImage(ByVal status As String) As Image
        Dim idx As Integer = getImageToDevStatusMapping(status)
        If idx < IconList.Images.Count Then
            Return IconList.Images(idx)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The translated text of a status letter, or the letter itself when it has no text.
    ''' </summary>
    Private Function GetStatusText(ByVal status As String) As String
        Dim key As String = UtilClass.getFullStatus(status)
        If key.Length = 0 Then
            Return status
        End If
        Return _translation.LoadResourceString(key)
    End Function

    ''' <summary>
    ''' The range a tab's pickers give: the whole month of monthPicker when month is True (a
    ''' 30-day month ends on the 30th at 23:59:59), otherwise fromPicker to toPicker as picked.
    ''' </summary>
    Private Sub GetPickedRange(ByVal month As Boolean, ByVal monthPicker As DateTimePicker, ByVal fromPicker As DateTimePicker, ByVal toPicker As DateTimePicker, ByRef ds As Date, ByRef de As Date)
        If month Then
            Dim q As Date = monthPicker.Value
            ds = New Date(q.Year, q.Month, 1, 0, 0, 0)
            de = New Date(q.Year, q.Month, Date.DaysInMonth(q.Year, q.Month), 23, 59, 59)
        Else
            ds = fromPicker.Value
            de = toPicker.Value
        End If
    End Sub

    ''' <summary>The devices of a group; every device for the all-devices group.</summary>
    Private Function GetGroupDevices(ByVal group As String) As ArrayList
        If group = grpAllDevices Then Return daoDev.items()
        Return daoDev.getItemsForGroup(group)
    End Function

    ''' <summary>
    ''' Group info tab: the devices of the group (every device the user may see for the
    ''' all-devices group) with their status and last reading, then the group's current chart over
    ''' the range its radio buttons pick. Without force, the group already shown is not loaded
    ''' again.
    ''' </summary>
    Private Sub plot_group_device_current_log(ByVal group As String, ByVal force As Boolean)
        Static shown As String = Nothing
        If String.IsNullOrEmpty(group) Then Return
        If Not force And group = shown Then Return
        shown = group

        Dim devs As ArrayList = GetGroupDevices(group)

        Label27.Text = group
        PagesGrid.Rows.Clear()
        If devs IsNot Nothing Then
            Dim dev As Device
            For Each dev In devs
                If checkPerm(dev.getGroupname()) <= 0 Then Continue For
                PagesGrid.Rows.Add(GetStatusImage(dev.getStatus()), dev.getHostname(), dev.getIp(), dev.getGroupname(), _
                                   GetStatusText(dev.getStatus()), daoBankCurr.getMaxTimeStampByMac(dev.getMac()).ToString(ST_DT_FMT))
            Next
        End If

        ApplyCheckedRange()
    End Sub

    ''' <summary>
    ''' Device info tab: the device's details and one row per bank (status, current, time of the
    ''' reading, warning and critical limits). Without force, the device already shown is not
    ''' loaded again.
    ''' </summary>
    Private Sub plot_bank_current_log(ByVal mac As String, ByVal force As Boolean)
        Static shown As String = Nothing
        If String.IsNullOrEmpty(mac) Then Return
        If Not force And mac = shown Then Return

        Dim dev As Device = daoDev.getItemByMac(mac)
        If dev Is Nothing Then Return
        shown = mac
        UpdateDeviceInfo(dev)

        GetDataGridView45.Rows.Clear()
        Dim banks As ArrayList = daoBankCurr.getItemsByMac(mac)
        If banks Is Nothing Then Return
        Dim bc As BankCurrent
        Dim cur As String
        For Each bc In banks
            ' A bank that lost contact holds -1.
            If bc.getBankCurrent() < 0 Then
                cur = "-"
            Else
                cur = (bc.getBankCurrent() / 10).ToString("f1") + "A"
            End If
            GetDataGridView45.Rows.Add(GetStatusImage(bc.getBankStatus()), bc.getBank(), bc.getBankIdentify(), GetStatusText(bc.getBankStatus()), cur, _
                                       bc.getTimeStamp().ToString(ST_DT_FMT), (bc.getBankWarning() / 10).ToString("f1") + "A", (bc.getBankCritical() / 10).ToString("f1") + "A")
        Next
    End Sub

    ''' <summary>
    ''' Bank info tab: the bank's details (an ATS's inputs when is_ats), its outlets (number, name,
    ''' status, current and the further fields of the outlet's configuration), and its chart.
    ''' Without force, the bank already shown is not loaded again.
    ''' </summary>
    Private Sub update_bank_data(ByVal mac As String, ByVal bank As Integer, ByVal force As Boolean, ByVal is_ats As Boolean)
        Static shown As String = Nothing
        If String.IsNullOrEmpty(mac) Or bank < 0 Then Return
        If Not force And mac & ":" & bank = shown Then Return
        shown = mac & ":" & bank

        UpdateBankDisplay(mac, bank, is_ats)

        GetDataGridView23.Rows.Clear()
        Dim plugs As ArrayList = daoPlugCurr.getItemByMacBank(mac, bank)
        If plugs IsNot Nothing Then
            Dim pc As PlugCurrent
            Dim j As Integer
            Dim cfg() As String
            ' Outlets are numbered across the plug records, eight per offset (offset 1, plug 3 is
            ' outlet 11); the configuration is "name,..." as the device gives it.
            For Each pc In plugs
                For j = 1 To 8
                    If String.IsNullOrEmpty(pc.getPlugXConfig(j)) Then Continue For
                    cfg = (pc.getPlugXConfig(j) & ",,,").Split(New Char() {","c})
                    GetDataGridView23.Rows.Add(pc.getPlugOffset() * 8 + j, cfg(0), pc.getPlugXStatus(j), (pc.getPlugXCurrent(j) / 10).ToString("f1") + "A", cfg(1), cfg(2), cfg(3))
                Next
            Next
        End If

        populateBankCALog(mac, bank, True, is_ats)
    End Sub

    ''' <summary>
    ''' Data log tab for one device over the month or range its pickers give. The current log
    ''' (GetRadioButton51) lists the newest readings, one page of GetNumericUpDown5 rows, with the
    ''' averages and the accumulated current of the range; the power log lists each day's energy
    ''' per bank. Without force, the same log is not loaded again.
    ''' </summary>
    Private Sub update_dev_log(ByVal mac As String, ByVal force As Boolean)
        Static shown As String = Nothing
        Dim ds, de As Date
        GetPickedRange(RadioButton2.Checked, DateTimePicker7, DateTimePicker3, DateTimePicker2, ds, de)
        If String.IsNullOrEmpty(mac) Then Return
        Dim key As String = mac & GetRadioButton51.Checked.ToString() & ds.ToString() & de.ToString()
        If Not force And key = shown Then Return
        Dim dev As Device = daoDev.getItemByMac(mac)
        If dev Is Nothing Then Return
        shown = key

        EntriesGrid.Rows.Clear()
        If Not GetRadioButton51.Checked Then
            AddPowerLogRows(dev, ds, de)
            ResortGrid(EntriesGrid)
            Return
        End If

        Dim rows As Integer = Math.Max(1, CInt(GetNumericUpDown5.Value))
        Dim total As Integer = daoCaBankHistLog.getItemCountBetweenDatesForMac(mac, de, ds)
        Dim trans As Integer = _sysConfig.getTemperatureTransform()
        Dim h As BankCAHistory
        For Each h In daoCaBankHistLog.getItemsBetweenDatesForMac(mac, de, ds, GetDataLogPageStart(key, total, rows), rows, True)
            EntriesGrid.Rows.Add(dev.getIp(), h.getTimeStamp().ToString(ST_DT_FMT), h.getBank(), (h.getBankCurrent() / 10).ToString("f1"), _
                                 UtilClass.getUserTemperature(h.getTemperature(), trans).ToString("f1"), h.getHumidity())
        Next
        ResortGrid(EntriesGrid)

        SettingLabel1.Text = (daoCaBankHistLog.getAvgCurrentBetweenDatesForMac(mac, de, ds) / 10).ToString("f1") + "A"
        SettingLabel2.Text = (daoCaBankHistLog.getAccuCurrentBetweenDatesForMac(mac, de, ds) / 10).ToString("f1") + "A"
        Label21.Text = UtilClass.getUserTemperature(daoCaBankHistLog.getAvgTemperatureBetweenDatesForMac(mac, de, ds), trans).ToString("f1") + "°" + UtilClass.getUserTemperatureUnit(trans)
        Label23.Text = daoCaBankHistLog.getAvgHumidityBetweenDatesForMac(mac, de, ds).ToString("f1") + "%"
    End Sub

    ''' <summary>
    ''' Data log tab for a group: the current log lists the group's current history (one page) with
    ''' its average and accumulated current; the power log lists the daily energy of each device of
    ''' the group. Without force, the same log is not loaded again.
    ''' </summary>
    Private Sub update_group_log(ByVal group As String, ByVal force As Boolean)
        Static shown As String = Nothing
        Dim ds, de As Date
        GetPickedRange(RadioButton2.Checked, DateTimePicker7, DateTimePicker3, DateTimePicker2, ds, de)
        If String.IsNullOrEmpty(group) Then Return
        Dim key As String = group & GetRadioButton51.Checked.ToString() & ds.ToString() & de.ToString()
        If Not force And key = shown Then Return
        shown = key

        EntriesGrid.Rows.Clear()
        If Not GetRadioButton51.Checked Then
            Dim devs As ArrayList = GetGroupDevices(group)
            If devs Is Nothing Then Return
            Dim dev As Device
            For Each dev In devs
                If checkPerm(dev.getGroupname()) > 0 Then AddPowerLogRows(dev, ds, de)
            Next
            ResortGrid(EntriesGrid)
            Return
        End If

        Dim rows As Integer = Math.Max(1, CInt(GetNumericUpDown5.Value))
        Dim total As Integer = daoCaGroupHistLog.getItemCountBetweenDatesForGroup(group, de, ds)
        Dim h As GroupCAHistory
        For Each h In daoCaGroupHistLog.getItemsBetweenDatesForGroup(group, de, ds, GetDataLogPageStart(key, total, rows), rows, True)
            EntriesGrid.Rows.Add(h.getGroupname(), h.getTimeStamp().ToString(ST_DT_FMT), "-", (h.getGroupCurrent() / 10).ToString("f1"), "-", "-")
        Next
        ResortGrid(EntriesGrid)

        SettingLabel1.Text = (daoCaGroupHistLog.getAvgCurrentBetweenDatesForGroup(group, de, ds) / 10).ToString("f1") + "A"
        SettingLabel2.Text = (daoCaGroupHistLog.getAccuCurrentBetweenDatesForGroup(group, de, ds) / 10).ToString("f1") + "A"
        Label21.Text = "-"
        Label23.Text = "-"
    End Sub

    ''' <summary>
    ''' Adds a data log row per bank and day of the device's energy results in the range: the
    ''' stored energy (kept scaled by 1000), or else the bank voltage times the day's accumulated
    ''' counter divided by 3,600,000.
    ''' </summary>
    Private Sub AddPowerLogRows(ByVal dev As Device, ByVal ds As Date, ByVal de As Date)
        Dim r As BankCAResult
        Dim bc As BankCurrent
        Dim kwh As Double
        For Each r In daoCaBankRes.getItemsBetweenDatesForMac(dev.getMac(), de, ds)
            If r.getBank() < 1 Then Continue For
            kwh = 0
            If r.getKwhEnergy() > 0 Then
                kwh = r.getKwhEnergy() / 1000
            Else
                bc = daoBankCurr.getItemByMacBank(dev.getMac(), r.getBank())
                If bc IsNot Nothing Then kwh = bc.getBankVoltage() * r.getBankCxdegree() / 3600000
            End If
            EntriesGrid.Rows.Add(dev.getIp(), New Date(r.getYear(), r.getMonth(), r.getDay()).ToString("yyyy/MM/dd"), r.getBank(), kwh.ToString("f3"), "-", "-")
        Next
    End Sub

    ' The current log's page (from 1) and page count, and the log they belong to.
    Private _dataLogPage As Integer = 1
    Private _dataLogPages As Integer = 1
    Private _dataLogKey As String

    ''' <summary>
    ''' The first row of the current log's page to show: page 1 of a log (key) not shown before,
    ''' else the page stepped to, kept within the pages that total rows make; GetLabel8 shows it as
    ''' page/pages.
    ''' </summary>
    Private Function GetDataLogPageStart(ByVal key As String, ByVal total As Integer, ByVal rows As Integer) As Integer
        If key <> _dataLogKey Then _dataLogPage = 1
        _dataLogKey = key
        _dataLogPages = Math.Max(1, CInt(Math.Ceiling(total / rows)))
        _dataLogPage = Math.Min(Math.Max(1, _dataLogPage), _dataLogPages)
        GetLabel8.Text = _dataLogPage.ToString() & "/" & _dataLogPages.ToString()
        Return (_dataLogPage - 1) * rows
    End Function

    Private Sub OnDataLogPageClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetButton7.Click, GetButton9.Click, GetButton6.Click, GetButton10.Click
        If sender Is GetButton7 Then
            StepDataLogPage(PAGE_OPERATION.FIRST_PAGE)
        ElseIf sender Is GetButton9 Then
            StepDataLogPage(PAGE_OPERATION.PREV_PAGE)
        ElseIf sender Is GetButton6 Then
            StepDataLogPage(PAGE_OPERATION.NEXT_PAGE)
        Else
            StepDataLogPage(PAGE_OPERATION.LAST_PAGE)
        End If
    End Sub

    ''' <summary>
    ''' Steps the data log's current log to the first, previous, next or last page and shows it.
    ''' </summary>
    Private Sub StepDataLogPage(ByVal op As PAGE_OPERATION)
        Select Case op
            Case PAGE_OPERATION.FIRST_PAGE
                _dataLogPage = 1
            Case PAGE_OPERATION.PREV_PAGE
                _dataLogPage -= 1
            Case PAGE_OPERATION.NEXT_PAGE
                _dataLogPage += 1
            Case PAGE_OPERATION.LAST_PAGE
                _dataLogPage = _dataLogPages
        End Select
        If cur_nodelevel = 0 Then
            update_group_log(cur_groupname, True)
        Else
            update_dev_log(cur_mac, True)
        End If
    End Sub

    ''' <summary>
    ''' A reloaded data log or events grid that a header click put in order gets that order again:
    ''' the column and direction its header clicks recorded.
    ''' </summary>
    Private Sub ResortGrid(ByVal grid As DataGridView)
        If grid.SortedColumn Is Nothing Then Return
        If grid Is EntriesGrid Then
            grid.Sort(grid.Columns(_firstSortColumn), _firstSortDirection)
        Else
            grid.Sort(grid.Columns(_pendingSortColumnIndex), _pendingSortDirection)
        End If
    End Sub

    ''' <summary>
    ''' Device events tab: the device's events over the month or range its pickers give. Without
    ''' force, the same list is not loaded again.
    ''' </summary>
    Private Sub plot_log(ByVal mac As String, ByVal force As Boolean)
        Static shown As String = Nothing
        Dim ds, de As Date
        GetPickedRange(RadioButton4.Checked, DateTimePicker4, DateTimePicker6, DateTimePicker5, ds, de)
        If String.IsNullOrEmpty(mac) Then Return
        Dim key As String = mac & ds.ToString() & de.ToString()
        If Not force And key = shown Then Return
        shown = key

        ErrorGrid.Rows.Clear()
        AddEventRows(mac, ds, de)
        ResortGrid(ErrorGrid)
    End Sub

    ''' <summary>
    ''' Adds a row per event of the device in the range; bank 0 marks a device-level event.
    ''' </summary>
    Private Sub AddEventRows(ByVal mac As String, ByVal ds As Date, ByVal de As Date)
        Dim ev As BaseClasses.EventLog
        Dim bank As String
        For Each ev In daoEventLog.getItemsBetweenDatesForMac(mac, de, ds)
            bank = IIf(ev.getBank() = 0, "-", ev.getBank().ToString())
            ErrorGrid.Rows.Add(ev.getHostname(), ev.getIp(), ev.getTimeStamp().ToString(ST_DT_FMT), bank, ev.getDescription(), (ev.getCurrent() / 10).ToString("f1") + "A")
        Next
    End Sub

    ''' <summary>
    ''' Report tab for a group: the devices of the group (all devices the user may see for the
    ''' all-devices group) ranked by the report its radio buttons pick, the top GetComboBoxSlot24
    ''' of them drawn as bars. The average current reports rank the present bank currents; the
    ''' others rank the history of the month or range picked. Without force, the same report is
    ''' not drawn again.
    ''' </summary>
    Private Sub plot_group_log(ByVal group As String, ByVal force As Boolean)
        Static shown As String = Nothing
        Dim ds, de As Date
        GetPickedRange(RadioButton1.Checked, GetDateTimePickerSlot05, DateTimePicker1, GetDateTimePickerSlot02, ds, de)
        If String.IsNullOrEmpty(group) Then Return

        ' Radio buttons in the order of the report group box: high, then low, of the average
        ' humidity, average temperature, average current and accumulated current.
        Dim radios() As RadioButton = {GetRadioButtonSlot19, GetRadioButtonSlot20, GetRadioButtonSlot21, GetRadioButtonSlot22, _
                                       GetRadioButtonSlot13, GetRadioButtonSlot14, GetRadioButtonSlot15, GetRadioButtonSlot16}
        Dim types() As DaoBankCAHistory.ReportType = {DaoBankCAHistory.ReportType.HighAvgHumidity, DaoBankCAHistory.ReportType.HighAvgTemperature, _
                                                      DaoBankCAHistory.ReportType.HighAvgCurrent, DaoBankCAHistory.ReportType.HighAccuPower, _
                                                      DaoBankCAHistory.ReportType.LowAvgHumidity, DaoBankCAHistory.ReportType.LowAvgTemperature, _
                                                      DaoBankCAHistory.ReportType.LowAvgCurrent, DaoBankCAHistory.ReportType.LowAccuPower}
        Dim sel As Integer = Array.FindIndex(radios, Function(r As RadioButton) r.Checked)
        If sel < 0 Then Return
        Dim key As String = group & sel.ToString() & ds.ToString() & de.ToString() & GetComboBoxSlot24.Text
        If Not force And key = shown Then Return
        shown = key

        Dim high As Boolean = sel < 4
        Dim items As New ArrayList
        Dim rv As DaoBankCAHistory.ReportValue
        If types(sel) = DaoBankCAHistory.ReportType.HighAvgCurrent Or types(sel) = DaoBankCAHistory.ReportType.LowAvgCurrent Then
            Dim cv As DaoBankCurrent.ReportValue
            For Each cv In daoBankCurr.getReportItems(IIf(high, DaoBankCurrent.ReportType.HighAvgCurrent, DaoBankCurrent.ReportType.LowAvgCurrent))
                rv = New DaoBankCAHistory.ReportValue
                rv.mac = cv.mac
                rv.valFloat = cv.valFloat / 10
                items.Add(rv)
            Next
        Else
            Dim hv As DaoBankCAHistory.ReportValue
            For Each hv In daoCaBankHistLog.getReportItemsBetweenDates(types(sel), de, ds)
                ' Power reports come as whole numbers; they are ranked like the others.
                If types(sel) = DaoBankCAHistory.ReportType.HighAccuPower Or types(sel) = DaoBankCAHistory.ReportType.LowAccuPower Then
                    hv.valFloat = hv.valInt
                End If
                items.Add(hv)
            Next
        End If
        If high Then
            items.Sort(New ReportValueDescendingComparer())
        Else
            items.Sort(New ReportValueAscendingComparer())
        End If

        Dim topN As Integer = CInt(Val(GetComboBoxSlot24.Text))
        Dim labels As New System.Collections.Generic.List(Of String)
        Dim values As New PointPairList
        Dim dev As Device
        For Each rv In items
            If topN > 0 And labels.Count >= topN Then Exit For
            dev = daoDev.getItemByMac(rv.mac)
            If dev Is Nothing Then Continue For
            If checkPerm(dev.getGroupname()) <= 0 Then Continue For
            If group <> grpAllDevices And dev.getGroupname() <> group Then Continue For
            labels.Add(dev.getIp())
            values.Add(labels.Count, rv.valFloat)
        Next

        Dim pane As GraphPane = GetZedGraphControlSlot27.GraphPane
        pane.CurveList.Clear()
        pane.Title.Text = radios(sel).Text
        pane.XAxis.Title.Text = group
        pane.YAxis.Title.Text = String.Empty
        pane.XAxis.Type = AxisType.Text
        pane.XAxis.Scale.TextLabels = labels.ToArray()
        pane.AddBar(String.Empty, values, Color.MediumBlue)
        pane.Legend.IsVisible = False
        pane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45.0F)
        pane.Fill = New Fill(Color.White, Color.FromArgb(220, 220, 255), 45.0F)
        GetZedGraphControlSlot27.AxisChange()
        GetZedGraphControlSlot27.Refresh()
    End Sub
    Private Function RequireDeviceSelected() As Boolean
        Return IsDeviceNodeSelected(True)
    End Function
    ''' <summary>
    ''' Level 0 nodes are groups, level 1 devices and level 2 banks. With showmesg False the check
    ''' runs silently.
    ''' </summary>
    Private Function IsDeviceNodeSelected(ByVal showmesg As Boolean) As Boolean
        Dim nd As TreeNode = NavigationTree.SelectedNode
        If nd Is Nothing Then
            If showmesg Then MsgBox(_translation.LoadResourceString("selnpxgpudgceinst"))
            Return False
        Else
            'This is a device
            If nd.Level <> 1 Then
                If showmesg Then MsgBox(_translation.LoadResourceString("dhorAthuserlectoeveo"))
                Return False
            End If

            Return True
        End If
    End Function
    Private Function RequireLeafNodeSelected() As Boolean
        Dim nd As TreeNode = NavigationTree.SelectedNode
        If nd Is Nothing Then
            MsgBox(_translation.LoadResourceString("sxventkseveotebnog"))
            Return False
        Else
            'This is a bank
            If nd.Level <> 2 Then
                MsgBox(_translation.LoadResourceString("Selekwhktqbbaiuvlkt"))
                Return False
            End If

            Return True
        End If
    End Function
    Private Function RequireGroupNodeSelected() As Boolean
        Return IsGroupNodeSelected(True)
    End Function
    Private Function IsGroupNodeSelected(ByVal showmesg As Boolean) As Boolean
        Dim nd As TreeNode = NavigationTree.SelectedNode
        If nd Is Nothing Then
            If showmesg Then MsgBox(_translation.LoadResourceString("seldilgn tpdnnpidne."))
            Return False
        Else
            'This is a group
            If nd.Level <> 0 Then
                If showmesg Then MsgBox(_translation.LoadResourceString("xLumigjkt sxl"))
                Return False
            End If

            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the dialog unless it was cancelled. Returns Nothing when the selected device is no
    ''' longer stored, when checkPerm does not give 2 for its group, or when neither a device nor a
    ''' group node is selected.
    ''' </summary>
    Private Function CreateRangePicker(ByVal title As String, ByVal short_format As Boolean) As RmRangePickerDlg
        Dim cm As String = String.Empty
        Dim ur As RmRangePickerDlg = Nothing
        Dim dlg As New RmRangePickerDlg
        dlg.SetTrans(_translation)
        If IsDeviceNodeSelected(False) Then
            'get ip
            Dim dev As Device = daoDev.getItemByIp(NavigationTree.SelectedNode.Text)
            If dev Is Nothing Then
                MsgBox(_translation.LoadResourceString("The selected dno lon ger"))
                Return ur
            End If

            If checkPerm(dev.getGroupname) <> 2 Then
                MsgBox(_translation.LoadResourceString("Ywd wien kbas the ss"))
                Return ur
            End If

            If title = "log_dialog_table_title_1_" Then
                cm = _translation.LoadResourceString("dbbank")
            ElseIf title = "log_dialog_table_title_2_" Then
                cm = _translation.LoadResourceString("strsee")
            ElseIf title = "plot_curr_pick_title_" Then
                cm = _translation.LoadResourceString("dskplampdraph")
            Else
                cm = String.Empty
            End If
            dlg.setTitle(title, dev.getIp(), dev.getHostname())
            If short_format Then dlg.setShortFormat(True)

        ElseIf IsGroupNodeSelected(False) Then
            If Me.cur_groupname = grpAllDevices And Me.myname <> "admin" Then
                MsgBox(_translation.LoadResourceString("strYrrrnztltmf.").Replace("zzDNzz", grpAllDevices))
            End If
            If title = "log_dialog_table_title_1_" Then
                cm = _translation.LoadResourceString("strLKPxkjUSLT")
            ElseIf title = "log_dialog_table_title_2_" Then
                cm = _translation.LoadResourceString("strHltycrvou")
            ElseIf title = "plot_curr_pick_title_" Then
                cm = _translation.LoadResourceString("strcuplxopoup")
            ElseIf title = "upl_tmp_pick_" Then
                cm = _translation.LoadResourceString("s pui daghtent Hahtst")

            End If
            dlg.setTitle(cm, Me.cur_groupname)
            If short_format Then dlg.setShortFormat(True)

        Else

            MsgBox(_translation.LoadResourceString("Spusult pdu opo ogm amd)"))
            Return Nothing
        End If

        ' Ticks are paused only while the modal dialog is open and resume whatever the result.
        disableTick()
        Dim r As DialogResult = dlg.ShowDialog()
        enableTick()

        ' Any result other than Cancel counts as accepted.
        If r <> Windows.Forms.DialogResult.Cancel Then
            Return dlg
        End If
        Return ur
    End Function
End Class
