' Switches the main window between two display layouts, turns tree selections into the current
' group, device or bank and shows them in the open tab, and draws, exports and deletes group
' current history. Selection handlers set the shared cur_* fields; HandleViewGroup, HandleViewPdu
' and HandleViewPduBank then pick the drawing routine for the selected tab. A mutex-guarded
' counter is raised while the window is minimized or the export dialog is open, and isTickEnabled
' reports false until every disableTick has had its enableTick. History charts run through
' ApplyPresetRange or ApplyCheckedRange into ApplyDateRange and PlotHistory, which pads the stored
' samples with zero points using GetHistoryWithGaps.
Imports SnmpProtocol
Imports System.Collections.Generic
Imports DbDao
Imports System.Threading
Imports ZedGraph
Imports System.IO
Imports System.Text
Imports SMSoftCharts
Imports System.Drawing.Printing
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'the Ui mode (1 easymode, 2 expert mode)

    Private Sub OnDisplayModeChanged(ByVal d As Object, ByVal e As System.EventArgs) Handles GetRadioButton50.CheckedChanged, GetRadioButton51.CheckedChanged
        Dim chg As RadioButton = d
        ' CheckedChanged fires on both radio buttons when the choice moves, once for the one being
        ' cleared; returning on the unchecked one makes the layout switch and redraw run once per
        ' change.
        If chg.Checked = 0 Then Return

        ' The single-line variant applies when the footer label holds exactly the text resolved
        ' for this key; it decides whether the slot33 column and Label42 (after GetRadioButton51)
        ' or the slot29 column (after GetRadioButton50) are shown.
        Dim Single_line As Boolean = IIf(FooterLabel.Text = StringResolver.ResolveString(253113641), True, False)
        ' In both variants of this branch, the numeric box and its buttons appear and the slot29
        ' column stays hidden; only slot33 and Label42 depend on the variant.
        If GetRadioButton51.Checked Then
            If Single_line Then
                GetLabel4.Visible = True
                GetNumericUpDown5.Visible = True
                GetButton7.Visible = True
                GetButton6.Visible = True
                GetButton10.Visible = True
                GetButton9.Visible = True
                GetLabel8.Visible = True
                GetDataGridViewTextBoxColumnSlot29.Visible = False
                If Me.GetDataGridViewTextBoxColumnSlot32 IsNot Nothing Then
                    Me.GetDataGridViewTextBoxColumnSlot32.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111634))
                End If
                GetDataGridViewTextBoxColumnSlot33.Visible = False
                Label42.Visible = False
            Else
                GetLabel4.Visible = True
                GetNumericUpDown5.Visible = True
                GetButton7.Visible = True
                GetButton6.Visible = True
                GetButton10.Visible = True
                GetButton9.Visible = True
                GetLabel8.Visible = True
                GetDataGridViewTextBoxColumnSlot29.Visible = False
                If Me.GetDataGridViewTextBoxColumnSlot32 IsNot Nothing Then
                    Me.GetDataGridViewTextBoxColumnSlot32.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253111634))
                End If
                GetDataGridViewTextBoxColumnSlot33.Visible = True
                Label42.Visible = True
            End If
        ElseIf GetRadioButton50.Checked Then
            ' This branch hides the numeric box and its buttons and clears the four value labels,
            ' so no reading from the other layout stays on screen.
            If Single_line Then
                GetLabel4.Visible = False
                GetNumericUpDown5.Visible = False
                GetButton7.Visible = False
                GetButton6.Visible = False
                GetButton10.Visible = False
                GetButton9.Visible = False
                GetLabel8.Visible = False
                GetDataGridViewTextBoxColumnSlot29.Visible = False
                If Me.GetDataGridViewTextBoxColumnSlot32 IsNot Nothing Then
                    Me.GetDataGridViewTextBoxColumnSlot32.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253109656))
                End If
                GetDataGridViewTextBoxColumnSlot33.Visible = False
                Label42.Visible = False
                ' reset textbox value
                Label23.Text = StringResolver.ResolveString(253123368)
                Label21.Text = StringResolver.ResolveString(253123368)
                SettingLabel1.Text = StringResolver.ResolveString(253123368)
                SettingLabel2.Text = StringResolver.ResolveString(253123368)
            Else
                GetLabel4.Visible = False
                GetNumericUpDown5.Visible = False
                GetButton7.Visible = False
                GetButton6.Visible = False
                GetButton10.Visible = False
                GetButton9.Visible = False
                GetLabel8.Visible = False
                GetDataGridViewTextBoxColumnSlot29.Visible = True
                If Me.GetDataGridViewTextBoxColumnSlot32 IsNot Nothing Then
                    Me.GetDataGridViewTextBoxColumnSlot32.HeaderText = _translation.LoadResourceString(StringResolver.ResolveString(253109656))
                End If
                GetDataGridViewTextBoxColumnSlot33.Visible = False
                Label42.Visible = False
                ' reset textbox value
                Label23.Text = StringResolver.ResolveString(253123368)
                Label21.Text = StringResolver.ResolveString(253123368)
                SettingLabel1.Text = StringResolver.ResolveString(253123368)
                SettingLabel2.Text = StringResolver.ResolveString(253123368)
            End If

        End If
        ' The redraw is forced so the open tab rebuilds under the new column and control layout,
        ' even though it already shows the same group or device.
        If cur_nodelevel = 0 Then
            If cur_groupname IsNot Nothing Then HandleViewGroup(cur_groupname, True)
        Else
            If cur_mac IsNot Nothing Then HandleViewPdu(cur_mac, True)
        End If
    End Sub

    ''' <summary>
    ''' Shows a group in the open tab: its devices and chart, its data log, its devices' events or
    ''' its report. Without force, a tab that already shows this group is left as it is.
    ''' </summary>
    Private Sub HandleViewGroup(ByVal group As String, ByVal force As Boolean)
        ' A tab not listed here (the device and bank tabs) gets no drawing, so OnTreeNodeSelected
        ' moves away from those tabs before calling this for a group.
        Dim tab As TabPage = MainTabs.SelectedTab
        If tab Is DetailsTab Then
            plot_group_device_current_log(group, force)
        ElseIf tab Is SettingsTab Then
            update_group_log(group, force)
        ElseIf tab Is LogTab Then
            reloadEvents(group, force)
        ElseIf tab Is TabPage1 Then
            plot_group_log(group, force)
        End If
    End Sub

    ''' <summary>
    ''' Shows a device in the open tab: its details and banks, its data log or its events.
    ''' </summary>
    Private Sub HandleViewPdu(ByVal mac As String, ByVal force As Boolean)
        ' Only three tabs respond; the group-only tabs and the bank tab draw nothing here, which
        ' is why OnTreeNodeSelected switches to OverviewTab when a device is picked from one of
        ' them.
        Dim tab As TabPage = MainTabs.SelectedTab
        If tab Is OverviewTab Then
            plot_bank_current_log(mac, force)
        ElseIf tab Is SettingsTab Then
            update_dev_log(mac, force)
        ElseIf tab Is LogTab Then
            plot_log(mac, force)
        End If
    End Sub

    Private Sub OnWindowStateChanged(ByVal d As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' The Static flag survives between calls and records that the minimize has already raised
        ' the tick counter, so it is raised once per minimize.
        Static oldSize As Boolean = False

        ' The first Resize event with the window minimized raises the counter. The next Resize
        ' event after that lowers it again, so the counter returns to its earlier value.
        If Me.WindowState = FormWindowState.Minimized And oldSize = False Then
            Me.disableTick()
            oldSize = True
        ElseIf oldSize = True Then
            Me.enableTick()
            oldSize = False
        End If

    End Sub

    ''' <summary>
    ''' Calls nest. For example, minimizing raises the counter to 1 and opening the export dialog
    ''' raises it to 2, and it takes both matching enableTick calls to bring it back to 0.
    ''' </summary>
    Public Sub disableTick()
        ' The mutex serializes the counter change with readers in isTickEnabled, which may run on
        ' another thread.
        _appMutex.WaitOne()
        Me._sortColumnIndex += 1
        _appMutex.ReleaseMutex()

    End Sub

    Public Sub enableTick()
        _appMutex.WaitOne()
        Me._sortColumnIndex -= 1
        _appMutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' True only when every disableTick has been matched by an enableTick, that is when the counter
    ''' is exactly zero.
    ''' </summary>
    Private Function isTickEnabled() As Boolean
        _appMutex.WaitOne()
        Dim res As Boolean
        If Me._sortColumnIndex = 0 Then
            res = True
        Else
            res = False
        End If

        _appMutex.ReleaseMutex()
        Return res
    End Function

    Private Sub UpdateControlsEnabled(ByVal d As Object, ByVal e As System.EventArgs) Handles GetRadioButtonSlot19.CheckedChanged, GetRadioButtonSlot20.CheckedChanged, GetRadioButtonSlot21.CheckedChanged, GetRadioButtonSlot22.CheckedChanged, GetRadioButtonSlot13.CheckedChanged, GetRadioButtonSlot14.CheckedChanged, GetRadioButtonSlot15.CheckedChanged, GetRadioButtonSlot16.CheckedChanged
        ' When either of these two radio buttons is checked, the date choices below do not apply,
        ' so the other radio buttons and three date pickers are disabled. Any other combination
        ' enables them again.
        If GetRadioButtonSlot15.Checked = True Or GetRadioButtonSlot21.Checked = True Then
            RadioButton1.Enabled = False
            RadioButtonSlot01.Enabled = False
            DateTimePicker1.Enabled = False
            GetDateTimePickerSlot05.Enabled = False
            GetDateTimePickerSlot02.Enabled = False
        Else

            RadioButton1.Enabled = True
            RadioButtonSlot01.Enabled = True
            DateTimePicker1.Enabled = True
            GetDateTimePickerSlot05.Enabled = True
            GetDateTimePickerSlot02.Enabled = True

        End If
    End Sub

    Private Sub OnShowReportClick(ByVal d As Object, ByVal e As System.EventArgs) Handles GetButtonSlot07.Click
        ' An empty or unset group name draws nothing; otherwise the report is redrawn with force,
        ' even if it already shows this group.
        If Not String.IsNullOrEmpty(cur_groupname) Then
            plot_group_log(cur_groupname, True)
        End If
    End Sub

    Public Sub RestoreWindowState()
        ' Puts back the state saved in OnSwitchToEasyMode, so the window reopens maximized or
        ' normal as it was before the switch.
        Me.WindowState = Me._previousWindowState
    End Sub


    Private Sub RefreshPduTitle(ByVal d As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick

        ' Every failure on this timer path is swallowed so a tick never raises; the title simply
        ' keeps its last text.
        Try

            ' In the easy layout this form must stay hidden, so each tick hides it again and does
            ' nothing more.
            If ModeUI = 1 Then

                Me.Hide()
                Return
            End If

            ' A bank number of -1 means no bank node is selected (OnTreeNodeSelected resets it),
            ' so there is no bank title to build.
            If cur_pdu_bank = -1 Then Return

            Dim current As BaseClasses.BankCurrent = daoBankCurr.getItemByMacBank(cur_mac, cur_pdu_bank)
            If current Is Nothing Then Return

            ' cur_pdu is rebuilt on each tick from the bank number and its identify text. An empty
            ' identify is replaced by a resolved fallback, so the label text never ends up with a
            ' blank name.
            cur_pdu = StringResolver.ResolveString(253113706) & cur_pdu_bank.ToString(StringResolver.ResolveString(253113751)) & StringResolver.ResolveString(253122111) & IIf(String.IsNullOrEmpty(current.getBankIdentify), StringResolver.ResolveString(253123368), current.getBankIdentify) & StringResolver.ResolveString(253122072)

            Label16.Text = cur_ip + StringResolver.ResolveString(253122111) + cur_pdu + StringResolver.ResolveString(253122072)

        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub OnSwitchToEasyMode(ByVal d As Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItemSlot28.Click

        ModeUI = 1
        Me.Hide()
        ' The window state is saved here so that RestoreFromEasyMode can return the window to it
        ' through RestoreWindowState.
        Me._previousWindowState = Me.WindowState
        _easyModeForm.updateGrpDevList()
        _easyModeForm.RestoreFromExpertMode()
        ' The refresh timer is stopped while the easy form is in use; RestoreFromEasyMode starts
        ' it again.
        RefreshTimer.Enabled = False

    End Sub

    ''' <summary>
    ''' Undoes OnSwitchToEasyMode in reverse: mode 2, form shown, timer restarted, saved window
    ''' state applied.
    ''' </summary>
    Public Sub RestoreFromEasyMode()
        ModeUI = 2
        Me.Show()
        RefreshTimer.Enabled = True
        RestoreWindowState()

    End Sub

    Private Sub OnReloadHistory(ByVal d As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' cur_pdu is set only for a bank selection or by the title refresh, so this reload does
        ' nothing until a bank is chosen. Both conditions are evaluated because And does not
        ' short-circuit.
        If cur_pdu IsNot Nothing And cur_mac IsNot Nothing Then
            HandleViewPduBank(cur_mac, cur_pdu_bank, True, cur_pdu_is_ats)
        End If

    End Sub

    ''' <summary>
    ''' Shows a bank: its details, outlets and chart in the bank tab; any other tab shows its
    ''' device.
    ''' </summary>
    Private Sub HandleViewPduBank(ByVal mac As String, ByVal bank As Integer, ByVal force As Boolean, ByVal is_ats As Boolean)
        If MainTabs.SelectedTab Is TabPage12 Then
            update_bank_data(mac, bank, force, is_ats)
        Else
            HandleViewPdu(mac, force)
        End If
    End Sub

    ''' <summary>
    ''' The selected node becomes the current selection by its level, as BuildDeviceTree makes
    ''' them: a group (0), a device by its IP (1) or a bank "Bank1:name/" (2), the last two seen in
    ''' their group. The open tab shows it; a tab that can't show that level gives way to the
    ''' level's own tab (group info, device info, bank info).
    ''' </summary>
    Private Sub OnTreeNodeSelected(ByVal d As Object, ByVal e As TreeViewEventArgs) Handles NavigationTree.AfterSelect
        ' Levels come from the tree shape: 0 is a group, 1 a device under it, 2 a bank under a
        ' device. A bank's device node is therefore its parent, and the group node is the parent
        ' of the device node.
        Dim n As TreeNode = e.Node
        Dim devNode As TreeNode = IIf(n.Level = 2, n.Parent, n)
        Dim dev As BaseClasses.Device = Nothing
        If n.Level > 0 Then
            ' Device nodes are labelled with the IP, so the lookup uses the node text. A device
            ' that is no longer stored ends the handler before any selection field is changed.
            dev = daoDev.getItemByIp(devNode.Text)
            If dev Is Nothing Then Return
        End If

        Dim grpNode As TreeNode = IIf(n.Level = 0, n, devNode.Parent)
        cur_nodelevel = n.Level
        cur_groupname = grpNode.Text
        ' A group selected from code (the device delete selects the first one) keeps the device
        ' that the caller is still working on; one clicked by the user lets go of it. (Mono gives
        ' a selection by the arrow keys the same Unknown action as one from code.)
        If e.Action <> TreeViewAction.Unknown Then
            cur_ip = Nothing
            cur_mac = Nothing
        End If
        ' Bank fields are cleared on every selection so that a group or device pick never keeps a
        ' bank from an earlier pick.
        cur_pdu = Nothing
        cur_pdu_bank = -1
        cur_pdu_is_ats = False
        If dev IsNot Nothing Then
            cur_ip = dev.getIp()
            cur_mac = dev.getMac()
            cur_pdu_is_ats = _atsInfoDao.getItemByMac(cur_mac) IsNot Nothing
        End If
        If n.Level = 2 Then
            cur_pdu = n.Text
            ' The bank number sits between the four-character prefix and the colon. For
            ' "Bank12:name/", IndexOf(":") is 6, so Substring(4, 2) gives "12" and the number 12.
            cur_pdu_bank = Integer.Parse(n.Text.Substring(4, n.Text.IndexOf(":") - 4))
        End If

        Dim tab As TabPage = MainTabs.SelectedTab
        ' Each level has its own tab. If the open tab can't show the new level it is replaced, and
        ' then the view for that level is drawn with force.
        If cur_nodelevel = 0 Then
            If tab Is OverviewTab Or tab Is TabPage12 Then MainTabs.SelectedTab = DetailsTab
            HandleViewGroup(cur_groupname, True)
        ElseIf cur_nodelevel = 1 Then
            If tab Is DetailsTab Or tab Is TabPage12 Or tab Is TabPage1 Then MainTabs.SelectedTab = OverviewTab
            HandleViewPdu(cur_mac, True)
        Else
            If tab Is DetailsTab Or tab Is OverviewTab Or tab Is TabPage1 Then MainTabs.SelectedTab = TabPage12
            HandleViewPduBank(cur_mac, cur_pdu_bank, True, cur_pdu_is_ats)
        End If
    End Sub

    ' searching function for ca history aggregation
    Private Function GetHistoryWithGaps(ByVal d As String, ByVal e As System.DateTime, ByVal u As System.DateTime) As ArrayList

        ' The DAO call gets the group, then the end of the range, then the start, in that order.
        ' An empty result goes back unpadded, and PlotHistory then draws a flat zero line.
        Dim res As ArrayList = daoCaGroupHistLog.getItemsBetweenDatesForGroup(d, u, e)
        If res.Count <= 0 Then Return res
        Dim prev As BaseClasses.GroupCAHistory
        Dim cur As BaseClasses.GroupCAHistory
        Dim newitem As BaseClasses.GroupCAHistory
        Dim c_date As System.DateTime = e
        ' The end bound is read on every pass, so items inserted below extend the walk.
        Dim i As Integer = 1
        While i <= res.Count - 1


            prev = res(i - 1)

            cur = res(i)

            ' The full timestamps are compared. For 10:58 then 11:03, the gap is 5 minutes and
            ' exceeds 3.
            ' A gap drops the curve to zero. With 10:58 and 11:03, zero points go in at 10:59 and
            ' 11:02 so the filled area falls to the axis instead of bridging the gap.
            If cur.getTimeStamp.Subtract(prev.getTimeStamp).TotalMinutes > 3 Then
                ' Both zero points are stamped one minute inside the gap, so the real samples keep
                ' their own times and values.
                newitem = New BaseClasses.GroupCAHistory
                newitem.setId(0)
                newitem.setGroupCurrent(0)
                newitem.setTimeStamp(prev.getTimeStamp.AddMinutes(1))
                newitem.setGroupname(d)
                res.Insert(i, newitem)

                newitem = New BaseClasses.GroupCAHistory
                newitem.setId(0)
                newitem.setGroupCurrent(0)
                newitem.setTimeStamp(cur.getTimeStamp.AddMinutes(-1))
                newitem.setGroupname(d)
                res.Insert(i + 1, newitem)

                ' Skipping the two inserted items puts the next comparison on the original cur and
                ' the sample after it. For example, 10:58, 10:59 (0), 11:02 (0), 11:03 at indices
                ' 0 to 3 move i from 1 to 4.
                i = i + 2
            End If
            i += 1
        End While

        prev = res(0)
        ' If the first sample comes after the range start, two zero points are added in front of
        ' it. For a start of 10:00 and a first sample at 10:30, the curve begins 10:00 (0), 10:29
        ' (0), 10:30, so the chart starts at the axis.
        If prev.getTimeStamp.CompareTo(e) > 0 Then
            newitem = New BaseClasses.GroupCAHistory
            newitem.setId(0)
            newitem.setGroupCurrent(0)
            newitem.setTimeStamp(prev.getTimeStamp.AddMinutes(-1))
            newitem.setGroupname(d)
            res.Insert(0, newitem)

            newitem = New BaseClasses.GroupCAHistory
            newitem.setId(0)
            newitem.setGroupCurrent(0)
            newitem.setTimeStamp(e)
            newitem.setGroupname(d)
            ' Inserting at index 0 after the other zero point leaves the range start first and the
            ' minute-before point second, keeping time order.
            res.Insert(0, newitem)

        End If

        prev = res(res.Count - 1)
        ' The same padding is added at the end. For a last sample at 11:40 and an end of 12:00,
        ' zero points go in at 11:41 and 12:00.
        If prev.getTimeStamp.CompareTo(u) < 0 Then
            newitem = New BaseClasses.GroupCAHistory
            newitem.setId(0)
            newitem.setGroupCurrent(0)
            newitem.setTimeStamp(prev.getTimeStamp.AddMinutes(1))
            newitem.setGroupname(d)
            res.Insert(res.Count, newitem)

            newitem = New BaseClasses.GroupCAHistory
            newitem.setId(0)
            newitem.setGroupCurrent(0)
            newitem.setTimeStamp(u)
            newitem.setGroupname(d)
            res.Insert(res.Count, newitem)

        End If
        Return res


    End Function

    ''' <summary>
    ''' 0 means a single day: from the picker's value to 23:59:59 of that date. 1 means a month:
    ''' from the picker's value to the last day of that month, so 10 February 2024 runs to 29
    ''' February 23:59:59. Any other value uses the two range pickers as they are.
    ''' </summary>
    Private Sub ApplyPresetRange(ByVal d As Integer)
        Dim cur_date As System.DateTime
        Dim endDate As System.DateTime
        If d = 0 Then
            cur_date = GetDateTimePickerSlot54.Value
            ' The start keeps the picker's own time of day; only the end is moved to the last
            ' second of the day.
            endDate = New System.DateTime(cur_date.Year, cur_date.Month, cur_date.Day, 23, 59, 59)
        ElseIf d = 1 Then
            cur_date = DateTimePickerSlot46.Value
            endDate = New System.DateTime(cur_date.Year, cur_date.Month, System.DateTime.DaysInMonth(cur_date.Year, cur_date.Month), 23, 59, 59)
        Else
            cur_date = GetDateTimePickerSlot51.Value
            endDate = GetDateTimePickerSlot50.Value
        End If

        ApplyDateRange(cur_date, endDate)

    End Sub

    ''' <summary>
    ''' Same ranges as ApplyPresetRange, but the option is taken from whichever radio button is
    ''' checked; a free range is the fallback when neither the day nor the month option is checked.
    ''' </summary>
    Private Sub ApplyCheckedRange()
        Dim cur_date As System.DateTime
        Dim endDate As System.DateTime

        If GetRadioButtonSlot56.Checked Then
            cur_date = GetDateTimePickerSlot54.Value
            endDate = New System.DateTime(cur_date.Year, cur_date.Month, cur_date.Day, 23, 59, 59)
        ElseIf GetRadioButtonSlot49.Checked Then
            cur_date = DateTimePickerSlot46.Value
            endDate = New System.DateTime(cur_date.Year, cur_date.Month, System.DateTime.DaysInMonth(cur_date.Year, cur_date.Month), 23, 59, 59)
        Else
            cur_date = GetDateTimePickerSlot51.Value
            endDate = GetDateTimePickerSlot50.Value
        End If

        ApplyDateRange(cur_date, endDate)
    End Sub

    Private Sub ApplyDateRange(ByVal d As Date, ByVal e As Date)
        Dim i As Integer = 0
        Me.Cursor = Cursors.WaitCursor
        ' A current group name that no stored group matches is plotted as Nothing rather than by
        ' that name.
        Dim grp As BaseClasses.Group = daoGroup.getItemByGroupname(cur_groupname)
        If grp IsNot Nothing Then
            PlotHistory(cur_groupname, d, e)
        Else
            PlotHistory(Nothing, d, e)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub PlotHistory(ByVal d As String, ByVal e As Date, ByVal u As Date)

        Dim start As Date = e
        Dim ending As Date = u
        Dim pane As GraphPane = GetZedGraphControlSlot45.GraphPane
        Dim res As ArrayList

        If Not String.IsNullOrEmpty(d) Then
            res = GetHistoryWithGaps(d, start, ending)
        Else
            res = GetHistoryWithGaps(Nothing, start, ending)
        End If

        ' The chart is rebuilt from scratch on each call, so earlier curves and titles never pile
        ' up.
        pane.CurveList.Clear()
        pane.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253113553))
        pane.XAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253113549))
        pane.YAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253114133))

        ' The value axis is pinned at zero so the zero points added by GetHistoryWithGaps sit on
        ' the axis rather than letting the scale float.
        pane.YAxis.Scale.Min = 0
        pane.YAxis.Scale.MinAuto = False

        Dim list2 As New PointPairList

        If res.Count <= 0 Then
            list2.Add(start.ToOADate, 0)
            list2.Add(ending.ToOADate, 0)
        Else
            For i As Integer = 0 To res.Count - 1
                Dim obj As BaseClasses.GroupCAHistory = res.Item(i)
                If obj Is Nothing Then Continue For
                ' X values are OLE Automation dates to match the date axis, and the stored current
                ' is divided by 10, so a stored 123 plots as 12.3. Null entries are skipped.
                list2.Add(obj.getTimeStamp.ToOADate(), obj.getGroupCurrent / 10)
            Next
        End If

        Dim myCurve2 As LineItem = pane.AddCurve(StringResolver.ResolveString(253122263), list2, Color.Blue, SymbolType.None)
        myCurve2.Line.Fill = New Fill(Color.White, Color.MediumBlue)
        myCurve2.Symbol.Fill = New Fill(Color.White)

        pane.XAxis.Type = AxisType.Date
        ' The time axis spans exactly the requested range, even when samples or padding points
        ' fall short of it.
        pane.XAxis.Scale.Min = start.ToOADate
        pane.XAxis.Scale.Max = ending.ToOADate
        pane.Legend.IsVisible = False
        pane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45)
        pane.Fill = New Fill(Color.White, Color.FromArgb(220, 220, 255), 45)

        GetZedGraphControlSlot45.AxisChange()
        GetZedGraphControlSlot45.Refresh()
    End Sub

    Private Sub OnExportHistoryClicked(ByVal d As Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItemSlot59.Click


        Dim sf As New SaveFileDialog()
        sf.Filter = StringResolver.ResolveString(253111866)

        ' The counter stays raised while the modal save dialog is open and is lowered as soon as
        ' it closes, whatever the user chose.
        Me.disableTick()
        Dim res As DialogResult = sf.ShowDialog
        Me.enableTick()

        If res <> Windows.Forms.DialogResult.OK Then Return

        Me.Update()
        Me.Cursor = Cursors.WaitCursor
        ' Every stored history row is exported, for all groups and all dates, not only the group
        ' or range shown in the chart.
        Dim hists As ArrayList = daoCaGroupHistLog.items()
        Me.Cursor = Cursors.Default

        ' With no rows, no file is created; only a message is shown.
        If hists.Count = 0 Then
            MsgBox(_translation.LoadResourceString(StringResolver.ResolveString(253111894)))
            Return
        End If

        MsgBox(sf.FileName)
        Me.Cursor = Cursors.WaitCursor
        ' FileMode.Create replaces any existing file at the chosen path.
        Dim fs As New System.IO.FileStream(sf.FileName, System.IO.FileMode.Create)
        Dim s As String = StringResolver.ResolveString(253109683)
        Dim buff() As Byte = _fileEncoding.GetBytes(s)
        fs.Write(buff, 0, buff.Length)

        For i As Integer = 0 To hists.Count - 1
            Dim tmp As BaseClasses.GroupCAHistory = hists.Item(i)
            ' Each row holds the group name, the formatted timestamp and the current divided by 10
            ' as a Single, joined with resolved separators and written in _fileEncoding.
            s = StringResolver.ResolveString(253111957) & tmp.getGroupname() & StringResolver.ResolveString(253111965) & tmp.getTimeStamp().ToString(StringResolver.ResolveString(253112056)) & StringResolver.ResolveString(253111965) & CSng((tmp.getGroupCurrent / 10)).ToString(StringResolver.ResolveString(253118824)) & StringResolver.ResolveString(253111989)
            buff = _fileEncoding.GetBytes(s)
            fs.Write(buff, 0, buff.Length)
        Next

        fs.Close()

        Me.Cursor = Cursors.Default

        fs = Nothing

    End Sub

    Private Sub OnDeleteHistoryClicked(ByVal d As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        ' History can only be deleted with a group node selected; the picker returns Nothing when
        ' it yields no choice, and the cursor is left as it was.
        If RequireGroupNodeSelected() = False Then Return
        Dim frm As RmRangePickerDlg = CreateRangePicker(StringResolver.ResolveString(253108861), True)

        If frm Is Nothing Then Return

        Me.Cursor = Cursors.WaitCursor

        ' The first selection type does nothing here; only the second runs the deletes.
        If frm.getSelType = StringResolver.ResolveString(253126605) Then

        ElseIf frm.getSelType = StringResolver.ResolveString(253126593) Then

            If cur_groupname <> grpAllDevices Then
                ' A permission level of 2 is needed to delete a group's history. The checked
                ' option on the picker selects all rows, rows before a date, rows after a date or
                ' rows between two dates.
                If checkPerm(cur_groupname) = 2 Then
                    If (frm.AllRadio.Checked) Then
                        daoCaGroupHistLog.DeleteAllForGroup(cur_groupname)
                    ElseIf (frm.BeforeRadio.Checked) Then
                        daoCaGroupHistLog.DeleteBeforeDateForGroup(cur_groupname, frm.BeforeDatePicker.Value)

                    ElseIf (frm.AfterRadio.Checked) Then
                        daoCaGroupHistLog.DeleteAfterDateForGroup(cur_groupname, frm.AfterDatePicker.Value)

                    ElseIf (frm.BetweenRadio.Checked) Then
                        daoCaGroupHistLog.DeleteFromToDateForGroup(cur_groupname, frm.FromDatePicker.Value, frm.ToDatePicker.Value)
                    End If
                Else
                    MsgBox(_translation.LoadResourceString(StringResolver.ResolveString(253108932)))

                End If
            Else

                Dim hasAuthority As Boolean = False
                ' For the all-devices entry, each top-level tree node (one per group) is handled
                ' on its own, skipping the all-devices node itself.
                For i As Integer = 0 To NavigationTree.Nodes.Count - 1
                    Dim name As String = NavigationTree.Nodes.Item(i).Text
                    If name = grpAllDevices Then Continue For
                    If checkPerm(name) = 2 Then
                        If (frm.AllRadio.Checked) Then
                            daoCaGroupHistLog.DeleteAllForGroup(name)
                        ElseIf (frm.BeforeRadio.Checked) Then
                            daoCaGroupHistLog.DeleteBeforeDateForGroup(name, frm.BeforeDatePicker.Value)

                        ElseIf (frm.AfterRadio.Checked) Then
                            daoCaGroupHistLog.DeleteAfterDateForGroup(name, frm.AfterDatePicker.Value)

                        ElseIf (frm.BetweenRadio.Checked) Then
                            daoCaGroupHistLog.DeleteFromToDateForGroup(name, frm.FromDatePicker.Value, frm.ToDatePicker.Value)
                        End If
                    Else
                        ' The flag is set when a group fails the permission check; the loop goes
                        ' on, so the groups that pass are still cleared, and one message is shown
                        ' after the loop.
                        hasAuthority = True
                    End If
                Next

                If hasAuthority Then
                    MsgBox(_translation.LoadResourceString(StringResolver.ResolveString(253108967)))
                End If

            End If

        End If

        Me.Cursor = Cursors.Default

    End Sub

    '''''''delegate node tree by name sorter
    Public NotInheritable Class AllDevicesFirstComparer
        Implements IComparer
        ''' <summary>
        ''' Holds the text of the all-devices node, which sorts ahead of every other node.
        ''' </summary>
        Public AllDevicesName As String = StringResolver.ResolveString(253118893)

        ''' <summary>
        ''' The all-devices node always comes first. Other nodes are ordered by String.Compare on
        ''' their text, which is case-sensitive and uses the current culture.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim tx As TreeNode = x
            Dim ty As TreeNode = y
            If tx.Text = AllDevicesName Then Return -1
            If ty.Text = AllDevicesName Then Return 1
            Return String.Compare(tx.Text, ty.Text)

        End Function


    End Class


    ''' <summary>
    ''' Orders report values by valFloat, smallest first; equal values compare as 0.
    ''' </summary>
    Private NotInheritable Class ReportValueAscendingComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim tmp_x As DaoBankCAHistory.ReportValue = CType(x, DaoBankCAHistory.ReportValue)
            Dim tmp_y As DaoBankCAHistory.ReportValue = CType(y, DaoBankCAHistory.ReportValue)

            ' Both comparisons are false when either value is NaN, so a NaN compares equal to
            ' every value.
            If tmp_x.valFloat > tmp_y.valFloat Then Return 1
            If tmp_x.valFloat < tmp_y.valFloat Then Return -1
            Return 0
        End Function

    End Class

    ''' <summary>
    ''' Same as the ascending comparer with the sign reversed, so the largest valFloat comes first.
    ''' </summary>
    Private NotInheritable Class ReportValueDescendingComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim tmp_x As DaoBankCAHistory.ReportValue = CType(x, DaoBankCAHistory.ReportValue)
            Dim tmp_y As DaoBankCAHistory.ReportValue = CType(y, DaoBankCAHistory.ReportValue)

            If tmp_x.valFloat < tmp_y.valFloat Then Return 1
            If tmp_x.valFloat > tmp_y.valFloat Then Return -1
            Return 0

        End Function

    End Class
End Class
