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

    Private Sub OnScanDevicesClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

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
            Dim group As String = scd.ComboBoxGroups.SelectedItem.ToString()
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
        Dim nd As TreeNode = findGroupIdx(NavigationTree.Nodes, group, False)
        If nd Is Nothing = False Then
            nd.Nodes.Add(ip)
        Else
            MsgBox(_translation.LoadResourceString("strCo09010868675ld"))
            Exit Sub

        End If

        'add to the node for all devices even if the node is a duplicate
        nd = findGroupIdx(NavigationTree.Nodes, grpAllDevices, False)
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
    Private Sub OnUserManageClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim f As New UserManageDlg(daoUser, daoUserPerm, daoGroup)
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
    Private Sub OnFirstLinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim txt As String = LinkLabel1.Links(0).LinkData
        OpenLink(txt)


    End Sub
    Private Sub OnSecondLinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim txt As String = GetLinkLabel37.Links(0).LinkData
        OpenLink(txt)


    End Sub
    Private Sub OnAboutClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim a As New AboutBox()
        a.SetTrans(_translation)
        a.ShowDialog()
    End Sub
    Private Sub OnViewCurrentMacClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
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
        ' Only the minute field is compared, so the gap is measured across one hour wrap. A
        ' previous record at 10:58 and the next at 11:05 give 65 - 58 = 7, which is a gap. Zero
        ' rows then go in at 10:59 and 11:04 so the filled curve drops to zero across it. Gaps of
        ' three minutes or less stay joined.
        For idx = 1 To lx.Count - 1
            pr = lx(idx - 1)
            Dim ps As Integer = pr.getTimeStamp.Minute
            Dim nx As BankCAHistory = lx(idx)
            Dim pe As Integer = nx.getTimeStamp.Minute
            If pe < ps Then
                pe = pe + 60
            End If
            Dim diff As Integer = pe - ps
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
                ' Together with Next this steps past both inserted rows, so the following
                ' comparison starts from nx.
                idx = idx + 2


            End If

        Next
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
    Private Sub OnReportTabChanged(ByVal sender As Object, ByVal e As System.EventArgs)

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
