' Supplies the easy-mode window's periodic refresh and its displays: a temperature or humidity
' limit gauge, a ZedGraph history chart for one bank, four combo boxes listing device IPs by
' status, and a drawn numeric gauge. A single RefreshTimer tick drives most of the work. OnTick
' runs four refresh routines at different tick intervals, and updateGauges picks the gauge to
' redraw from _displayMode. Handlers are called with a Nothing sender to redraw the current view
' from stored state. A mutex-protected counter shared by disableTick, enableTick and IsTickDue
' lets ticks run only while the counter is zero. The gauge routines share _configKey,
' _fontSizeMedium and related fields as scratch state.
Imports System.Drawing.Imaging
Imports BaseClasses
Imports ZedGraph
Imports UtilLib.UtilClass
Imports DbDao

Partial Public Class EasyModeForm
    Inherits Form

#Region "event handlers and tick function"

    ''' <summary>
    ''' Handles both environment buttons, and also the periodic redraw from updateGauges, which
    ''' passes a Nothing sender.
    ''' </summary>
    Private Sub UpdateEnvironmentGauge(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.Click, Button11.Click
        Dim b As Button = sender
        Dim d As BaseClasses.Device = _mainForm.daoDev.getItemByIp(_mainForm.cur_ip)
        ' With no sender, the button is chosen from the current _displayMode, so a refresh keeps
        ' showing whichever of temperature or humidity was last picked.
        If b Is Nothing Then
            If _displayMode = DisplayMode.GT_TEMP Then
                b = GetButton12
            Else
                b = GetButton11
            End If
            b.Select()
        End If
        ' A missing device for cur_ip ends the redraw with a message, before any gauge field is
        ' changed.
        If d Is Nothing Then
            If Not _translation Is Nothing Then
                MsgBox(_translation.LoadResourceString("str740"))
                Return
            Else
                MsgBox("Problem found in selecting device, abort")
                Return
            End If
        End If

        If b.Name = GetButton12.Name Then
            _displayMode = DisplayMode.GT_TEMP
            If _translation Is Nothing Then
                _configKey = "Temperature(" & getUserTemperatureUnit(_mainForm._sysConfig.getTemperatureTransform()) & ")"
            Else
                _configKey = _translation.LoadResourceString("str741") & "(" & getUserTemperatureUnit(_mainForm._sysConfig.getTemperatureTransform()) & ")"
            End If
            ' The _fontSize fields carry the gauge's scale maximum, low limit and high limit into
            ' DrawEnvLimitGauge. Temperature uses a fixed maximum of 125.
            _fontSizeLarge = 125
            _fontSizeMedium = d.getTempLow
            _fontSizeSmall = d.getTempHigh
            ' Negative readings are clamped to 0, so the gauge never starts below its origin.
            If d.getTemperature >= 0 Then _baseValue = d.getTemperature Else _baseValue = 0
        ElseIf b.Name = GetButton11.Name Then
            _displayMode = DisplayMode.GT_HUMI
            If _translation Is Nothing Then
                _configKey = "Humidity(%rH)"
            Else
                _configKey = _translation.LoadResourceString("str742") & "(%rH)"
            End If
            ' Humidity uses a fixed scale maximum of 100, matching the %rH unit in the caption.
            _fontSizeLarge = 100
            _fontSizeMedium = d.getHumiLow
            _fontSizeSmall = d.getHumiHigh
            If d.getHumidity >= 0 Then _baseValue = d.getHumidity Else _baseValue = 0
        End If
        DrawEnvLimitGauge(_configKey, _fontSizeLarge, _fontSizeMedium, _fontSizeSmall, _baseValue, True)
    End Sub

    ''' <summary>
    ''' Returns the history rows for one MAC and bank, padded with zero-valued rows so the chart
    ''' drops to zero across gaps and at both ends. An empty MAC yields an empty list without
    ''' querying the DAO.
    ''' </summary>
    Private Function LoadBankHistory(ByVal mac As String, ByVal bank As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime) As ArrayList
        If String.IsNullOrEmpty(mac) Then
            Return New ArrayList
        End If
        Dim prev, nextItem, filler As BankCAHistory
        ' The DAO is given endDate before startDate; the padding below uses startDate as the left
        ' edge and endDate as the right edge.
        Dim items As ArrayList = CType(_mainForm.daoCaBankHistLog, DaoBankCAHistory).getItemsBetweenDatesForMacBank(mac, bank, endDate, startDate)
        ' With no rows, nothing is padded, and DrawBankChart then draws its flat two-point line.
        If items.Count <= 0 Then
            Return items
        End If

        Dim prevMinute, nextMinute As Integer
        ' The bound is checked on every pass, so the loop also reaches entries pushed past the
        ' original count by insertions. After the two inserts and i += 2, i points at nextItem,
        ' and the i += 1 at the end moves on to the pair that follows it.
        Dim i As Integer = 1
        Do While i < items.Count
            prev = items(i - 1)
            prevMinute = CInt(prev.getTimeStamp().Ticks \ TimeSpan.TicksPerMinute)
            nextItem = items(i)
            nextMinute = CInt(nextItem.getTimeStamp().Ticks \ TimeSpan.TicksPerMinute)
            ' Gaps are measured in whole minutes of the full timestamps. Example:
            ' 10:58 then 11:03 gives 5 > 3, so zero fillers go in at 10:59 and 11:02 and
            ' the curve drops to zero across the gap.
            If nextMinute < prevMinute Then
                nextMinute += 60
            End If
            If nextMinute - prevMinute > 3 Then
                filler = New BankCAHistory
                filler.setId(0)
                filler.setBank(0)
                filler.setBankCurrent(0)
                filler.setKwhVoltage(0)
                filler.setKwhEnergy(0)
                filler.setKwhEce(0)
                filler.setTimeStamp(prev.getTimeStamp().AddMinutes(1))
                filler.setMac(mac)
                items.Insert(i, filler)
                filler = New BankCAHistory
                filler.setId(0)
                filler.setBank(0)
                filler.setBankCurrent(0)
                filler.setKwhVoltage(0)
                filler.setKwhEnergy(0)
                filler.setKwhEce(0)
                filler.setTimeStamp(nextItem.getTimeStamp().AddMinutes(-1))
                filler.setMac(mac)
                items.Insert(i + 1, filler)
                i += 2
            End If
            i += 1
        Loop

        ' Leading padding: both rows go in at index 0, so the list ends up as startDate, first row
        ' minus one minute, first row. Example: startDate 08:00 and first row 09:30 give 08:00,
        ' 09:29, 09:30, all zero before the real data.
        prev = items(0)
        If prev.getTimeStamp().CompareTo(startDate) > 0 Then
            filler = New BankCAHistory
            filler.setId(0)
            filler.setBank(0)
            filler.setBankCurrent(0)
            filler.setTimeStamp(prev.getTimeStamp().AddMinutes(-1))
            filler.setMac(mac)
            items.Insert(0, filler)
            filler = New BankCAHistory
            filler.setId(0)
            filler.setBankCurrent(0)
            filler.setTimeStamp(startDate)
            filler.setMac(mac)
            items.Insert(0, filler)
        End If

        ' Trailing padding mirrors the leading case. Example: last row 17:10 and endDate 18:00
        ' append 17:11 and 18:00 with zero values.
        prev = items(items.Count - 1)
        If prev.getTimeStamp().CompareTo(endDate) < 0 Then
            filler = New BankCAHistory
            filler.setId(0)
            filler.setBank(0)
            filler.setBankCurrent(0)
            filler.setTimeStamp(prev.getTimeStamp().AddMinutes(1))
            filler.setMac(mac)
            items.Insert(items.Count, filler)
            filler = New BankCAHistory
            filler.setId(0)
            filler.setBank(0)
            filler.setBankCurrent(0)
            filler.setTimeStamp(endDate)
            filler.setMac(mac)
            items.Insert(items.Count, filler)
        End If
        Return items
    End Function

    ''' <summary>
    ''' Redraws the bank chart for one MAC in current, voltage or energy mode over the given date
    ''' range.
    ''' </summary>
    Private Sub DrawBankChart(ByVal mac As String, ByVal bank As Integer, ByVal mode As ChartMode, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal force As Boolean)
        Dim bankCurr As BankCurrent
        Dim history As ArrayList
        Dim dev As Device
        Dim curve As LineItem
        Dim pane As GraphPane
        Dim points As PointPairList
        Dim chartStart As DateTime = startDate
        Dim chartEnd As DateTime = endDate
        ' These statics persist across calls and remember the last MAC, bank and range drawn, so
        ' repeated calls with the same arguments do nothing unless force is True.
        Static _startDateCache As DateTime = DateTime.MinValue
        Static _endDateCache As DateTime = DateTime.MinValue
        Static _cachedText As String = String.Empty
        Static _pageIndex As Integer = -1

        ' The mode is not part of the cache key, so switching modes with the same MAC, bank and
        ' range needs force to take effect.
        If Not force AndAlso (_startDateCache = startDate And _endDateCache = endDate And _cachedText = mac And _pageIndex = bank) Then
            Return
        End If
        _startDateCache = startDate
        _endDateCache = endDate
        _cachedText = mac
        _pageIndex = bank

        pane = GetZedGraphControl1.GraphPane
        ' Only current mode loads the requested bank. Voltage and energy modes read bank 0
        ' history.
        If mode = ChartMode.Current Then
            history = LoadBankHistory(mac, bank, chartStart, chartEnd)
        Else
            history = LoadBankHistory(mac, 0, chartStart, chartEnd)
        End If
        If history Is Nothing Then
            history = New ArrayList
        End If

        pane.CurveList.Clear()
        If _translation Is Nothing Then
            pane.XAxis.Title.Text = StringResolver.ResolveString(253121638)
        Else
            pane.XAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121674))
        End If
        If mode = ChartMode.Current Then
            If _translation Is Nothing Then
                pane.Title.Text = StringResolver.ResolveString(253121615)
                pane.YAxis.Title.Text = StringResolver.ResolveString(253121686)
            Else
                pane.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121948))
                pane.YAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121697))
            End If
        ElseIf mode = ChartMode.Voltage Then
            If _translation Is Nothing Then
                pane.Title.Text = StringResolver.ResolveString(253122116)
                pane.YAxis.Title.Text = StringResolver.ResolveString(253122168)
            Else
                pane.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121955))
                pane.YAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253122159))
            End If
        Else
            If _translation Is Nothing Then
                pane.Title.Text = StringResolver.ResolveString(253122179)
                pane.YAxis.Title.Text = StringResolver.ResolveString(253122227)
            Else
                pane.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253121990))
                pane.YAxis.Title.Text = _translation.LoadResourceString(StringResolver.ResolveString(253122213))
            End If
        End If
        ' The Y axis is pinned to start at 0. Only its maximum is left to ZedGraph, except in the
        ' empty voltage case below.
        pane.YAxis.Scale.Min = 0
        pane.YAxis.Scale.MinAuto = False

        points = New PointPairList
        dev = _mainForm.daoDev.getItemByMac(mac)
        ' The fallback voltage always comes from bank 1 of the device, whichever bank is being
        ' charted. Without a bank-1 record it is 0.
        bankCurr = _mainForm.daoBankCurr.getItemByMacBank(mac, 1)
        Dim bankVoltage As Integer = 0
        If Not bankCurr Is Nothing Then
            bankVoltage = bankCurr.getBankVoltage()
        End If

        ' With no history, a flat zero line spans the whole range, so the chart still shows the
        ' requested period.
        If history.Count <= 0 Then
            points.Add(chartStart.ToOADate(), 0)
            points.Add(chartEnd.ToOADate(), 0)
            If mode = ChartMode.Voltage Then
                pane.YAxis.Scale.Max = 230
                pane.YAxis.Scale.MaxAuto = False
            Else
                pane.YAxis.Scale.Max = 1
                pane.YAxis.Scale.MaxAuto = True
            End If
        Else
            Dim entry As BankCAHistory
            Dim lastTime As DateTime
            Dim lastReading As Integer = 0
            lastTime = DateTime.MinValue
            ' In energy mode with more than one row, the first row only seeds the previous reading
            ' and time and is removed, so the first point plotted is a difference.
            If mode = ChartMode.Energy AndAlso history.Count > 1 Then
                entry = history(0)
                lastReading = entry.getKwhEnergy()
                lastTime = entry.getTimeStamp()
                history.RemoveAt(0)
            End If
            For i As Integer = 0 To history.Count - 1
                entry = history(i)
                If entry Is Nothing Then
                    Continue For
                End If
                If mode = ChartMode.Current Then
                    ' Stored current is divided by 10. Example: 125 plots as 12.5.
                    points.Add(entry.getTimeStamp().ToOADate(), entry.getBankCurrent() / 10)
                ElseIf mode = ChartMode.Voltage Then
                    ' When the device reports a nonzero kWh voltage, each row's own voltage is
                    ' plotted divided by 100 (23012 plots as 230.12). Otherwise every point uses
                    ' the constant bank-1 voltage.
                    If Not dev Is Nothing AndAlso dev.getKwhVoltage() > 0 Then
                        points.Add(entry.getTimeStamp().ToOADate(), entry.getKwhVoltage() / 100)
                    Else
                        points.Add(entry.getTimeStamp().ToOADate(), bankVoltage)
                    End If
                ElseIf mode = ChartMode.Energy Then
                    Dim reading As Integer = entry.getKwhEnergy()
                    ' With a positive energy reading, the point is the rise since the previous
                    ' positive reading divided by 1000. Example: 125400 then 125900 plots 0.5. A
                    ' drop, or no earlier positive reading, adds no point but still moves the
                    ' baseline.
                    If reading > 0 Then
                        If reading > lastReading And lastReading > 0 Then
                            points.Add(entry.getTimeStamp().ToOADate(), (reading - lastReading) / 1000)
                        End If
                    Else
                        ' Rows without an energy reading, including the zero fillers from
                        ' LoadBankHistory, are estimated from bank current with a trapezoid over
                        ' the elapsed seconds. Example: voltage 230, previous 50, current 50 and
                        ' 60 s give 230*100*60/2/36000000, about 0.0192.
                        reading = entry.getBankCurrent()
                        If reading >= 0 Then
                            points.Add(entry.getTimeStamp().ToOADate(), bankVoltage * (lastReading + reading) * (entry.getTimeStamp() - lastTime).TotalSeconds / 2 / 36000000.0)
                        End If
                    End If
                    ' lastReading holds whichever value the row used, energy or current, so the
                    ' next row's comparison or trapezoid uses that value.
                    lastReading = reading
                    lastTime = entry.getTimeStamp()
                End If
            Next
        End If

        curve = pane.AddCurve(StringResolver.ResolveString(253122263), points, Color.Blue, SymbolType.None)
        curve.Line.Fill = New Fill(Color.White, Color.MediumBlue)
        curve.Symbol.Fill = New Fill(Color.White)
        pane.XAxis.Type = AxisType.Date
        ' The X range is fixed to the requested dates rather than the data extent, so the padded
        ' ends line up with the axis edges.
        pane.XAxis.Scale.Min = chartStart.ToOADate()
        pane.XAxis.Scale.Max = chartEnd.ToOADate()
        pane.Legend.IsVisible = False
        pane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45.0F)
        pane.Fill = New Fill(Color.White, Color.FromArgb(220, 220, 255), 45.0F)
        ' AxisChange recalculates the scales after the curve and limits change. Refresh then
        ' repaints the control with them.
        GetZedGraphControl1.AxisChange()
        GetZedGraphControl1.Refresh()
    End Sub

    ''' <summary>
    ''' Leaving easy mode stops the refresh timer before hiding, so no tick runs while the form is
    ''' hidden. RestoreFromExpertMode reverses both steps.
    ''' </summary>
    Private Sub OnEasyModeExit(ByVal sender As Object, ByVal e As EventArgs) Handles Label10.Click
        GetRefreshTimer.Enabled = False
        Me.Hide()
        _mainForm.RestoreFromEasyMode()
    End Sub

    Public Sub RestoreFromExpertMode()
        Me.Show()
        GetRefreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' disableTick here is not paired with enableTick, so ticks stay blocked while the main form
    ''' closes.
    ''' </summary>
    Private Overloads Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        disableTick()
        _mainForm.Close()
    End Sub

    ''' <summary>
    ''' Redraws whichever gauge _displayMode names by calling its handler with a Nothing sender. A
    ''' mode not listed here leaves the display unchanged.
    ''' </summary>
    Public Sub updateGauges()
        If _displayMode = DisplayMode.COMBO_REQUEST Then
            OnBankButtonClicked(Nothing, Nothing)
        ElseIf _displayMode = DisplayMode.GT_TEMP Or _displayMode = DisplayMode.GT_HUMI Then
            UpdateEnvironmentGauge(Nothing, Nothing)
        ElseIf _displayMode = DisplayMode.GT_KWH Then
            UpdatePowerGauge(Nothing, Nothing)
        ElseIf _displayMode = DisplayMode.ENERGY_GAUGE Then
            UpdatePowerDisplay(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Raises the block counter under the mutex. Every call must be matched by one enableTick, or
    ''' ticks stay suppressed.
    ''' </summary>
    Public Sub disableTick()
        _singleInstanceMutex.WaitOne()
        _selectedIndex += 1
        _singleInstanceMutex.ReleaseMutex()
    End Sub

    Public Sub enableTick()
        _singleInstanceMutex.WaitOne()
        _selectedIndex -= 1
        _singleInstanceMutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Ticks run only when no caller holds a block, meaning the counter is exactly zero.
    ''' </summary>
    Private Function IsTickDue() As Boolean
        Dim ret As Boolean
        _singleInstanceMutex.WaitOne()
        If _selectedIndex = 0 Then ret = True Else ret = False
        _singleInstanceMutex.ReleaseMutex()
        Return ret
    End Function

    ''' <summary>
    ''' Runs the periodic refreshes, skipping the tick entirely while any block is held.
    ''' </summary>
    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshTimer.Tick
        If Not IsTickDue() Then Return
        Me.Cursor = Cursors.WaitCursor
        ' These statics count ticks across calls, giving each refresh its own interval.
        Static _counter1 As Integer = 0
        Static _counter2 As Integer = 0
        Static _counter3 As Integer = 0
        Static _counter4 As Integer = 0
        ' The tick blocks itself for the duration, so a tick raised during a long refresh returns
        ' early. The Finally releases the block and restores the cursor even when a refresh
        ' throws.
        disableTick()
        Try

        _counter1 += 1
        _counter4 += 1
        _counter2 += 1
        _counter3 += 1

        ' Device counts refresh every tick, gauges every 2nd, energy totals every 3rd and the
        ' date-range reload every 10th. Example: on the 6th tick the first three run and the
        ' reload does not.
        If _counter1 >= 1 Then
            RefreshDeviceCounts()
            _counter1 = 0
        End If
        If _counter4 >= 2 Then
            updateGauges()
            _counter4 = 0
        End If
        If _counter2 >= 3 Then
            UpdateEnergyTotals()
            _counter2 = 0
        End If
        If _counter3 >= 10 Then
            ReloadForDateRange()
            _counter3 = 0
        End If
        Finally
            Me.Cursor = Cursors.Default
            enableTick()
        End Try

    End Sub

#End Region

#Region "device combo box"

    ''' <summary>
    ''' Counts devices by status into four buckets and rebuilds each status combo box only when its
    ''' bucket count has changed.
    ''' </summary>
    Private Sub RefreshDeviceCounts()
        ' The statics hold the last count shown in each combo box. Starting at -1 forces every box
        ' to be built on the first call.
        Static _initStep1 As Integer = -1
        Static _initStep2 As Integer = -1
        Static _initStep3 As Integer = -1
        Static _initStep4 As Integer = -1
        Dim isAdmin As Boolean = False
        Dim cnt As Integer
        Dim userGroups As New ArrayList
        Dim i As Integer
        Dim dev As Device
        Dim groups As ArrayList
        ' One user name sees all device groups. Any other user is limited to the groups currently
        ' listed in ComboBox2.
        If _mainForm.myname = StringResolver.ResolveString(253123594) Then
            isAdmin = True
            groups = _mainForm.daoDev.countGroupByStatus
        Else
            For i = 0 To GetComboBox2.Items.Count - 1
                userGroups.Add(GetComboBox2.Items(i))
            Next
            groups = _mainForm.daoDev.countGroupsByStatus(userGroups)
        End If

        Dim offCnt As Integer = 0
        Dim onCnt As Integer = 0
        Dim transitCnt As Integer = 0
        Dim failureCnt As Integer = 0

        ' The DAO result is read as a flat list of alternating status and count entries, so each
        ' pair is taken as items 2*i and 2*i+1.
        cnt = CInt(groups.Count / 2)
        For i = 0 To cnt - 1
            Dim tempStr As String = groups(2 * i)

            ' Several raw status values fold into each bucket. A status not listed in any Case is
            ' left out of every count.
            Select Case tempStr
                Case StringResolver.ResolveString(253127046), StringResolver.ResolveString(253127102)
                    offCnt += CInt(groups(2 * i + 1))

                Case StringResolver.ResolveString(253127118), StringResolver.ResolveString(253127126), StringResolver.ResolveString(253127030)
                    onCnt += CInt(groups(2 * i + 1))

                Case StringResolver.ResolveString(253127062)
                    failureCnt += CInt(groups(2 * i + 1))

                Case StringResolver.ResolveString(253127054), StringResolver.ResolveString(253127094)
                    transitCnt += CInt(groups(2 * i + 1))
            End Select
        Next

        ' Rebuilding reloads the device list with the same statuses that fed the count, so the
        ' header count and the IPs below it come from matching queries.
        If _initStep1 <> offCnt Then
            Dim tmp_status_array As New ArrayList
            tmp_status_array.Add(StringResolver.ResolveString(253127046))
            tmp_status_array.Add(StringResolver.ResolveString(253127102))

            Dim devices As ArrayList
            If isAdmin = True Then
                devices = _mainForm.daoDev.getItemsByStatus(tmp_status_array)
            Else
                devices = _mainForm.daoDev.getItemsByStatusAndGroup(tmp_status_array, userGroups)
            End If
            GetThemeComboBox.Items.Clear()
            If _translation Is Nothing Then
                GetThemeComboBox.Items.Add("Off (" + offCnt.ToString)
            Else
                GetThemeComboBox.Items.Add(_translation.LoadResourceString("str744") & " (" + offCnt.ToString)
            End If

            For i = 0 To devices.Count - 1
                dev = devices(i)
                GetThemeComboBox.Items.Add(dev.getIp)
            Next
            ' Selecting index 0 shows the header with the count instead of a device IP.
            GetThemeComboBox.SelectedIndex = 0
            _initStep1 = offCnt
        End If

        If _initStep3 <> onCnt Then
            Dim tmp_status_array As New ArrayList
            tmp_status_array.Add(StringResolver.ResolveString(253127118))
            tmp_status_array.Add(StringResolver.ResolveString(253127126))
            tmp_status_array.Add(StringResolver.ResolveString(253127030))

            Dim devices As ArrayList
            If isAdmin = True Then
                devices = _mainForm.daoDev.getItemsByStatus(tmp_status_array)
            Else
                devices = _mainForm.daoDev.getItemsByStatusAndGroup(tmp_status_array, userGroups)
            End If
            GetModeComboBox.Items.Clear()
            If _translation Is Nothing Then
                GetModeComboBox.Items.Add("Normal Current (" + onCnt.ToString)
            Else
                GetModeComboBox.Items.Add(_translation.LoadResourceString("str745") & " (" + onCnt.ToString)
            End If

            For i = 0 To devices.Count - 1
                dev = devices(i)
                GetModeComboBox.Items.Add(dev.getIp)
            Next
            GetModeComboBox.SelectedIndex = 0
            _initStep3 = onCnt
        End If

        If _initStep4 <> failureCnt Then
            Dim tmp_status_array As New ArrayList
            tmp_status_array.Add(StringResolver.ResolveString(253127062))

            Dim devices As ArrayList
            If isAdmin = True Then
                devices = _mainForm.daoDev.getItemsByStatus(tmp_status_array)
            Else
                devices = _mainForm.daoDev.getItemsByStatusAndGroup(tmp_status_array, userGroups)
            End If
            GetUnitComboBox.Items.Clear()
            If _translation Is Nothing Then
                GetUnitComboBox.Items.Add("Failure (" + failureCnt.ToString)
            Else
                GetUnitComboBox.Items.Add(_translation.LoadResourceString("str746") & " (" + failureCnt.ToString)
            End If

            For i = 0 To devices.Count - 1
                dev = devices(i)
                GetUnitComboBox.Items.Add(dev.getIp)
            Next
            GetUnitComboBox.SelectedIndex = 0
            _initStep4 = failureCnt
        End If

        If _initStep2 <> transitCnt Then
            Dim tmp_status_array As New ArrayList
            tmp_status_array.Add(StringResolver.ResolveString(253127054))
            tmp_status_array.Add(StringResolver.ResolveString(253127094))

            Dim devices As ArrayList
            If isAdmin = True Then
                devices = _mainForm.daoDev.getItemsByStatus(tmp_status_array)
            Else
                devices = _mainForm.daoDev.getItemsByStatusAndGroup(tmp_status_array, userGroups)
            End If
            GetProfileComboBox.Items.Clear()
            If _translation Is Nothing Then
                GetProfileComboBox.Items.Add("Transition (" + transitCnt.ToString)
            Else
                GetProfileComboBox.Items.Add(_translation.LoadResourceString("str747") & " (" + transitCnt.ToString)
            End If

            For i = 0 To devices.Count - 1
                dev = devices(i)
                GetProfileComboBox.Items.Add(dev.getIp)
            Next
            GetProfileComboBox.SelectedIndex = 0
            _initStep2 = transitCnt
        End If
    End Sub

#End Region

#Region "speedometer panel"

    ''' <summary>
    ''' Picks a format by magnitude so the gauge text stays short. Examples: 0.5 gives "0.50", 5.3
    ''' gives "05.3", 42.7 gives "043".
    ''' </summary>
    Private Function FormatReading(ByVal val As Single) As String
        Dim formatStr As String
        If val < 1 Then
            formatStr = "0.00"
        ElseIf val < 10 Then
            formatStr = "00.0"
        Else
            formatStr = "000"
        End If
        Return val.ToString(formatStr)
    End Function

    ''' <summary>
    ''' Draws the title and the formatted value into a fresh bitmap and swaps it into the gauge
    ''' picture box.
    ''' </summary>
    Private Sub DrawGaugeImage(ByVal leftTitle As String, ByVal gaugeCurrentValue As Single, ByVal bankColor As Color, Optional ByVal isTempHumi As Boolean = False)
        ' 32 bits: Mono's libgdiplus shows a 24-bit bitmap in a PictureBox blank.
        Dim gaugeImageOut As New Bitmap(GetGaugePictureBox.Width, GetGaugePictureBox.Height, PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(gaugeImageOut)
        GetLoadGaugeLabel.Visible = False

        g.FillRectangle(Brushes.White, 0, 0, GetGaugePictureBox.Width, GetGaugePictureBox.Height)
        Using titleFont As New Font("Arial", 11), titleBrush As New SolidBrush(Color.Black)
            g.DrawString(leftTitle, _
                titleFont, _
                titleBrush, 20, 20)
        End Using

        Dim unitStr As String
        ' The unit follows _displayMode first, so callers must set the mode before drawing. Only
        ' the exact title "Current Current" gets amperes, and every other title gets volts.
        If _displayMode = DisplayMode.GT_KWH Then
            unitStr = "kWh"
        ElseIf leftTitle = "Current Current" Then
            unitStr = "A"
        Else
            unitStr = "V"
        End If
        ' A negative value marks a missing reading and is drawn as a fixed red text in place of a
        ' number.
        If gaugeCurrentValue >= 0 Then
            Using valueFont As New Font("Arial", 30), valueBrush As New SolidBrush(bankColor)
                g.DrawString(FormatReading(gaugeCurrentValue) + unitStr, _
                    valueFont, _
                    valueBrush, _
                    CInt(GetGaugePictureBox.Width / 2 - 70), CInt(GetGaugePictureBox.Height / 2 - 20))
            End Using
        Else
            Using valueFont As New Font("Arial", 30), valueBrush As New SolidBrush(Color.Red)
                g.DrawString(StringResolver.ResolveString(253123368), _
                    valueFont, _
                    valueBrush, _
                    CInt(GetGaugePictureBox.Width / 2 - 70), CInt(GetGaugePictureBox.Height / 2 - 20))
            End Using
        End If
        ' The Graphics is released before the bitmap is shown. The previous image is disposed only
        ' after the picture box holds the new one, so the box never points to a disposed image.
        g.Dispose()
        Dim oldImage As Image = GetGaugePictureBox.Image
        GetGaugePictureBox.Image = gaugeImageOut
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Also reached from updateGauges with a Nothing sender while in GT_KWH mode.
    ''' </summary>
    Private Sub UpdatePowerGauge(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click
        If _translation Is Nothing Then
            _configKey = "Energy Consumption"
        Else
            _configKey = _translation.LoadResourceString("str821")
        End If

        ' The mode is set before DrawGaugeImage, which picks the "kWh" unit from it.
        _displayMode = DisplayMode.GT_KWH

        Dim targetDevice As Device = _mainForm.daoDev.getItemByMac(_mainForm.cur_mac)
        If Not targetDevice Is Nothing Then
            ' Any status other than the failure status gets a green value, and failure gets gray.
            ' A device missing for cur_mac gets red.
            If targetDevice.getStatus <> StringResolver.ResolveString(253127062) Then
                _statusColor = Color.LawnGreen
            Else
                _statusColor = Color.LightSlateGray
            End If

            Dim ecValue As Single = 0
            ' The value prefers the device's kWh voltage divided by 100 and falls back to the
            ' bank-1 voltage. With neither above zero it stays 0, and Button9 keeps its previous
            ' enabled state.
            If targetDevice.getKwhVoltage > 0 Then
                GetButton9.Enabled = True
                ecValue = targetDevice.getKwhVoltage / 100
            Else
                Dim b As BankCurrent = _mainForm.daoBankCurr.getItemByMacBank(targetDevice.getMac, 1)
                If Not b Is Nothing Then
                    If b.getBankVoltage > 0 Then
                        GetButton9.Enabled = True
                        ecValue = b.getBankVoltage
                    End If
                End If
            End If
            _fontSizeMedium = ecValue
        Else
            _statusColor = Color.Red
            ' -1 makes DrawGaugeImage show its red no-reading text.
            _fontSizeMedium = -1
        End If

        DrawGaugeImage(_configKey, _fontSizeMedium, _statusColor, True)

    End Sub

#End Region

End Class
