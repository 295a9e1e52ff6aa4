Imports System.Drawing.Printing
Imports System.Threading
Imports BaseClasses
Imports DbDao
Imports SnmpProtocol
Imports UtilLib
Imports System.Data.Odbc
Imports SysConfig
Imports ServiceCtrl
Imports ZedGraph

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the dashboard to its empty state. Rows 0 to 4 each get 20 percent, which adds up to
    ''' the full height. Row 5 becomes absolute with height 0, which hides it. Every value label is
    ''' set to "-".
    ''' </summary>
    Private Sub ResetDashboardLayout()
        Dim idx As Integer
        For idx = 0 To 4
            Me.GetTableLayoutPanelSlot36().RowStyles.Item(idx).SizeType = SizeType.Percent
            Me.GetTableLayoutPanelSlot36().RowStyles.Item(idx).Height = 20
        Next
        Me.GetTableLayoutPanelSlot36().RowStyles.Item(5).SizeType = SizeType.Absolute
        Me.GetTableLayoutPanelSlot36().RowStyles.Item(5).Height = 0

        Me.Label29.Text = "-"
        Me.Label28.Text = "-"
        Me.Label30.Text = "-"
        Me.GetLabelSlot35().Text = "-"

        Me.InfoLabel7.Text = "-"
        Me.Label26.Text = "-"

        Me.Label232.Text = "-"
        Me.Label36.Text = "-"
        Me.Label38.Text = "-"
        Me.Label22.Text = "-"
        Me.GetLabel18().Text = "-"
        Me.GetLabel17().Text = "-"
        Me.InfoLabel6.Text = "-"

        Me.InfoLabel8.Visible = True
        Me.GetLinkLabel37().Visible = False

        Me.GetRadioButton34().Checked = True
        Me.GetDataGridView23().Rows.Clear()

        ' Fixing the splitter and setting both the minimum size and the distance to 0 collapses
        ' Panel1 completely. Hiding the panel as well keeps it from drawing.
        Me.GetSplitContainer22().IsSplitterFixed = True
        Me.GetSplitContainer22().Panel1MinSize = 0
        Me.GetSplitContainer22().SplitterDistance = 0

        Me.GetSplitContainer22.Panel1.Visible = False
        ' Selecting index 0 before disabling the combo box leaves the first choice selected while
        ' it cannot be changed.
        Me.GetComboBoxSlot41().SelectedIndex = 0
        Me.GetComboBoxSlot41().Enabled = False

        ' chart
        Dim myPane As GraphPane = Me.GetZedGraphControlSlot26().GraphPane
        Dim list As New PointPairList()

        ' Clearing the curve list drops any series plotted for an earlier selection before the
        ' titles and styling are applied again.
        myPane.CurveList.Clear()
        myPane.Title.Text = _translation.LoadResourceString("s_current_chart")
        myPane.XAxis.Title.Text = _translation.LoadResourceString("s_time")
        myPane.YAxis.Title.Text = _translation.LoadResourceString("s_current_unit")

        myPane.XAxis.Type = AxisType.Date
        myPane.Legend.IsVisible = False ' Don't display the legend
        myPane.Chart.Fill = New Fill(Color.White, Color.LightGoldenrodYellow, 45.0F)
        myPane.Fill = New Fill(Color.White, Color.FromArgb(220, 220, 255), 45.0F)
        myPane.IsFontsScaled = False
        myPane.Title.FontSpec.Size = 14
        myPane.XAxis.Title.FontSpec.Size = 12
        myPane.YAxis.Title.FontSpec.Size = 12
        ' The Y axis is pinned at 0 and MinAuto is turned off, so autoscaling cannot move the
        ' bottom of the current axis. AxisChange then recalculates the scales with these settings.
        myPane.YAxis.Scale.Min = 0
        myPane.YAxis.Scale.MinAuto = False
        Me.GetZedGraphControlSlot26().AxisChange()

    End Sub
    ''' <summary>
    ''' Fills the device panel from one Device and its bank rows. Text fields go through
    ''' SetTextOrDefault, so null or empty values show "-". The IP becomes a clickable link only
    ''' when it is present.
    ''' </summary>
    Private Sub UpdateDeviceInfo(ByVal dev As Device)
        Dim ip, mac As String
        Dim total_current As Integer

        ip = dev.getIp()
        mac = dev.getMac()

        SetTextOrDefault(Me.Label8.Text, dev.getHostname(), "-")
        SetTextOrDefault(Me.InfoLabel3.Text, ip, "-")
        SetTextOrDefault(Me.LinkLabel1.Text, ip, "-")
        If Me.InfoLabel3.Text = "-" Then
            Me.LinkLabel1.Visible = False
            Me.InfoLabel3.Visible = True
        Else
            Me.LinkLabel1.Visible = True
            Me.InfoLabel3.Visible = False
            ' The link target is built from the label text rather than the raw IP, so it matches
            ' exactly what is displayed.
            Me.LinkLabel1.Links.Item(0).LinkData = "http://" + Me.InfoLabel3.Text + "/"
        End If

        ' Currents are stored in tenths of an ampere. A negative total shows "-". Otherwise a
        ' value of 125 is divided as a Double and shows "12.5A".
        total_current = CInt(daoBankCurr.getTotalCurrentByMac(mac))
        If total_current < 0 Then
            Me.Label29.Text = "-"
        Else
            SetTextOrDefault(Me.Label29.Text, (total_current / 10).ToString() + "A", "-")
        End If

        SetTextOrDefault(Me.Label10.Text, mac, "-")
        SetTextOrDefault(Me.Label112.Text, dev.getVerFw(), "-")

        Dim sta As String = UtilClass.getFullStatus(dev.getStatus())
        If sta.Length > 0 And sta = "s_online" Then
            Me.Label30.ForeColor = Color.Red
        Else
            Me.Label30.ForeColor = Color.Black
        End If

        SetTextOrDefault(Me.Label17.Text, dev.getContact(), "-")
        SetTextOrDefault(Me.Label142.Text, dev.getLocation(), "-")

        SetTextOrDefault(Me.Label13.Text, dev.getTrapDest(), "-")
        SetTextOrDefault(Me.Label12.Text, dev.getSyslogDest(), "-")

        ' Temperature and humidity are shown only when humidity is positive. When it is 0 or less,
        ' both labels are blanked and disabled.
        If dev.getHumidity() <= 0 Then
            Me.GetLabel18().Text = "-"
            Me.GetLabel18().Enabled = False
            Me.GetLabel17().Text = "-"
            Me.GetLabel17().Enabled = False
        Else
            Me.GetLabel18().Text = UtilClass.getUserTemperature(dev.getTemperature(), _sysConfig.getTemperatureTransform()).ToString() + "°" + UtilClass.getUserTemperatureUnit(_sysConfig.getTemperatureTransform())
            Me.GetLabel18().Enabled = True
            Me.GetLabel17().Text = dev.getHumidity().ToString() + "%"
            Me.GetLabel17().Enabled = True
        End If

        Dim bcs As ArrayList
        Dim cur As Single

        bcs = daoBankCurr.getItemsByMac(dev.getMac())
        ' All three readings are tenths of an ampere formatted to one decimal. For example, 120
        ' becomes "12.0A".
        cur = dev.getTotalCurrent() / 10
        Me.Label4.Text = cur.ToString("f1") + "A"
        cur = dev.getDevWarning() / 10
        Me.Label82.Text = cur.ToString("f1") + "A"
        cur = dev.getDevCritical() / 10
        Me.Label102.Text = cur.ToString("f1") + "A"

        ' by bank
        If bcs.Count >= 1 Then
            Me.Label82.Enabled = True
            Me.Label102.Enabled = True
        Else
            Me.Label82.Enabled = False
            Me.Label102.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Splits the status string by position: the first character describes input A, the second
    ''' input B, and the third is parsed as an integer and passed to both lookups. Integer.Parse
    ''' throws when that third character is not a digit. A string shorter than three characters
    ''' resets both labels to a black "-". Each lookup's return value selects the colour: 0 gives
    ''' green and any other value gives red.
    ''' </summary>
    Private Sub UpdateAtsInputs(ByVal ips As String, ByVal mac As String, ByVal status As String, ByVal bank_id As Integer, _
                    ByVal warning As Integer, ByVal critical As Integer)
        If status.Length >= 3 Then
            Dim sta As String = String.Empty
            Dim id_a As Char = status(0)
            Dim id_b As Char = status(1)
            Dim id_c As Char = status(2)

            Dim ret1, ret2 As Integer
            Dim s1, s2 As String
            ' The text appended after "-p1:" is the value sta holds once getFullAtsInputStatus
            ' returns, so the same variable carries each input's text into its label.
            ret1 = UtilClass.getFullAtsInputStatus(1, id_a, Integer.Parse(id_c), bank_id, warning, critical, sta)
            If Not String.IsNullOrEmpty(ips) Then
                s1 = ips + "-p1:" + sta + "-"
            Else
                s1 = "-p1:" + sta + "-"
            End If
            Me.Label30.Text = s1
            If ret1 = 0 Then
                Me.Label30.ForeColor = Color.Green
            Else
                Me.Label30.ForeColor = Color.Red
            End If


            ' Input B repeats the same pattern with index 2. It reuses sta and the third status
            ' character, and writes to the second input label.
            ret2 = UtilClass.getFullAtsInputStatus(2, id_b, Integer.Parse(id_c), bank_id, warning, critical, sta)
            If Not String.IsNullOrEmpty(mac) Then
                s2 = mac + "-p1:" + sta + "-"
            Else
                s2 = "-p2:" + sta + "-"
            End If
            Me.GetLabelSlot35().Text = s2
            If ret2 = 0 Then
                Me.GetLabelSlot35().ForeColor = Color.Green
            Else
                Me.GetLabelSlot35().ForeColor = Color.Red
            End If
        Else
            Me.Label30.ForeColor = Color.Black
            Me.Label30.Text = "-"
            Me.GetLabelSlot35().ForeColor = Color.Black
            Me.GetLabelSlot35().Text = "-"
        End If
    End Sub
    ''' <summary>
    ''' Fills the bank and ATS panel for one MAC and bank. When up_level_is_bank is False, model,
    ''' identity and thresholds come from the bank row and the input labels are reset. When it is
    ''' True, they come from the ATS record.
    ''' </summary>
    Private Sub UpdateBankDisplay(ByVal mac As String, ByVal bank_id As Integer, ByVal up_level_is_bank As Boolean)
        ' device information
        Dim bc As BaseClasses.BankCurrent
        Dim ats As BaseClasses.AtsInfo
        Dim bus As Boolean
        Dim dev As BaseClasses.Device

        bc = Me.daoBankCurr.getItemByMacBank(mac, bank_id)
        ats = Me._atsInfoDao.getItemByMac(mac)
        dev = Me.daoDev.getItemByMac(mac)
        ' And binds tighter than Or. The method therefore stops when there is no bank row, or when
        ' ATS data is needed (up_level_is_bank True) but missing.
        If bc Is Nothing Or up_level_is_bank = True And ats Is Nothing Then
            Exit Sub
        End If

        Dim sta As String

        ' device inforamtion
        If up_level_is_bank = False Then    ' level is not bank, but search all bank
            SetTextOrDefault(Me.Label232.Text, bc.getBankModelNo(), "-")
            SetTextOrDefault(Me.Label36.Text, bc.getBankModelName(), "-")

            SetTextOrDefault(Me.Label38.Text, bc.getBankIdentify(), "-")

            Me.Label30.ForeColor = Color.Black
            Me.Label30.Text = "-"
            Me.GetLabelSlot35().ForeColor = Color.Black
            Me.GetLabelSlot35().Text = "-"

            SetTextOrDefault(Me.InfoLabel7.Text, (bc.getBankWarning() / 10).ToString() + "A", "-")
            SetTextOrDefault(Me.Label26.Text, (bc.getBankCritical() / 10).ToString() + "A", "-")
        Else    ' level is bank
            ' atis info
            If Not String.IsNullOrEmpty(bc.getBankIdentify()) Then
                Me.Label38.Text = bc.getBankIdentify()
            Else
                Me.Label38.Text = "-"
            End If

            SetTextOrDefault(Me.Label232.Text, ats.getModelNumber(), "-")
            SetTextOrDefault(Me.Label36.Text, ats.getModelName(), "-")
            ' With at most one bank, the ATS record's two thresholds are used for status and
            ' display. With more banks, each bank's own warning and critical values are used.
            If daoBankCurr.getBankCountByMac(mac) <= 1 Then
                ' status
                UpdateAtsInputs(ats.getInputAId(), ats.getInputBId(), ats.getStatus(), bc.getBankCurrent(), ats.getThreshold1(), ats.getThreshold2())
                ' warning and critical
                SetTextOrDefault(Me.InfoLabel7.Text, (ats.getThreshold1() / 10).ToString() + "A", "-")
                SetTextOrDefault(Me.Label26.Text, (ats.getThreshold2() / 10).ToString() + "A", "-")
            Else
                ' status
                UpdateAtsInputs(ats.getInputAId(), ats.getInputBId(), ats.getStatus(), bc.getBankCurrent(), bc.getBankWarning(), bc.getBankCritical())

                ' warning and critical
                SetTextOrDefault(Me.InfoLabel7.Text, (bc.getBankWarning() / 10).ToString() + "A", "-")
                SetTextOrDefault(Me.Label26.Text, (bc.getBankCritical() / 10).ToString() + "A", "-")
            End If
        End If

        ' bank
        sta = UtilClass.getFullStatus(bc.getBankStatus())
        ' The bank status label turns red for the "s_online" and "s_abnormal" keys and is black
        ' otherwise.
        If sta.Length > 0 And (sta = "s_online" Or sta = "s_abnormal") Then
            Me.GetLabelSlot40().ForeColor = Color.Red
        Else
            Me.GetLabelSlot40().ForeColor = Color.Black
        End If
        SetTextOrDefault(Me.GetLabelSlot40().Text, sta, "-")

        If bc.getBankCurrent() < 0 Then
            Me.Label29.Text = "-"
        Else
            SetTextOrDefault(Me.Label29.Text, (bc.getBankCurrent() / 10).ToString() + "A", "-")
        End If

        SetTextOrDefault(Me.Label28.Text, bc.getTimeStamp().ToString(), "-")
        SetTextOrDefault(Me.Label22.Text, "-", "-")

        ' When Label19 shows "-", the plain labels are shown instead of the link. Otherwise the
        ' link points at cur_ip.
        If Me.Label19.Text = "-" Then
            Me.GetLabel35().Visible = True
            Me.GetLinkLabel37().Visible = False
            Me.InfoLabel8.Visible = True
        Else
            Me.GetLinkLabel37().Text = cur_ip
            Me.GetLinkLabel37().Visible = True
            Me.InfoLabel8.Visible = False
            Me.GetLinkLabel37().Links.Item(0).LinkData = "http://" + cur_ip + "/"
        End If

        bus = False
        ' A positive kWh-meter voltage from the device wins and is read in hundredths of a volt,
        ' so 22050 shows "220.5V". Otherwise the bank row's voltage is shown as stored.
        If (Not (dev Is Nothing)) AndAlso dev.getKwhVoltage > 0 Then
            SetTextOrDefault(Me.InfoLabel6.Text, (dev.getKwhVoltage / 100).ToString("f1") + "V", "-")
            bus = True
        End If
        If Not bus Then SetTextOrDefault(Me.InfoLabel6.Text, bc.getBankVoltage().ToString() + "V", "-")

        ' The combo box is usable only when the device exists and reports a positive humidity.
        ' Otherwise it is reset to index 0 and disabled.
        If dev Is Nothing OrElse dev.getHumidity() <= 0 Then
            GetComboBoxSlot41().SelectedIndex = 0
            GetComboBoxSlot41().Enabled = False
        Else
            GetComboBoxSlot41().Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Callers pass a control's Text property ByRef. VB copies the assigned value back into the
    ''' property when the call returns, which is how the label gets updated. Both Nothing and ""
    ''' fall back to dv.
    ''' </summary>
    Private Sub SetTextOrDefault(ByRef v1 As String, ByVal nv As String, ByVal dv As String)
        If nv Is Nothing Then
            v1 = dv
        ElseIf nv.Length = 0 Then
            v1 = dv
        Else
            v1 = nv
        End If
    End Sub

    Private Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The handler is detached before closing, so this deliberate Close does not raise a Closed
        ' state change that would start a reconnect thread.
        RemoveHandler Me._dbConnection.Connection.StateChange, AddressOf Me.OnConnectionStateChanged
        Me._dbConnection.Connection.Close()
    End Sub

    ''' <summary>
    ''' Allows three failed attempts, where either an unknown user or a wrong password counts as
    ''' one. Cancelling the dialog closes the form. Returning Nothing from a Boolean function yields
    ''' False.
    ''' </summary>
    Private Function Authenticate() As Boolean
        ' db login
        Dim dlg As Login = New Login()
        Dim result As DialogResult
        Dim ok As Boolean = False
        Dim this_count As Integer = 0
        Dim username, password As String

        While this_count < 3
            ' disableTick is called before the modal login dialog opens and enableTick after it
            ' returns, so the pair brackets the time the dialog is up.
            Me.disableTick()
            result = dlg.ShowDialog()
            Me.enableTick()
            If result <> DialogResult.OK Then
                MsgBox(Me._translation.LoadResourceString("s_logon_cancel"))
                Me.Close()
                Return Nothing
            End If

            username = dlg.TextBoxUsername.Text.Trim()
            password = dlg.TextBoxPassword.Text.Trim()

            ' check the user
            Dim ob As User = Me.daoUser.getItemByUsername(username)
            If ob Is Nothing Then
                MsgBox(Me._translation.LoadResourceString("s_user_nonexistence"))
                this_count = this_count + 1
            Else
                ' The stored value is compared with the MD5 encoding of the username and password
                ' together, so the same password hashes differently for different users.
                If ob.getPassword() = UtilClass.EncodeStrToMD5(username, password) Then
                    Exit While
                Else
                    MsgBox(Me._translation.LoadResourceString("s_password_invalid"))
                    this_count = this_count + 1
                End If
            End If
        End While

        ' After the third failure, a message is shown and False is returned without setting the
        ' user or the permissions.
        If this_count >= 3 Then
            MsgBox(Me._translation.LoadResourceString(StringResolver.ResolveString(253113983)))
            Return ok
        End If

        ' valid user
        Me.myname = username

        Dim myperms As ArrayList = Me.daoUserPerm.getItemsByUsername(Me.myname)
        Dim num_perm As Integer = myperms.Count
        Dim idx As Integer
        ' Permissions are keyed by group name. Hashtable.Add throws if the same group appears
        ' twice for this user.
        Me.mypermhs = New Hashtable()
        For idx = 0 To num_perm - 1
            Dim oneperm As UserPerm = myperms(idx)
            Me.mypermhs.Add(oneperm.getGroupname(), oneperm.getPermission())
        Next

        ok = True

        Return ok
    End Function

    ''' <summary>
    ''' Hands the shared config and translation objects to the settings dialog and returns its
    ''' result unchanged.
    ''' </summary>
    Private Function ShowDbSettings() As DialogResult
        ' db setting
        Dim dlg As DbSettingDlg = New DbSettingDlg()
        dlg.setSysConfig(Me._sysConfig)
        dlg.SetTrans(Me._translation)
        Return dlg.ShowDialog()
    End Function

    ''' <summary>
    ''' Runs on a background thread. It tries to open the connection and ignores any exception, then
    ''' checks the state. When the connection is no longer Closed, it clears the reconnect flag and
    ''' ends. Otherwise it waits 30 seconds and tries again, with no limit on attempts.
    ''' </summary>
    Private Sub RetryOpenConnection(ByVal state As Object)
        While True
            Try
                Me._dbConnection.Connection.Open()
            Catch ex As Exception
            End Try

            If Me._dbConnection.State <> ConnectionState.Closed Then
                Me._isReconnecting = False
                Return
            End If

            ' sleep 30 second
            Thread.Sleep(30000)
        End While

    End Sub

    Private Sub OnConnectionStateChanged(ByVal sender As Object, ByVal e As System.Data.StateChangeEventArgs)
        Dim s As String
        s = String.Format("odbc state changed: {0} -> {1}.", e.OriginalState, e.CurrentState)
        ' Only a change into the Closed state starts a reconnect. Every other transition is
        ' ignored.
        If e.CurrentState <> ConnectionState.Closed Then Exit Sub

        ' so closed, re-connect
        If Me._isReconnecting Then
            Return
        End If

        Dim thr As Thread = New Thread(New ParameterizedThreadStart(AddressOf Me.RetryOpenConnection))
        ' A background thread does not keep the process alive, so the application can exit while
        ' the loop is still waiting.
        thr.IsBackground = True
        thr.Start()

        Me._isReconnecting = True
    End Sub

    ''' <summary>
    ''' The voltage of one bank of the PDU with this mac, as its bank row holds it; 0 when the
    ''' bank has no row.
    ''' </summary>
    Public Function getPduAtsVoltage(ByVal mac As String, ByVal bank As Integer) As Integer
        Dim bc As BankCurrent = daoBankCurr.getItemByMacBank(mac, bank)
        ' A missing bank row yields 0 instead of throwing, so callers can treat 0 as "no voltage".
        If bc Is Nothing Then Return 0
        Return bc.getBankVoltage()
    End Function

End Class
