' Menu and control handlers on the main form delete stored CA results, event-log entries and bank
' history over a date range, keep date pickers enabled to match their radio buttons, flag a device
' for a forced update, sort two grids, redraw the bank chart and event list, export bank history
' to a file, and open the settings and service dialogs. The three delete handlers share one shape:
' a range-picker dialog chooses the scope (the device selected in NavigationTree, its group, or
' every group) and the range (all, before, after, between), and each device in scope is cleared
' through a DAO keyed by its MAC. Shared state is the tree selection, the DAO fields, the per-grid
' sort fields and the cur_* selection fields. Every modal dialog here is wrapped in disableTick
' and enableTick.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Imports BaseClasses
Imports SnmpProtocol
Imports SnmpProtocol.Pdu
Imports UtilLib.Util

Imports DbDao
Imports BaseClasses.BankCAHistory
Imports System.Drawing.Color
Imports ZedGraph
Imports BaseClasses.DeviceData


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes bank and plug CA results with the same range for each device in scope, so the two
    ''' tables are trimmed together. When CreateRangePicker returns Nothing the handler returns
    ''' before changing the cursor, and nothing is deleted. The scope comes from comparing
    ''' getSelType with two fixed strings. If it matches neither, no branch runs and only the cursor
    ''' is reset.
    ''' </summary>
    Private Sub ClearCaResultsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Dim rangedlg As RmRangePickerDlg
        rangedlg = CreateRangePicker("著作100@26401", True)

        If rangedlg Is Nothing Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Single-device scope: the selected node's text is used as an IP to look up the device. A
        ' device is cleared only when checkPerm on its group returns exactly 2. An unknown IP or
        ' any other permission value only shows a translated message.
        If rangedlg.getSelType() = "著作100@26421" Then
            Dim dev As Device
            dev = Me.daoDev.getItemByIp(Me.NavigationTree.SelectedNode.Text)

            If dev Is Nothing Then
                MsgBox(Me._translation.LoadResourceString("20588"))
            ElseIf (checkPerm(dev.getGroupname()) <> 2) Then
                MsgBox(Me._translation.LoadResourceString("20592"))
            ElseIf rangedlg.AllRadio.Checked Then
                daoCaBankRes.DeleteAllForMac(dev.getMac)
                daoCaPlugRes.DeleteAllForMac(dev.getMac)
            ElseIf rangedlg.BeforeRadio.Checked Then
                daoCaBankRes.DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
                daoCaPlugRes.DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
            ElseIf rangedlg.AfterRadio.Checked Then
                daoCaBankRes.DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
                daoCaPlugRes.DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
            ElseIf rangedlg.BetweenRadio.Checked Then
                ' Between passes the values of the From and To pickers as the two bounds, in that
                ' order.
                daoCaBankRes.DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                daoCaPlugRes.DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
            End If

        ElseIf rangedlg.getSelType() = "著作100@26409" Then

            Dim names As String
            names = Me.NavigationTree.SelectedNode.Text

            Dim devs As ArrayList
            Dim dev As Device
            Dim devcount As Integer

            ' Group scope: a selected node other than the all-devices entry is taken as one group
            ' name. That group is cleared only when checkPerm returns 2 for it; otherwise one
            ' message is shown and nothing is deleted.
            If names <> grpAllDevices Then
                If (checkPerm(names) = 2) Then
                    devs = daoDev.getItemsForGroup(names)

                    ' getItemsForGroup may return Nothing, which is skipped without a message. An
                    ' empty list makes the loop run zero times.
                    If Not devs Is Nothing Then
                        For devcount = 0 To devs.Count - 1
                            dev = devs(devcount)
                            If rangedlg.AllRadio.Checked Then
                                daoCaBankRes.DeleteAllForMac(dev.getMac)
                                daoCaPlugRes.DeleteAllForMac(dev.getMac)
                            ElseIf rangedlg.BeforeRadio.Checked Then
                                daoCaBankRes.DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
                                daoCaPlugRes.DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
                            ElseIf rangedlg.AfterRadio.Checked Then
                                daoCaBankRes.DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
                                daoCaPlugRes.DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
                            ElseIf rangedlg.BetweenRadio.Checked Then
                                daoCaBankRes.DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                                daoCaPlugRes.DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                            End If
                        Next
                    End If
                Else
                    MsgBox(Me._translation.LoadResourceString("20344"))
                End If
            Else

                ' All-devices scope: each top-level tree node's text is taken as a group name, and
                ' the all-devices node itself is skipped. Groups without permission 2 are skipped
                ' and only recorded, so one message follows the loop rather than one per group.
                ' Example: with groups A, B and C where B lacks permission, A and C are cleared
                ' and a single message is shown.
                Dim nopermgroups As Boolean = False
                Dim cnt As Integer
                Dim grpdevs As ArrayList
                Dim dev_count As Integer
                Dim grpdev As Device

                For cnt = 0 To Me.NavigationTree.Nodes.Count - 1
                    names = Me.NavigationTree.Nodes(cnt).Text

                    If names <> grpAllDevices Then
                        If (checkPerm(names) = 2) Then
                            grpdevs = daoDev.getItemsForGroup(names)

                            If Not grpdevs Is Nothing Then
                                For dev_count = 0 To grpdevs.Count - 1
                                    grpdev = grpdevs(dev_count)
                                    If rangedlg.AllRadio.Checked Then
                                        daoCaBankRes.DeleteAllForMac(grpdev.getMac)
                                        daoCaPlugRes.DeleteAllForMac(grpdev.getMac)
                                    ElseIf rangedlg.BeforeRadio.Checked Then
                                        daoCaBankRes.DeleteBeforeDateForMac(grpdev.getMac, rangedlg.BeforeDatePicker.Value)
                                        daoCaPlugRes.DeleteBeforeDateForMac(grpdev.getMac, rangedlg.BeforeDatePicker.Value)
                                    ElseIf rangedlg.AfterRadio.Checked Then
                                        daoCaBankRes.DeleteAfterDateForMac(grpdev.getMac, rangedlg.AfterDatePicker.Value)
                                        daoCaPlugRes.DeleteAfterDateForMac(grpdev.getMac, rangedlg.AfterDatePicker.Value)
                                    ElseIf rangedlg.BetweenRadio.Checked Then
                                        daoCaBankRes.DeleteFromToDateForMac(grpdev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                                        daoCaPlugRes.DeleteFromToDateForMac(grpdev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                                    End If
                                Next
                            End If
                        Else
                            nopermgroups = True
                        End If
                    End If
                Next

                If nopermgroups Then
                    MsgBox(Me._translation.LoadResourceString("20375"))
                End If
            End If
        End If
        ' Runs after every branch, including the ones that only showed a message, so the wait
        ' cursor set above is always replaced.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same scope, permission and range logic as the CA-results handler, but it clears only the
    ''' event log through daoEventLog. The picker is created with False where that handler passes
    ''' True.
    ''' </summary>
    Private Sub ClearEventLogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        Dim rangedlg As RmRangePickerDlg
        rangedlg = CreateRangePicker("著作100@26465", False)

        If rangedlg Is Nothing Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        If rangedlg.getSelType() = "著作100@26421" Then
            Dim dev As Device
            dev = Me.daoDev.getItemByIp(Me.NavigationTree.SelectedNode.Text)

            If dev Is Nothing Then
                MsgBox(Me._translation.LoadResourceString("20588"))
            ElseIf (checkPerm(dev.getGroupname()) <> 2) Then
                MsgBox(Me._translation.LoadResourceString("20592"))
            ElseIf rangedlg.AllRadio.Checked Then
                daoEventLog.DeleteAllForMac(dev.getMac)
            ElseIf rangedlg.BeforeRadio.Checked Then
                daoEventLog.DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
            ElseIf rangedlg.AfterRadio.Checked Then
                daoEventLog.DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
            ElseIf rangedlg.BetweenRadio.Checked Then
                daoEventLog.DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
            End If

        ElseIf rangedlg.getSelType() = "著作100@26409" Then

            Dim names As String
            names = Me.NavigationTree.SelectedNode.Text

            Dim devs As ArrayList
            Dim dev As Device
            Dim devcount As Integer

            If names <> grpAllDevices Then
                If (checkPerm(names) = 2) Then
                    devs = daoDev.getItemsForGroup(names)

                    If Not devs Is Nothing Then
                        For devcount = 0 To devs.Count - 1
                            dev = devs(devcount)
                            If rangedlg.AllRadio.Checked Then
                                daoEventLog.DeleteAllForMac(dev.getMac)
                            ElseIf rangedlg.BeforeRadio.Checked Then
                                daoEventLog.DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
                            ElseIf rangedlg.AfterRadio.Checked Then
                                daoEventLog.DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
                            ElseIf rangedlg.BetweenRadio.Checked Then
                                daoEventLog.DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                            End If
                        Next
                    End If
                Else
                    MsgBox(Me._translation.LoadResourceString("20344"))
                End If
            Else

                Dim nopermgroups As Boolean = False
                Dim cnt As Integer
                Dim grpdevs As ArrayList
                Dim dev_count As Integer
                Dim grpdev As Device

                For cnt = 0 To Me.NavigationTree.Nodes.Count - 1
                    names = Me.NavigationTree.Nodes(cnt).Text

                    If names <> grpAllDevices Then
                        If (checkPerm(names) = 2) Then
                            grpdevs = daoDev.getItemsForGroup(names)

                            If Not grpdevs Is Nothing Then
                                For dev_count = 0 To grpdevs.Count - 1
                                    grpdev = grpdevs(dev_count)
                                    If rangedlg.AllRadio.Checked Then
                                        daoEventLog.DeleteAllForMac(grpdev.getMac)
                                    ElseIf rangedlg.BeforeRadio.Checked Then
                                        daoEventLog.DeleteBeforeDateForMac(grpdev.getMac, rangedlg.BeforeDatePicker.Value)
                                    ElseIf rangedlg.AfterRadio.Checked Then
                                        daoEventLog.DeleteAfterDateForMac(grpdev.getMac, rangedlg.AfterDatePicker.Value)
                                    ElseIf rangedlg.BetweenRadio.Checked Then
                                        daoEventLog.DeleteFromToDateForMac(grpdev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                                    End If
                                Next
                            End If
                        Else
                            nopermgroups = True
                        End If
                    End If
                Next

                If nopermgroups Then
                    MsgBox(Me._translation.LoadResourceString("20375"))
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same scope, permission and range logic, applied to bank history. Each call casts
    ''' daoCaBankHistLog to DaoBankCAHistory to reach the delete methods. DirectCast throws
    ''' InvalidCastException if the field holds any other type.
    ''' </summary>
    Private Sub ClearBankHistoryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Dim rangedlg As RmRangePickerDlg
        rangedlg = CreateRangePicker("著作100@26488", False)

        If rangedlg Is Nothing Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        If rangedlg.getSelType() = "著作100@26421" Then
            Dim dev As Device
            dev = Me.daoDev.getItemByIp(Me.NavigationTree.SelectedNode.Text)

            If dev Is Nothing Then
                MsgBox(Me._translation.LoadResourceString("20588"))
            ElseIf (checkPerm(dev.getGroupname()) <> 2) Then
                MsgBox(Me._translation.LoadResourceString("20592"))
            ElseIf rangedlg.AllRadio.Checked Then
                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteAllForMac(dev.getMac)
            ElseIf rangedlg.BeforeRadio.Checked Then
                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
            ElseIf rangedlg.AfterRadio.Checked Then
                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
            ElseIf rangedlg.BetweenRadio.Checked Then
                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
            End If

        ElseIf rangedlg.getSelType() = "著作100@26409" Then

            Dim names As String
            names = Me.NavigationTree.SelectedNode.Text

            Dim devs As ArrayList
            Dim dev As Device
            Dim devcount As Integer

            If names <> grpAllDevices Then
                If (checkPerm(names) = 2) Then
                    devs = daoDev.getItemsForGroup(names)

                    If Not devs Is Nothing Then
                        For devcount = 0 To devs.Count - 1
                            dev = devs(devcount)
                            If rangedlg.AllRadio.Checked Then
                                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteAllForMac(dev.getMac)
                            ElseIf rangedlg.BeforeRadio.Checked Then
                                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteBeforeDateForMac(dev.getMac, rangedlg.BeforeDatePicker.Value)
                            ElseIf rangedlg.AfterRadio.Checked Then
                                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteAfterDateForMac(dev.getMac, rangedlg.AfterDatePicker.Value)
                            ElseIf rangedlg.BetweenRadio.Checked Then
                                DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteFromToDateForMac(dev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                            End If
                        Next
                    End If
                Else
                    MsgBox(Me._translation.LoadResourceString("20344"))
                End If
            Else

                Dim nopermgroups As Boolean = False
                Dim cnt As Integer
                Dim grpdevs As ArrayList
                Dim dev_count As Integer
                Dim grpdev As Device

                For cnt = 0 To Me.NavigationTree.Nodes.Count - 1
                    names = Me.NavigationTree.Nodes(cnt).Text

                    If names <> grpAllDevices Then
                        If (checkPerm(names) = 2) Then
                            grpdevs = daoDev.getItemsForGroup(names)

                            If Not grpdevs Is Nothing Then
                                For dev_count = 0 To grpdevs.Count - 1
                                    grpdev = grpdevs(dev_count)
                                    If rangedlg.AllRadio.Checked Then
                                        DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteAllForMac(grpdev.getMac)
                                    ElseIf rangedlg.BeforeRadio.Checked Then
                                        DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteBeforeDateForMac(grpdev.getMac, rangedlg.BeforeDatePicker.Value)
                                    ElseIf rangedlg.AfterRadio.Checked Then
                                        DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteAfterDateForMac(grpdev.getMac, rangedlg.AfterDatePicker.Value)
                                    ElseIf rangedlg.BetweenRadio.Checked Then
                                        DirectCast(daoCaBankHistLog, DaoBankCAHistory).DeleteFromToDateForMac(grpdev.getMac, rangedlg.FromDatePicker.Value, rangedlg.ToDatePicker.Value)
                                    End If
                                Next
                            End If
                        Else
                            nopermgroups = True
                        End If
                    End If
                Next

                If nopermgroups Then
                    MsgBox(Me._translation.LoadResourceString("20375"))
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Every picker is disabled first, then only those of the checked option are enabled, so a
    ''' switch never leaves a stale picker active. RadioButton2 enables the single date picker 7,
    ''' RadioButton12 enables the pair 3 and 2, and neither leaves all three off. A switch raises
    ''' CheckedChanged on both buttons, and each call recomputes the same state.
    ''' </summary>
    Private Sub UpdateRangeOptionState(ByVal sender As System.Object, ByVal e As EventArgs) Handles RadioButton2.CheckedChanged, RadioButton12.CheckedChanged
        DateTimePicker7.Enabled = False
        DateTimePicker3.Enabled = False
        DateTimePicker2.Enabled = False

        If RadioButton2.Checked Then
            DateTimePicker7.Enabled = True
        ElseIf RadioButton12.Checked Then
            DateTimePicker3.Enabled = True
            DateTimePicker2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same disable-then-enable pattern for RadioButton4 (picker 4) and RadioButton3 (pickers 6 and
    ''' 5). reloadEvents reads the same buttons and pickers to build its range.
    ''' </summary>
    Private Sub UpdateThresholdControlsState(ByVal sender As System.Object, ByVal e As EventArgs) Handles RadioButton4.CheckedChanged, RadioButton3.CheckedChanged
        DateTimePicker4.Enabled = False
        DateTimePicker6.Enabled = False
        DateTimePicker5.Enabled = False

        If RadioButton4.Checked Then
            DateTimePicker4.Enabled = True
        ElseIf RadioButton3.Checked Then
            DateTimePicker6.Enabled = True
            DateTimePicker5.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Three options control four pickers, all reached through getter methods: GetRadioButton34
    ''' enables picker 32, GetRadioButton27 enables picker 24, GetRadioButton26 enables pickers 29
    ''' and 28.
    ''' </summary>
    Private Sub UpdateModeControlsState(ByVal sender As System.Object, ByVal e As EventArgs) Handles GetRadioButton34.CheckedChanged, GetRadioButton27.CheckedChanged, GetRadioButton26.CheckedChanged
        GetDateTimePicker32().Enabled = False
        GetDateTimePicker24().Enabled = False
        GetDateTimePicker29().Enabled = False
        GetDateTimePicker28().Enabled = False

        If GetRadioButton34().Checked Then
            GetDateTimePicker32().Enabled = True
        ElseIf GetRadioButton27().Checked Then
            GetDateTimePicker24().Enabled = True
        ElseIf GetRadioButton26().Checked Then
            GetDateTimePicker29().Enabled = True
            GetDateTimePicker28().Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the slot controls. Picker 46 is used as a field directly, while the others
    ''' are reached through getters.
    ''' </summary>
    Private Sub UpdateAlarmControlsState(ByVal sender As System.Object, ByVal e As EventArgs) Handles GetRadioButtonSlot56.CheckedChanged, GetRadioButtonSlot49.CheckedChanged, GetRadioButtonSlot48.CheckedChanged
        GetDateTimePickerSlot54().Enabled = False
        DateTimePickerSlot46.Enabled = False
        GetDateTimePickerSlot51().Enabled = False
        GetDateTimePickerSlot50().Enabled = False

        If GetRadioButtonSlot56().Checked Then
            GetDateTimePickerSlot54().Enabled = True
        ElseIf GetRadioButtonSlot49().Checked Then
            DateTimePickerSlot46.Enabled = True
        ElseIf GetRadioButtonSlot48().Checked Then
            GetDateTimePickerSlot51().Enabled = True
            GetDateTimePickerSlot50().Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only writes a force-update flag of 1 against the device's IP in the device store. Nothing is
    ''' sent to the device from this handler. The flag is written only after every guard below has
    ''' passed.
    ''' </summary>
    Private Sub ForceUpdateDevice(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportMenuItem.Click
        If Not RequireDeviceSelected() Then
            Return
        End If

        Dim dev As Device
        Dim curnode As TreeNode

        curnode = Me.NavigationTree.SelectedNode

        ' The selected node's text is used as the device IP, as in the delete handlers.
        dev = daoDev.getItemByIp(curnode.Text)

        If dev Is Nothing Then
            MsgBox(_translation.LoadResourceString("20588"))
            Return
        End If

        If (checkPerm(dev.getGroupname()) <> 2) Then
            MsgBox(_translation.LoadResourceString("20592"))
            Return
        End If

        If dev.getIp() = "0.0.0.0" Or dev.getIp().Length = 0 Then
            MsgBox(_translation.LoadResourceString("20631"))
            Return
        End If

        daoDev.setForceUpdateForIp(dev.getIp(), 1)
        MsgBox(_translation.LoadResourceString("20913"))

    End Sub

    ''' <summary>
    ''' Clicking the same column again flips the direction; clicking a new column always starts
    ''' ascending. The grid takes that order, and takes it again when reloaded (ResortGrid).
    ''' </summary>
    Private Sub OnFirstGridColumnHeaderClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles EntriesGrid.ColumnHeaderMouseClick
        If Me._firstSortColumn = e.ColumnIndex Then
            If Me._firstSortDirection = ComponentModel.ListSortDirection.Ascending Then
                Me._firstSortDirection = ComponentModel.ListSortDirection.Descending
            Else
                Me._firstSortDirection = ComponentModel.ListSortDirection.Ascending
            End If
        Else
            Me._firstSortDirection = ComponentModel.ListSortDirection.Ascending
        End If

        ' The column is stored only after the comparison above, so that comparison sees the column
        ' from the previous click.
        Me._firstSortColumn = e.ColumnIndex
        ResortGrid(EntriesGrid)
    End Sub

    ''' <summary>
    ''' Uses the same toggle rule as the first grid but keeps its own pair of fields, so the two
    ''' grids hold separate sort states.
    ''' </summary>
    Private Sub OnSecondGridColumnHeaderClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles ErrorGrid.ColumnHeaderMouseClick
        If Me._pendingSortColumnIndex = e.ColumnIndex Then
            If Me._pendingSortDirection = ComponentModel.ListSortDirection.Ascending Then
                Me._pendingSortDirection = ComponentModel.ListSortDirection.Descending
            Else
                Me._pendingSortDirection = ComponentModel.ListSortDirection.Ascending
            End If
        Else
            Me._pendingSortDirection = ComponentModel.ListSortDirection.Ascending
        End If

        Me._pendingSortColumnIndex = e.ColumnIndex
        ResortGrid(ErrorGrid)
    End Sub

    ''' <summary>
    ''' Redraws with force True, so the chart is drawn again for the bank already shown. It needs
    ''' both cur_pdu and cur_mac to be set. And evaluates both tests.
    ''' </summary>
    Private Sub ReloadCurrentPduData(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetComboBoxSlot41.SelectedIndexChanged
        If (Not Me.cur_pdu Is Nothing) And (Not Me.cur_mac Is Nothing) Then
            populateBankCALog(Me.cur_mac, Me.cur_pdu_bank, True, Me.cur_pdu_is_ats)
        End If
    End Sub

    ''' <summary>
    ''' Forces the event list to reload for the current group. An empty or missing group name does
    ''' nothing.
    ''' </summary>
    Private Sub ShowGroupDetails(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        If Not String.IsNullOrEmpty(cur_groupname) Then
            reloadEvents(cur_groupname, True)
        End If
    End Sub

    ''' <summary>
    ''' Draws the bank's current, temperature or humidity chart for the range its radio buttons
    ''' pick. The chart reads the current selection (cur_mac, cur_pdu_bank), which callers pass
    ''' in; without force, the bank already drawn is not drawn again.
    ''' </summary>
    Private Sub populateBankCALog(ByVal mac As String, ByVal bank As Integer, ByVal force As Boolean, ByVal is_ats As Boolean)
        Static shown As String = Nothing
        If String.IsNullOrEmpty(mac) Then Return
        ' The skip key joins MAC and bank with a colon. For example, MAC "AA" with bank 2 gives
        ' "AA:2", and a second call with the same pair and force False returns here. The Static
        ' local keeps its value between calls on the same form. is_ats is not part of the key.
        If Not force And mac & ":" & bank = shown Then Return
        shown = mac & ":" & bank
        ' The drawing itself is left to ApplySelectedDateRange, which works from the current
        ' selection rather than from these arguments.
        ApplySelectedDateRange()
    End Sub

    ''' <summary>
    ''' Device events tab for a group: the events of each device of the group that the user may
    ''' see (every such device for the all-devices group) over the month or range picked; while a
    ''' device or bank of the group is selected, that device's events. Without force, the same list
    ''' is not loaded again.
    ''' </summary>
    Private Sub reloadEvents(ByVal group As String, ByVal force As Boolean)
        Static shown As String = Nothing
        ' When a device or bank node is selected, the list comes from plot_log and the group skip
        ' key is left unchanged. A later return to the group view is therefore compared with the
        ' last group key.
        If cur_nodelevel > 0 Then
            plot_log(cur_mac, force)
            Return
        End If
        Dim ds, de As Date
        ' ds and de receive the start and end of the range chosen by RadioButton4 and pickers 4, 6
        ' and 5.
        GetPickedRange(RadioButton4.Checked, DateTimePicker4, DateTimePicker6, DateTimePicker5, ds, de)
        ' The key joins the group name with the text of both dates. The same group over the same
        ' range with force False is not reloaded, while a new month or range gives a new key.
        Dim key As String = group & ds.ToString() & de.ToString()
        If Not force And key = shown Then Return
        shown = key

        Dim devs As ArrayList = GetGroupDevices(group)

        ' The grid is cleared before the Nothing check, so a group with no device list ends with
        ' an empty grid.
        ErrorGrid.Rows.Clear()
        If devs Is Nothing Then Return
        Dim dev As Device
        For Each dev In devs
            ' A device's events are shown when checkPerm on its group is above 0. This is a looser
            ' test than the value of exactly 2 that the delete handlers require.
            If checkPerm(dev.getGroupname()) > 0 Then AddEventRows(dev.getMac(), ds, de)
        Next
        ' Reapplies the column and direction last chosen for this grid, so the reloaded rows keep
        ' the user's order.
        ResortGrid(ErrorGrid)
    End Sub

    ''' <summary>
    ''' Opens the database settings dialog. When it closes with OK and a modified setting, it shows
    ''' a message and restarts the service if it is running.
    ''' </summary>
    Private Sub ShowSettingsDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItem12.Click
        Dim dlg As DbSettingDlg
        dlg = New DbSettingDlg

        dlg.setSysConfig(Me._sysConfig)
        dlg.SetTrans(Me._translation)
        disableTick()
        Dim dr As System.Windows.Forms.DialogResult
        dr = dlg.ShowDialog()
        If dr = System.Windows.Forms.DialogResult.OK And dlg.IsSettingModified() Then
            ' The "300" in the loaded message is replaced with the product name. Me.Update
            ' repaints the form before the service restart, which can take a while.
            MsgBox(Me._translation.LoadResourceString("20401").Replace("300", Me.ProductName))
            Me.Update()

            ' The service is restarted only when IsServiceStarted returns a value above 0.
            ' Otherwise the changed settings are saved without a restart.
            If Me._serviceCtrl.IsServiceStarted() > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Me._serviceCtrl.RestartService()
                Me.Cursor = Cursors.Default
            End If
        End If
        enableTick()
    End Sub

    ''' <summary>
    ''' Writes every bank-history record with a bank of 1 or more to the chosen file, one formatted
    ''' line per record after a header. Ticking resumes as soon as the save dialog closes, before
    ''' the export work begins.
    ''' </summary>
    Private Sub ExportBankHistoryToFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortMenuItem.Click
        Dim dlg As SaveFileDialog
        dlg = New SaveFileDialog
        dlg.Filter = "著作100@26516"
        Dim dr As System.Windows.Forms.DialogResult
        disableTick()
        dr = dlg.ShowDialog()
        enableTick()

        If dr <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If
        Me.Update()
        Me.Cursor = Cursors.WaitCursor

        Dim hislog As ArrayList
        ' All history items are loaded before the file is opened, so an empty history shows a
        ' message and creates no file.
        hislog = DirectCast(Me.daoCaBankHistLog, DaoBankCAHistory).items()

        Me.Cursor = Cursors.Default

        If hislog.Count = 0 Then
            MsgBox(_translation.LoadResourceString("20943"))
            Return
        End If

        MsgBox(dlg.FileName)
        Me.Cursor = Cursors.WaitCursor
        Dim fs As FileStream
        ' FileMode.Create replaces any existing file at that path.
        fs = New FileStream(dlg.FileName, FileMode.Create)
        Dim str As String
        str = "著作100@26544"
        ' The header and every line are encoded with _fileEncoding, so the whole file uses one
        ' encoding.
        Dim data As Byte() = _fileEncoding.GetBytes(str)
        fs.Write(data, 0, data.Length)
        Dim histcnt As Integer
        Dim hist As BankCAHistory
        Dim curval As Single
        Me.Update()

        For histcnt = 0 To hislog.Count - 1
            hist = hislog(histcnt)

            ' Records with a bank below 1 are skipped.
            If hist.getBank() >= 1 Then
                ' The stored current is divided by 10, so a stored 125 is written as 12.5.
                curval = hist.getBankCurrent / 10.0

                ' Fields are joined with the same separator string. The timestamp is formatted
                ' with _cultureInfo and the current with a fixed format. Temperature and humidity
                ' use their default ToString.
                str = "著作100@26577" & hist.getMac.ToString & _
                "著作100@26565" & hist.getBank.ToString & _
                "著作100@26565" & hist.getTimeStamp.ToString("著作100@26576", _cultureInfo) & _
                "著作100@26565" & curval.ToString("著作100@26597") & _
                "著作100@26565" & hist.getTemperature.ToString & _
                "著作100@26565" & hist.getHumidity.ToString & _
                "著作100@26611"

                data = _fileEncoding.GetBytes(str)
                fs.Write(data, 0, data.Length)
            End If
        Next
        ' Closing the stream writes out any buffered data.
        fs.Close()
        Me.Cursor = Cursors.Default
        fs = Nothing
    End Sub

    ''' <summary>
    ''' Hands the shared service controller to the dialog before showing it. The dialog result is
    ''' not checked.
    ''' </summary>
    Private Sub ShowServiceControlDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetToolStripMenuItem38.Click
        Dim dlg As ServiceCtrlDlg
        dlg = New ServiceCtrlDlg

        dlg.SetTrans(Me._translation)
        dlg.initDialog(Me._serviceCtrl)
        disableTick()
        dlg.ShowDialog()
        enableTick()
    End Sub

End Class
