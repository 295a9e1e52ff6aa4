' Drives the device view of the easy-mode form: on load it maps the eight bank buttons, sets up
' the ZedGraph pane and the date pickers, and then reacts to group, device and bank selections. A
' group change fills the device combo with IP addresses. A device change stores the MAC, IP and
' bank 1 on _mainForm and calls ShowDevice, which colours the bank and sensor buttons from stored
' readings and shows the current bank through ShowBankDetails. ShowBankDetails fills the model
' labels, recomputes the gauge inputs, reloads the event grid and redraws the bank chart.
' UpdateEnergyTotals runs after each selection and writes energy, ECE-derived and cost totals into
' nine labels. State passes through _device, _displayMode, _bankButtons and the cur_* fields of
' _mainForm, so cur_mac and cur_pdu_bank must be set before ShowDevice or a bank click reads them.
Imports BaseClasses
Imports UtilLib
Imports ZedGraph

Partial Public Class EasyModeForm
    Inherits Form

#Region "[ Variables ]"

#End Region

#Region "[ Methods ]"

    ''' <summary>
    ''' Fills nine labels with energy, ECE-derived and cost figures for three sets of records:
    ''' today's, the current month's, and every record returned for the MAC and bank. Each record
    ''' either carries a positive energy reading that is scaled down, or has its energy estimated
    ''' from voltage and getBankCxdegree. With no _device, every label gets the same resolved string
    ''' instead.
    ''' </summary>
    Private Sub UpdateEnergyTotals()

        If Not (_device Is Nothing) Then
            Dim day As DateTime
            Dim bkc As BankCAResult
            Dim itms As ArrayList
            Dim kwh As Single = 0
            Dim gwh As Single = 0
            Dim cost As Single = 0

            Dim kwh_m As Single = 0
            Dim gwh_m As Single = 0
            Dim cost_m As Single = 0

            Dim kwh_1y As Single = 0
            Dim gwh_1y As Single = 0
            Dim cost_1y As Single = 0


            Dim bcount As Integer
            Dim cur_ecer As Integer

            Dim price_per_kwh As Single
            Dim mac As String

            day = Now

            mac = _device.getMac
            ' When more than one bank is stored for the MAC, the queries ask for bank 0; otherwise
            ' they ask for the currently selected bank.
            bcount = _mainForm.daoBankCurr.getBankCountByMac(mac)
            cur_ecer = _device.getKwhECER
            price_per_kwh = _mainForm._sysConfig.getUnitPrice

            ' A zero or negative ECER falls back to 1000, which makes the estimated ECE figure
            ' equal to kWh. With ECER 500 and 2 kWh the figure is 500 / 1000 * 2 = 1.
            cur_ecer = IIf(cur_ecer > 0, cur_ecer, 1000)

            ' Midnight of today is used as both ends of the daily query, so only today's record is
            ' requested.
            Dim today As New DateTime(day.Year, day.Month, day.Day)

            If bcount > 1 Then
                itms = _mainForm.daoCaBankRes.getItemsBetweenDatesForMacBank(_device.getMac, 0, today, today)
            Else
                itms = _mainForm.daoCaBankRes.getItemsBetweenDatesForMacBank(_device.getMac, _mainForm.cur_pdu_bank, today, today)
            End If

            ' update Daily ECER here
            If itms.Count > 0 Then
                ' Only the first returned record counts toward the daily figures.
                bkc = itms(0)
                ' A positive stored reading is divided by 1000. For example, 2500 gives 2.5 kWh,
                ' which at a unit price of 0.2 costs 0.5. getKwhEce is divided by a million, so
                ' 3,000,000 gives 3.
                If bkc.getKwhEnergy > 0 Then
                    kwh = bkc.getKwhEnergy / 1000
                    gwh = bkc.getKwhEce / 1000 / 1000
                    cost = kwh * _mainForm._sysConfig.getUnitPrice
                Else
                    ' Without a stored reading, energy is estimated as voltage times
                    ' getBankCxdegree over 3,600,000. For example, 240 and 30,000 give 7,200,000 /
                    ' 3,600,000 = 2 kWh.
                    Dim ats_voltage As Integer
                    ' If any bank is stored, the voltage is looked up for the record's own bank;
                    ' otherwise it is looked up for bank 1.
                    If bcount > 0 Then
                        ats_voltage = _mainForm.getPduAtsVoltage(mac, bkc.getBank)
                    Else
                        ats_voltage = _mainForm.getPduAtsVoltage(mac, 1)
                    End If
                    kwh = (ats_voltage * bkc.getBankCxdegree) / (1000 * 3600)
                    gwh = cur_ecer / 1000 * kwh
                    cost = kwh * price_per_kwh
                End If
            End If


            ' These are the first and last days of the current month; DaysInMonth makes the end
            ' day 30 for a 30-day month.
            Dim monthStart As New DateTime(day.Year, day.Month, 1)
            Dim monthEnd As New DateTime(day.Year, day.Month, DateTime.DaysInMonth(day.Year, day.Month))

            ' update monthly ECER here
            If bcount > 1 Then
                itms = _mainForm.daoCaBankRes.getItemsBetweenDatesForMacBank(_device.getMac, 0, monthEnd, monthStart)
            Else
                itms = _mainForm.daoCaBankRes.getItemsBetweenDatesForMacBank(_device.getMac, _mainForm.cur_pdu_bank, monthEnd, monthStart)
            End If

            If itms.Count > 0 Then
                ' Each record in the month is summed using the same two rules as the daily figure,
                ' so mixed records can be combined in one total.
                For i As Integer = 0 To itms.Count - 1
                    bkc = itms(i)

                    If bkc.getKwhEnergy > 0 Then
                        kwh_m = kwh_m + bkc.getKwhEnergy / 1000
                        gwh_m = gwh_m + bkc.getKwhEce / 1000 / 1000
                        cost_m = cost_m + bkc.getKwhEnergy / 1000 * _mainForm._sysConfig.getUnitPrice
                    Else
                        Dim ats_voltage As Integer
                        If bcount > 0 Then
                            ats_voltage = _mainForm.getPduAtsVoltage(mac, bkc.getBank)
                        Else
                            ats_voltage = _mainForm.getPduAtsVoltage(mac, 1)
                        End If

                        ' This is the per-record estimate, computed once and then added to all
                        ' three monthly sums.
                        Dim kwh_etp As Single
                        kwh_etp = (ats_voltage * bkc.getBankCxdegree) / (1000 * 3600)
                        kwh_m = kwh_m + kwh_etp
                        gwh_m = gwh_m + cur_ecer / 1000 * kwh_etp
                        cost_m = cost_m + kwh_etp * price_per_kwh
                    End If

                Next
            End If


            ' update yearly ECER here
            If bcount > 1 Then
                ' No date bounds are passed, so every record returned for this MAC and bank adds
                ' to the third set of totals.
                itms = _mainForm.daoCaBankRes.getItemsByMacBank(_device.getMac, 0)
            Else
                itms = _mainForm.daoCaBankRes.getItemsByMacBank(_device.getMac, _mainForm.cur_pdu_bank)
            End If

            If itms.Count > 0 Then
                For i As Integer = 0 To itms.Count - 1
                    bkc = itms(i)

                    If bkc.getKwhEnergy > 0 Then
                        kwh_1y = kwh_1y + bkc.getKwhEnergy / 1000
                        gwh_1y = gwh_1y + bkc.getKwhEce / 1000 / 1000
                        cost_1y = cost_1y + bkc.getKwhEnergy / 1000 * _mainForm._sysConfig.getUnitPrice
                    Else
                        Dim ats_voltage As Integer
                        If bcount > 0 Then
                            ats_voltage = _mainForm.getPduAtsVoltage(mac, bkc.getBank)
                        Else
                            ats_voltage = _mainForm.getPduAtsVoltage(mac, 1)
                        End If

                        Dim kwh_etp As Single = (ats_voltage * bkc.getBankCxdegree) / (1000 * 3600)
                        kwh_1y = kwh_1y + kwh_etp
                        gwh_1y = gwh_1y + cur_ecer / 1000 * kwh_etp
                        cost_1y = cost_1y + kwh_etp * price_per_kwh
                    End If

                Next
            End If

            ' The label names do not match their contents. Label16, UnitLabel and ValueLabel hold
            ' the day's kWh, ECE and cost; RangeLabel, Label17 and SummaryLabel hold the month's;
            ' HintLabel, ErrorLabel and Label14 hold the third set.
            Label16.Text = FormatReading(kwh)

            UnitLabel.Text = FormatReading(gwh)

            ValueLabel.Text = FormatReading(cost)

            RangeLabel.Text = FormatReading(kwh_m)

            Label17.Text = FormatReading(gwh_m)

            SummaryLabel.Text = FormatReading(cost_m)

            HintLabel.Text = FormatReading(kwh_1y)

            ErrorLabel.Text = FormatReading(gwh_1y)

            Label14.Text = FormatReading(cost_1y)


        Else
            ' With no device selected, all nine totals show the same resolved string that the form
            ' uses wherever no reading exists.
            Label16.Text = StringResolver.ResolveString(253123368)
            UnitLabel.Text = StringResolver.ResolveString(253123368)
            ValueLabel.Text = StringResolver.ResolveString(253123368)

            RangeLabel.Text = StringResolver.ResolveString(253123368)
            Label17.Text = StringResolver.ResolveString(253123368)
            SummaryLabel.Text = StringResolver.ResolveString(253123368)

            HintLabel.Text = StringResolver.ResolveString(253123368)
            ErrorLabel.Text = StringResolver.ResolveString(253123368)
            Label14.Text = StringResolver.ResolveString(253123368)

        End If

    End Sub

    ''' <summary>
    ''' Redraws the chart for the current MAC and bank over a range built from four pickers.
    ''' DateTimePicker2 and DateTimePicker4 supply the dates, and DateTimePicker1 and
    ''' DateTimePicker3 supply the times. Nothing is drawn while no device is selected.
    ''' </summary>
    Private Sub ReloadForDateRange()

        If (_device Is Nothing) Then
            Return
        End If

        Dim dt1 As Date = DateTimePicker2.Value
        Dim tm1 As Date = DateTimePicker1.Value
        ' The date comes from one picker and the time of day from another. A date picker showing
        ' some day combined with a time picker at 08:30:00 gives 08:30:00 on that day.
        Dim start_time As New Date(dt1.Year, dt1.Month, dt1.Day, tm1.Hour, tm1.Minute, tm1.Second)

        Dim dt2 As Date = DateTimePicker4.Value
        Dim tm2 As Date = DateTimePicker3.Value
        Dim end_time As New Date(dt2.Year, dt2.Month, dt2.Day, tm2.Hour, tm2.Minute, tm2.Second)

        DrawBankChart(_mainForm.cur_mac, _mainForm.cur_pdu_bank, _selectedPeriod, start_time, end_time, True)

    End Sub

    Private Sub InitializeView(ByVal d As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Index i holds the button for bank i + 1, so Button8 is bank 1 and Button1 is bank 8.
        ' OnBankButtonClicked and ShowDevice both rely on this order.
        _bankButtons(0) = Button8
        _bankButtons(1) = Button7
        _bankButtons(2) = Button6
        _bankButtons(3) = Button5

        _bankButtons(4) = Button4
        _bankButtons(5) = Button3

        _bankButtons(6) = Button2
        _bankButtons(7) = Button1


        ' The view starts in NORMAL mode, so later group and device changes refresh through
        ' OnBankButtonClicked.
        _displayMode = DisplayMode.NORMAL

        _configKey = StringResolver.ResolveString(253122025)

        _fontSizeLarge = 32
        _fontSizeMedium = 16
        _fontSizeSmall = 20
        ' The first gauge is drawn with a zero base value and the default sizes, before any device
        ' is chosen.
        _baseValue = 0

        Me.DrawCurrentLoadGauge(_configKey, _fontSizeLarge, _fontSizeMedium, _fontSizeSmall, _baseValue, True)

        updateGrpDevList()
        LanguageComboBox.SelectedIndex = 0

        ' The chart combo's first item, selected just above.
        _selectedPeriod = ChartMode.Current

        Dim pane As GraphPane = ZedGraphControl1.GraphPane

        ' Without a translation object the titles use resolved strings directly; otherwise the
        ' resolved strings are used as resource keys.
        If _translation Is Nothing Then
            pane.Title.Text = StringResolver.ResolveString(253121615)
            pane.XAxis.Title.Text = StringResolver.ResolveString(253121638)
            pane.YAxis.Title.Text = StringResolver.ResolveString(253121686)
        Else
            pane.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121948))
            pane.XAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121674))
            pane.YAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121697))
        End If


        ' A Date axis makes ZedGraph treat X values as dates when it builds the scale and labels.
        pane.XAxis.Type = AxisType.Date
        pane.Legend.IsVisible = False

        pane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45.0F)
        pane.Fill = New Fill(Color.White, Color.FromArgb(220, 220, 255), 45.0F)

        ' Turning off font scaling keeps the point sizes below fixed, whatever the control's size.
        pane.IsFontsScaled = False
        pane.Title.FontSpec.Size = 14
        pane.XAxis.Title.FontSpec.Size = 12
        pane.YAxis.Title.FontSpec.Size = 12

        ' The Y axis is pinned at 0, and MinAuto is off so autoscaling cannot move it. AxisChange
        ' then recomputes the scales with these settings.
        pane.YAxis.Scale.Min = 0
        pane.YAxis.Scale.MinAuto = False
        Me.ZedGraphControl1.AxisChange()

        DataGridView1.ColumnHeadersVisible = False
        DataGridView1.RowHeadersVisible = False

        ' Both pickers start on today, from 00:00:00 to 23:59:59, so the default chart range
        ' covers exactly one day.
        Dim pd_dt As Date = Date.Now()
        Me.DateTimePicker2.Value = New Date(pd_dt.Year, pd_dt.Month, pd_dt.Day, 0, 0, 0)
        Me.DateTimePicker1.Value = New Date(pd_dt.Year, pd_dt.Month, pd_dt.Day, 0, 0, 0)

        Me.DateTimePicker4.Value = New Date(pd_dt.Year, pd_dt.Month, pd_dt.Day, 0, 0, 0)
        Me.DateTimePicker3.Value = New Date(pd_dt.Year, pd_dt.Month, pd_dt.Day, 23, 59, 59)

        RefreshDeviceCounts()

        ' The totals start with the same resolved string that UpdateEnergyTotals writes when no
        ' device is selected.
        Me.Label16.Text = StringResolver.ResolveString(253123368)
        Me.UnitLabel.Text = StringResolver.ResolveString(253123368)
        Me.ValueLabel.Text = StringResolver.ResolveString(253123368)
        Me.RangeLabel.Text = StringResolver.ResolveString(253123368)
        Me.Label17.Text = StringResolver.ResolveString(253123368)
        Me.SummaryLabel.Text = StringResolver.ResolveString(253123368)
        Me.HintLabel.Text = StringResolver.ResolveString(253123368)
        Me.ErrorLabel.Text = StringResolver.ResolveString(253123368)
        Me.Label14.Text = StringResolver.ResolveString(253123368)

        ' The gauge caption shows the currency from the system configuration.
        Me.GaugeCaptionLabel.Text = _mainForm._sysConfig.getCurrency

        ' The timer is enabled last, so its handler cannot run before the view is set up.
        Me.RefreshTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Stores the chosen group on _mainForm and refills the device combo with the IP address of
    ''' each non-null device in that group. If any IP is added, selecting the first one hands off to
    ''' OnDeviceSelected. Otherwise the form falls back to a no-device state.
    ''' </summary>
    Private Sub OnGroupChanged(ByVal d As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        Dim itms As ArrayList
        Dim dev As Device
        Dim btn As Button
        Dim grpname As String = ComboBox2.SelectedItem.ToString

        _mainForm.cur_groupname = grpname

        ' Clearing resets the selection to -1, so setting index 0 below still raises
        ' SelectedIndexChanged even if the previous index was also 0.
        ComboBox1.Items.Clear()

        itms = _mainForm.daoDev.getItemsForGroup(grpname)

        For i As Integer = 0 To itms.Count - 1
            dev = itms(i)
            If dev Is Nothing Then
                Continue For
            End If

            ComboBox1.Items.Add(dev.getIp)
        Next

        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        Else
            ' An empty group clears _device, disables the labels and greys out all eight bank
            ' buttons and the four sensor buttons.
            _device = Nothing

            Label1.Text = StringResolver.ResolveString(253123368)
            Label2.Text = StringResolver.ResolveString(253123368)
            LinkLabel1.Text = StringResolver.ResolveString(253123368)

            Label1.Enabled = False
            Label2.Enabled = False
            LinkLabel1.Enabled = False

            For i As Integer = 0 To 7
                btn = _bankButtons(i)
                btn.Enabled = False
                btn.BackColor = Color.LightGray
            Next

            Button12.Enabled = False
            Button12.BackColor = Color.LightGray

            Button11.Enabled = False
            Button11.BackColor = Color.LightGray

            Button10.Enabled = False
            Button10.BackColor = Color.LightGray

            Button9.Enabled = False
            Button9.BackColor = Color.LightGray

            ' The base value is reset so that the gauge redraw starts from zero.
            _baseValue = 0

            ' The current view is refreshed for its display mode with no sender; in NORMAL mode,
            ' OnBankButtonClicked returns early because _device is now Nothing.
            If _displayMode = DisplayMode.NORMAL Then
                OnBankButtonClicked(Nothing, Nothing)
            ElseIf _displayMode = DisplayMode.CHARTS Then
                UpdateEnvironmentGauge(Nothing, Nothing)
            ElseIf _displayMode = DisplayMode.ATS_INFO Then
                UpdateEnvironmentGauge(Nothing, Nothing)
            ElseIf _displayMode = DisplayMode.ENERGY_CHART Then
                UpdatePowerGauge(Nothing, Nothing)
            ElseIf _displayMode = DisplayMode.CURRENT_CHART Then
                UpdatePowerDisplay(Nothing, Nothing)
            End If

            ' Because _device is Nothing, this writes the no-data string to every total.
            UpdateEnergyTotals()
        End If

    End Sub

    Private Sub OnDeviceSelected(ByVal d As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' SelectedItem can be Nothing here, for example while the combo is being cleared in
        ' OnGroupChanged.
        If ComboBox1.SelectedItem Is Nothing Then
            Return
        End If

        Dim ip As String = ComboBox1.SelectedItem.ToString

        _mainForm.cur_mac = _mainForm.daoDev.getItemByIp(ip).getMac

        _mainForm.cur_ip = ip
        ' Each newly chosen device starts on bank 1.
        _mainForm.cur_pdu_bank = 1
        ' The device is treated as ATS exactly when an AtsInfo record exists for its MAC.
        _mainForm.cur_pdu_is_ats = IIf((_mainForm._atsInfoDao.getItemByMac(_mainForm.cur_mac) IsNot Nothing), True, False)

        ' _device must be set before ShowDevice, because ShowDevice's mode refresh and
        ' UpdateEnergyTotals both read it.
        _device = _mainForm.daoDev.getItemByIp(ip)

        ShowDevice(ip)

    End Sub

    ''' <summary>
    ''' Opens only links that start with the same resolved prefix that ShowDevice puts before the
    ''' IP. It first starts the link directly; if that throws, it starts the program named by
    ''' another resolved string with the link as its argument. If that also fails, it shows a
    ''' message, translated when a translation object exists.
    ''' </summary>
    Private Sub OpenLink(ByVal link As String)

        If link Is Nothing Then
            Return
        End If

        If link.StartsWith(StringResolver.ResolveString(253121749)) Then
            Try
                System.Diagnostics.Process.Start(link)
            Catch ex As Exception
                Try
                    System.Diagnostics.Process.Start(StringResolver.ResolveString(253121731), link)
                Catch ex2 As Exception
                    If Not _translation Is Nothing Then
                        MsgBox(_translation.LoadResourceString(StringResolver.ResolveString(253121776)))
                    Else
                        MsgBox(StringResolver.ResolveString(253121770))
                    End If
                End Try
            End Try
        End If

    End Sub

    Private Sub OnLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' LinkData holds the string that ShowDevice built from the prefix, the IP and a suffix.
        Me.OpenLink(LinkLabel1.Links(0).LinkData)

    End Sub

    ''' <summary>
    ''' Shows one device by IP address. It enables and colours the bank buttons from the stored bank
    ''' readings, shows details for the bank in cur_pdu_bank, and sets the four sensor buttons from
    ''' the device's readings and limits. It then refreshes the current display mode and the energy
    ''' totals.
    ''' </summary>
    Private Sub ShowDevice(ByVal ip As String)

        Dim dev As Device
        Dim bnk_curr As BankCurrent

        Dim curr_ats As AtsInfo = Nothing
        Dim temperature As Integer
        Dim humidity As Integer
        Dim bank_av_list(7) As Boolean
        Dim itms As ArrayList

        Dim atsVoltage As Integer = 0

        dev = _mainForm.daoDev.getItemByIp(ip)
        ' An unknown IP only resets the three labels and returns, leaving the buttons and the
        ' totals as they were.
        If dev Is Nothing Then
            Label1.Text = StringResolver.ResolveString(253123368)
            Label2.Text = StringResolver.ResolveString(253123368)
            LinkLabel1.Text = StringResolver.ResolveString(253123368)
            Label1.Enabled = False
            Label2.Enabled = False
            LinkLabel1.Enabled = False
            Return
        End If

        LinkLabel1.Text = dev.getIp
        LinkLabel1.Links(0).LinkData = StringResolver.ResolveString(253121749) & LinkLabel1.Text & StringResolver.ResolveString(253127780)

        ' Label1 and Label2 still hold their previous text at this point; they are greyed out only
        ' when empty, and ShowBankDetails overwrites them later for the current bank.
        If Label1.Text.Length > 0 Then
            Label1.Enabled = True
        Else
            Label1.Text = StringResolver.ResolveString(253123368)
            Label1.Enabled = False
        End If

        If Label2.Text.Length > 0 Then
            Label2.Enabled = True
        Else
            Label2.Text = StringResolver.ResolveString(253123368)
            Label2.Enabled = False
        End If

        If LinkLabel1.Text.Length > 0 Then
            LinkLabel1.Enabled = True
        Else
            LinkLabel1.Text = StringResolver.ResolveString(253123368)
            LinkLabel1.Enabled = False
        End If

        ' The status is read now but used only at the end, where it can override the sensor button
        ' colours.
        Dim dev_status As String = dev.getStatus

        ' disable all Normal banks
        For i As Integer = 0 To bank_av_list.Length - 1
            bank_av_list(i) = False
        Next

        ' Bank numbers are expected to be 1 to 8, because they index both the eight-slot
        ' availability array and _bankButtons.
        itms = _mainForm.daoBankCurr.getItemsByMac(_mainForm.cur_mac)
        For i As Integer = 0 To itms.Count - 1
            bnk_curr = itms(i)

            If bnk_curr Is Nothing Then
                Continue For
            End If

            bank_av_list(bnk_curr.getBank - 1) = True

            ' Only a positive bank-1 voltage is kept; it later decides the text of Button10 and
            ' Button9 when the device's own voltage is zero.
            If (bnk_curr.getBank = 1) And (bnk_curr.getBankVoltage > 0) Then
                atsVoltage = bnk_curr.getBankVoltage
            End If

            Dim btn As Button = _bankButtons(bnk_curr.getBank - 1)

            If Not btn.Enabled Then
                btn.Enabled = True
            End If

            'Set Bank Led color

            Select Case bnk_curr.getBankStatus
                Case StringResolver.ResolveString(253127062)
                    btn.BackColor = Color.LightSlateGray
                Case StringResolver.ResolveString(253127118), StringResolver.ResolveString(253127094)
                    btn.BackColor = Color.Yellow
                Case StringResolver.ResolveString(253127054)
                    btn.BackColor = Color.Red
                Case StringResolver.ResolveString(253127046), StringResolver.ResolveString(253122361)
                    btn.BackColor = Color.LawnGreen
                Case Else
                    btn.BackColor = Color.LightSlateGray
            End Select

            'show para

            If bnk_curr.getBank = _mainForm.cur_pdu_bank Then
                curr_ats = _mainForm._atsInfoDao.getItemByMac(dev.getMac)
                btn.Select()
                ShowBankDetails(bnk_curr, curr_ats, False)
            End If

        Next

        ' Any bank with no stored record is disabled and greyed out, including one that an earlier
        ' device had enabled.
        For i As Integer = 0 To 7
            If Not bank_av_list(i) Then
                Dim btn As Button = _bankButtons(i)
                btn.Enabled = False
                btn.BackColor = Color.LightGray
            End If
        Next

        ' With the bank loop finished, slot 0 of the availability array is reused as a flag for
        ' each sensor button in turn, and it is reset before each one.
        bank_av_list(0) = False

        temperature = dev.getTemperature

        ' A reading of 0 or below counts as absent. Reaching either limit turns the button yellow:
        ' with a high of 35 and a low of 10, a reading of 35 is yellow and 20 is green.
        If temperature > 0 Then
            Button12.Enabled = True

            If temperature >= dev.getTempHigh Or temperature <= dev.getTempLow Then
                Button12.BackColor = Color.Yellow
            Else
                Button12.BackColor = Color.LawnGreen
            End If

            bank_av_list(0) = True
        End If

        If Not bank_av_list(0) Then
            Button12.Enabled = False
            Button12.BackColor = Color.LightGray
        End If

        bank_av_list(0) = False

        humidity = dev.getHumidity

        If humidity > 0 Then
            Button11.Enabled = True

            If humidity >= dev.getHumiHigh Or humidity <= dev.getHumiLow Then
                Button11.BackColor = Color.Yellow
            Else
                Button11.BackColor = Color.LawnGreen
            End If

            bank_av_list(0) = True
        End If

        If Not bank_av_list(0) Then
            Button11.Enabled = False
            Button11.BackColor = Color.LightGray
        End If

        bank_av_list(0) = False

        If Not dev Is Nothing Then
            Button10.Enabled = True
            Button10.BackColor = Color.LawnGreen

            ' A positive active power picks the first text. Otherwise, a positive device voltage
            ' or bank-1 voltage picks the second text. If neither holds, the button keeps its
            ' previous text.
            If dev.getKwhActivePower > 0 Then
                Button10.Text = StringResolver.ResolveString(253122337)
            ElseIf (dev.getVoltage > 0) OrElse (atsVoltage > 0) Then
                Button10.Text = StringResolver.ResolveString(253122346)
            End If
            bank_av_list(0) = True
        End If

        If Not bank_av_list(0) Then
            Button10.Enabled = False
            Button10.Text = StringResolver.ResolveString(253122337)
            Button10.BackColor = Color.LightGray
        End If

        bank_av_list(0) = False

        If Not dev Is Nothing Then
            Button9.Enabled = True
            Button9.BackColor = Color.LawnGreen

            ' Button9 follows the same rule as Button10, but tests getKwhVoltage first.
            If dev.getKwhVoltage > 0 Then
                Button9.Text = StringResolver.ResolveString(253122416)
            ElseIf (dev.getVoltage > 0) OrElse (atsVoltage > 0) Then
                Button9.Text = StringResolver.ResolveString(253122430)
            End If
            bank_av_list(0) = True
        End If

        If Not bank_av_list(0) Then
            Button9.Enabled = False
            Button9.Text = StringResolver.ResolveString(253122416)
            Button9.BackColor = Color.LightGray
        End If


        ' A device status equal to the string that colours a bank LightSlateGray also turns every
        ' enabled sensor button LightSlateGray, overriding the colours set above.
        If dev_status = StringResolver.ResolveString(253127062) Then
            If Me.Button12.Enabled Then
                Button12.BackColor = Color.LightSlateGray
            End If

            If Me.Button11.Enabled Then
                Button11.BackColor = Color.LightSlateGray
            End If

            If Me.Button10.Enabled Then
                Button10.BackColor = Color.LightSlateGray
            End If

            If Me.Button9.Enabled Then
                Button9.BackColor = Color.LightSlateGray
            End If
        End If

        ' CHARTS and ATS_INFO both refresh through UpdateEnvironmentGauge; each mode handler is
        ' called with no sender.
        If _displayMode = DisplayMode.NORMAL Then
            OnBankButtonClicked(Nothing, Nothing)
        ElseIf (_displayMode = DisplayMode.CHARTS) Or (_displayMode = DisplayMode.ATS_INFO) Then
            UpdateEnvironmentGauge(Nothing, Nothing)
        ElseIf _displayMode = DisplayMode.ENERGY_CHART Then
            UpdatePowerGauge(Nothing, Nothing)
        ElseIf _displayMode = DisplayMode.CURRENT_CHART Then
            UpdatePowerDisplay(Nothing, Nothing)
        End If

        UpdateEnergyTotals()

    End Sub

    ''' <summary>
    ''' Fills the identity and model labels, and recomputes and redraws the current-load gauge when
    ''' in NORMAL mode or when updateGauge forces it. It then reloads the event grid for the bank
    ''' and redraws the bank chart over the picker range. Bank clicks pass True, which switches any
    ''' display mode back to NORMAL; ShowDevice passes False.
    ''' </summary>
    Private Sub ShowBankDetails(ByRef bnk_info As BankCurrent, ByRef atsinfo As AtsInfo, ByVal updateGauge As Boolean)

        Dim bnk_modle_no As String

        ' Without ATS information both labels come from the bank record. With it, the identity
        ' falls back to the ATS model name when the bank's identity is empty, and the model number
        ' always comes from the ATS record.
        If atsinfo Is Nothing Then
            Label1.Text = bnk_info.getBankIdentify
            Label2.Text = bnk_info.getBankModelNo
        Else
            If Not String.IsNullOrEmpty(bnk_info.getBankIdentify) Then
                Label1.Text = bnk_info.getBankIdentify
            Else
                Label1.Text = atsinfo.getModelName
            End If

            Label2.Text = atsinfo.getModelNumber
        End If

        If Label1.Text.Length > 0 Then
            Label1.Enabled = True
        Else
            Label1.Text = StringResolver.ResolveString(253123368)
            Label1.Enabled = False
        End If

        If Label2.Text.Length > 0 Then
            Label2.Enabled = True
        Else
            Label2.Text = StringResolver.ResolveString(253123368)
            Label2.Enabled = False
        End If

        If _displayMode = DisplayMode.NORMAL Or updateGauge Then

            _displayMode = DisplayMode.NORMAL

            If _translation Is Nothing Then
                _configKey = StringResolver.ResolveString(253122025)
            Else
                _configKey = _translation.LoadResourceString(StringResolver.ResolveString(253122445))
            End If

            ' The default of 32 is replaced by the second slash-separated field of the model
            ' number when there are at least three fields and that field parses to a positive
            ' integer. For example, "A/16/B" gives 16, while "A/x/B" fails to parse and "A/16" has
            ' too few fields, so both keep 32.
            _fontSizeLarge = 32

            If (atsinfo Is Nothing) Then
                bnk_modle_no = bnk_info.getBankModelNo
            Else
                bnk_modle_no = atsinfo.getModelNumber
            End If

            If Not String.IsNullOrEmpty(bnk_modle_no) Then
                Dim modelArray() As String = bnk_modle_no.Split("/"c)
                If modelArray.Length >= 3 Then
                    Try
                        Dim mod_val As Integer = Integer.Parse(modelArray(1))
                        If mod_val > 0 Then
                            _fontSizeLarge = mod_val
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If


            ' Stored warning and critical values are divided by 10, so a stored 160 passes 16 to
            ' the gauge.
            If (atsinfo Is Nothing) Then
                _fontSizeMedium = bnk_info.getBankWarning / 10
                _fontSizeSmall = bnk_info.getBankCritical / 10
            Else
                ' For an ATS device, the ATS thresholds are used only when at most one bank is
                ' stored for the MAC; with several banks, the bank's own warning and critical
                ' values are used.
                If _mainForm.daoBankCurr.getBankCountByMac(_mainForm.cur_mac) <= 1 Then
                    _fontSizeMedium = atsinfo.getThreshold1 / 10
                    _fontSizeSmall = atsinfo.getThreshold2 / 10
                Else
                    _fontSizeMedium = bnk_info.getBankWarning / 10
                    _fontSizeSmall = bnk_info.getBankCritical / 10
                End If

            End If

            ' A negative current is treated as zero; otherwise the current is divided by 10, just
            ' as the thresholds are.
            If bnk_info.getBankCurrent >= 0 Then
                _baseValue = bnk_info.getBankCurrent / 10
            Else
                _baseValue = 0
            End If

            Me.DrawCurrentLoadGauge(_configKey, _fontSizeLarge, _fontSizeMedium, _fontSizeSmall, _baseValue, updateGauge)
        End If

        ' The grid is rebuilt from scratch with one row per logged event for this MAC and bank,
        ' holding the timestamp text and the description.
        Dim itms As ArrayList = _mainForm.daoEventLog.getItemsByMacBank(_mainForm.cur_mac, bnk_info.getBank)

        Me.DataGridView1.Rows.Clear()

        For i As Integer = 0 To itms.Count - 1
            Dim eventinfo As BaseClasses.EventLog = itms.Item(i)
            Dim elements(1) As Object
            elements(0) = eventinfo.getTimeStamp.ToString
            elements(1) = eventinfo.getDescription

            DataGridView1.Rows.Add(elements)
        Next

        Dim dt1 As Date = DateTimePicker2.Value
        Dim tm1 As Date = DateTimePicker1.Value
        Dim start_time As New Date(dt1.Year, dt1.Month, dt1.Day, tm1.Hour, tm1.Minute, tm1.Second)

        Dim dt2 As Date = DateTimePicker4.Value
        Dim tm2 As Date = DateTimePicker3.Value
        Dim end_time As New Date(dt2.Year, dt2.Month, dt2.Day, tm2.Hour, tm2.Minute, tm2.Second)

        ' This uses the same range as ReloadForDateRange, but charts bnk_info's bank rather than
        ' cur_pdu_bank.
        DrawBankChart(_mainForm.cur_mac, bnk_info.getBank, _selectedPeriod, start_time, end_time, True)

    End Sub

    ''' <summary>
    ''' Handles clicks on the eight bank buttons and is also called with no sender to redisplay the
    ''' current bank. It sets cur_pdu_bank from the button's position in _bankButtons, loads that
    ''' bank's reading and ATS information, shows the details with the gauge forced, and recomputes
    ''' the totals.
    ''' </summary>
    Private Sub OnBankButtonClicked(ByVal d As Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click

        Dim curr_ats As AtsInfo
        Dim bnk_id As Integer = -1
        Dim bnk_curr As BankCurrent

        Dim bnk As Button = d

        ' With no sender, the button is taken from cur_pdu_bank; the method returns when no device
        ' is selected or when the bank number is negative.
        If bnk Is Nothing Then
            If _mainForm.cur_pdu_bank < 0 OrElse _device Is Nothing Then
                Return
            Else
                bnk = _bankButtons(_mainForm.cur_pdu_bank - 1)
            End If
        End If

        bnk.Select()

        ' The bank number is the matching slot index plus 1; a button not found in _bankButtons
        ' leaves the value at -1 and ends the method.
        For i As Integer = 0 To 7
            If bnk.Name = _bankButtons(i).Name Then
                bnk_id = i + 1
            End If
        Next

        If bnk_id < 1 Then
            Return
        End If

        ' The bank is stored before the lookup, so cur_pdu_bank stays changed even if the bank has
        ' no record and the method returns below.
        _mainForm.cur_pdu_bank = bnk_id

        bnk_curr = _mainForm.daoBankCurr.getItemByMacBank(_mainForm.cur_mac, _mainForm.cur_pdu_bank)
        curr_ats = _mainForm._atsInfoDao.getItemByMac(_mainForm.cur_mac)

        If bnk_curr Is Nothing Then
            Return
        End If

        _mainForm.cur_pdu_is_ats = IIf((Not curr_ats Is Nothing), True, False)

        'show bank info
        ShowBankDetails(bnk_curr, curr_ats, True)

        ' UpdateEnergyTotals reads cur_pdu_bank only when the MAC has at most one stored bank;
        ' with more banks it queries bank 0.
        UpdateEnergyTotals()

    End Sub


#End Region

End Class
