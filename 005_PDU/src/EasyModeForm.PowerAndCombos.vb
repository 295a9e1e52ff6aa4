' Handlers for the form's power gauge, bank chart, and owner-drawn combo boxes. UpdatePowerDisplay
' looks up the current device by the main form's cur_mac and passes a caption key, a value and a
' status colour to DrawGaugeImage. The date/time pickers and LanguageComboBox build a start and
' stop time from paired pickers and pass them to DrawBankChart with _selectedPeriod. The other
' combos use item 0 as a header: choosing a device syncs ComboBox2 and ComboBox1, then resets the
' combo to that header.
Imports BaseClasses
Imports UtilLib

Partial Public Class EasyModeForm
    Inherits System.Windows.Forms.Form

    'Language support

    Private Sub UpdatePowerDisplay(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Without _translation, the key is a resolved string picked by the button's text. With it,
        ' the first case goes through LoadResourceString. The second case is the same either way.
        If _translation Is Nothing Then
            If GetButton10().Text = StringResolver.ResolveString(253122337) Then
                _configKey = StringResolver.ResolveString(253122337)
            Else
                _configKey = StringResolver.ResolveString(253118869)
            End If
        Else
            If GetButton10().Text = StringResolver.ResolveString(253122337) Then
                _configKey = _translation.LoadResourceString(StringResolver.ResolveString(253118903))
            Else
                _configKey = StringResolver.ResolveString(253118869)
            End If
        End If

        ' The value starts at 0 for a known device. It is the active power divided by 100 when
        ' that is positive. For example, 2500 gives 25.0.
        _displayMode = DisplayMode.GAUGE_STATUS_NORMAL
        Dim dev As Device = _mainForm.daoDev.getItemByMac(_mainForm.cur_mac)
        If dev IsNot Nothing Then
            If dev.getStatus() <> StringResolver.ResolveString(253127062) Then
                _statusColor = Color.LawnGreen
            Else
                _statusColor = Color.LightSlateGray
            End If

            _fontSizeMedium = 0.0F
            If dev.getKwhActivePower() > 0 Then
                ' Button9 is only ever enabled here, never disabled.
                GetButton9().Enabled = True
                _fontSizeMedium = CSng(dev.getKwhActivePower() / 100.0)
            Else
                ' If there is no active power, the value comes from bank 1's voltage times the
                ' device's total current, divided by 10. For example, 230 and 12 give 276.0. If
                ' bank 1 is missing or its voltage is zero, the value stays 0.
                Dim bc As BankCurrent = _mainForm.daoBankCurr.getItemByMacBank(dev.getMac(), 1)
                If bc IsNot Nothing AndAlso bc.getBankVoltage() > 0 Then
                    _fontSizeMedium = CSng(bc.getBankVoltage() * dev.getTotalCurrent() / 10.0)
                End If
            End If
        Else
            ' With no device for cur_mac, the gauge is drawn in red with the value -1.
            _statusColor = Color.Red
            _fontSizeMedium = -1.0F
        End If

        Call DrawGaugeImage(_configKey, _fontSizeMedium, _statusColor, True)
    End Sub

    Private Sub RefreshDateRange(ByVal sender As Object, ByVal e As EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged, DateTimePicker3.ValueChanged, DateTimePicker4.ValueChanged
        ' Get Start Time and End Time
        Dim dtp_start = GetDateTimePicker2().Value
        Dim dtp_end = GetStartTimePicker().Value

        ' The date (year, month, day) comes from GetDateTimePicker2, and the time of day comes
        ' from GetStartTimePicker. Fractions of a second are dropped. The stop time pairs
        ' GetDateTimePicker4 with GetStopTimePicker the same way.
        Dim start_time As New DateTime(dtp_start.Year, dtp_start.Month, dtp_start.Day, dtp_end.Hour, dtp_end.Minute, dtp_end.Second)
        dtp_start = GetDateTimePicker4().Value
        dtp_end = GetStopTimePicker().Value
        Dim stop_time As New DateTime(dtp_start.Year, dtp_start.Month, dtp_start.Day, dtp_end.Hour, dtp_end.Minute, dtp_end.Second)

        ' This differs from OnPeriodChanged only in the final False argument to DrawBankChart.
        Call DrawBankChart(_mainForm.cur_mac, _mainForm.cur_pdu_bank, _selectedPeriod, start_time, stop_time, False)
    End Sub

    Private Sub DrawComboItem( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ThemeComboBox.DrawItem, ModeComboBox.DrawItem, ProfileComboBox.DrawItem, UnitComboBox.DrawItem, LanguageComboBox.DrawItem

        Dim g As Graphics = e.Graphics
        Dim sf As New StringFormat()
        Dim ebackColor As Color
        Dim efontColor As Color
        Dim ecombo As ComboBox = CType(sender, ComboBox)
        ' Set the color of the item being drawn
        Select Case ecombo.BackColor
            Case Color.LawnGreen
                ebackColor = Color.DarkGreen ' Normal
            Case Color.Yellow
                ebackColor = Color.DarkOrange  ' Warning
            Case Color.Red
                ebackColor = Color.DarkRed ' Error
            Case Color.LightSlateGray
                ebackColor = Color.DarkSlateGray ' Disconnected
        End Select
        efontColor = ecombo.ForeColor
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' A negative index means there is no item to draw, so nothing is painted.
        If e.Index < 0 Then
            sf.Dispose()
            Return
        End If

        Dim itemText As String
        ' If reading the item fails, the error is traced and an empty caption is drawn, so
        ' painting can finish.
        Try
            itemText = ecombo.Items(e.Index).ToString()
        Catch ex As Exception
            itemText = String.Empty
            Trace.WriteLine(ex.ToString())
        End Try

        Dim br As New SolidBrush(ebackColor)
        g.FillRectangle(br, e.Bounds)

        ' The selected item, and the closed box's own face, are repainted in the combo's back
        ' colour. Unselected rows in the open list keep the darker shade.
        If ((e.State And DrawItemState.Selected) <> 0) Or Not ecombo.DroppedDown Then
            Using selBrush As New SolidBrush(ecombo.BackColor)
                g.FillRectangle(selBrush, e.Bounds)
            End Using
        End If

        Using textBrush As New SolidBrush(ecombo.ForeColor)
            g.DrawString(itemText, ecombo.Font, textBrush, e.Bounds, sf)
        End Using

        br.Dispose()
        sf.Dispose()
    End Sub

    Private Sub OnPeriodChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        ' The selected index is cast straight to ChartMode, so the order of the items must match
        ' that enum's values.
        _selectedPeriod = CType(GetLanguageComboBox().SelectedIndex, ChartMode)
        ' Get Start Time and End Time
        Dim dtp_start = GetDateTimePicker2().Value
        Dim dtp_end = GetStartTimePicker().Value

        Dim start_time As New DateTime(dtp_start.Year, dtp_start.Month, dtp_start.Day, dtp_end.Hour, dtp_end.Minute, dtp_end.Second)
        dtp_start = GetDateTimePicker4().Value
        dtp_end = GetStopTimePicker().Value
        Dim stop_time As New DateTime(dtp_start.Year, dtp_start.Month, dtp_start.Day, dtp_end.Hour, dtp_end.Minute, dtp_end.Second)

        Call DrawBankChart(_mainForm.cur_mac, _mainForm.cur_pdu_bank, _selectedPeriod, start_time, stop_time, True)
    End Sub

    Private Sub OnDeviceSelected2(ByVal sender As Object, ByVal e As EventArgs) Handles ThemeComboBox.SelectedIndexChanged, ModeComboBox.SelectedIndexChanged, ProfileComboBox.SelectedIndexChanged, UnitComboBox.SelectedIndexChanged
        Dim ecombo As ComboBox = CType(sender, ComboBox)
        ' Ensure we haven't re-selected our Header item
        If ecombo.SelectedIndex = 0 Then
            Return
        End If

        'Item 0 is the Header, so...
        Dim selectedItem As String = CType(ecombo.SelectedItem, String)
        ' Item text is looked up as a device IP. Unknown text leaves the selection as it is.
        Dim dev As Device = _mainForm.daoDev.getItemByIp(selectedItem)
        If dev Is Nothing Then
            Return
        End If

        Dim i As Integer
        Dim s As String

        ' Set Group Combo Select as Device Group
        Dim found As Boolean = False
        ' ComboBox2 is matched by group name. If no group matches, ComboBox1 is not touched and
        ' the combo is not reset.
        For i = 0 To GetComboBox2().Items.Count - 1
            s = CType(GetComboBox2().Items(i), String)
            If s = dev.getGroupname() Then
                GetComboBox2().SelectedIndex = i
                found = True
                Exit For
            End If
        Next i
        If Not found Then
            Return
        End If

        ' Set Device Combo Select as Selected Device Combo
        found = False
        ' This loop does not exit early, so if the IP appears more than once, the last match is
        ' the one selected.
        For i = 0 To GetComboBox1().Items.Count - 1
            s = CType(GetComboBox1().Items(i), String)
            If selectedItem = s Then
                GetComboBox1().SelectedIndex = i
                found = True
            End If
        Next i
        If Not found Then
            Return
        End If

        ' The header is restored only after both the group and the device were found.
        ecombo.SelectedIndex = 0
    End Sub
End Class
