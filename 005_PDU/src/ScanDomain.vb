''' <summary>
''' Dialog that sweeps host numbers 1 to 254 under an IP prefix, taken either from a typed address
''' or from each IPv4 address of a chosen network adapter, and lists every host that returns an SNMP
''' description and a MAC in a grid. Before showing it, the caller passes the SNMP helper through
''' setWp, the group tree through setTv and, optionally, a translation through SetTrans. The user
''' ticks hosts and picks a device group, which enables OK. The caller then reads getIpsAdded and
''' getMacsAdded, two parallel lists in grid order. Clicking a row's link cell opens ModifyIpDlg for
''' that IP, and the dialog rescans if that returns OK or Retry.
''' </summary>
Public Class ScanDomain
    Dim iColumnIndexMacHeader As Int32
    Dim iColumnIndexDescHeader As Int32
    Dim tv As Windows.Forms.TreeView    ' Tree view of device groups
    Dim allDev As String = String.Empty ' All Devices group name
    ''' <summary>
    ''' Used for both the description sweep and the per-host MAC lookup. It stays Nothing until
    ''' setWp runs, so a scan started before then throws a NullReferenceException.
    ''' </summary>
    Dim wp As SnmpProtocol.SNMPWp
    Dim trans As UtilLib.Translation = Nothing ' Translation

    ' Set up translation for the dialog
    Public Sub SetTrans(ByRef trans As UtilLib.Translation)
        ' Column headers are translated only in ScanDomain_Load, so this must be set before the
        ' form loads to affect them. Message boxes and link texts look the translation up when
        ' they are used.
        Me.trans = trans
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ScanDomain(ByVal ip As String)
        Dim strScan As String
        Dim strMac As String
        Dim al As SnmpProtocol.SNMPWp.ReadData
        Dim ips() As String
        Dim strIpPrefix As String

        ' On an invalid address, only a message appears, and the grid stays as btnScan_Click left
        ' it, which is empty.
        If Not UtilLib.UtilClass.checkIp(ip) Then
            If Not trans Is Nothing Then
                MsgBox(trans.LoadResourceString(&H418B))
            Else
                MsgBox("Ip address is not a valid!")
            End If
            Return
        End If

        Dim i As Integer
        strIpPrefix = UtilLib.UtilClass.getIpPrefix(ip)
        ' ReDim to 253 gives slots 0 to 253, and host i goes in slot i-1. Host 1 lands at index 0
        ' and host 254 at index 253; host numbers 0 and 255 are never probed.
        ReDim ips(253)
        For i = 1 To 254
            ips(i - 1) = strIpPrefix & "." & i.ToString
        Next

        ' A blank community becomes "public" and is written back to the box so the user sees what
        ' was used. Only getMAC receives it.
        strScan = txtCommunity.Text
        If String.IsNullOrEmpty(strScan) Then
            strScan = "public"
            txtCommunity.Text = strScan
        End If
        Dim res3 As ArrayList = wp.SnmpGetDescrForIps(ips)
        If Not res3 Is Nothing Then
            Dim j As Integer = 0
            For j = 0 To res3.Count - 1
                al = res3(j)
                strMac = wp.getMAC(al.ip, strScan)
                ' A host with no MAC answer is skipped entirely, even if it returned a
                ' description.
                If strMac Is Nothing Then
                    Continue For
                End If
                ' The column order MAC, IP, description, unticked box, link text is what
                ' getIpsAdded, getMacsAdded and dgvScanResult_CellContentClick index into.
                If al.type = 1 And strMac.Length > 0 Then
                    If Not trans Is Nothing Then
                        Me.dgvScanResult.Rows.Add(strMac, al.ip, al.strVal, False, trans.LoadResourceString(&H416B))
                    Else
                        Me.dgvScanResult.Rows.Add(strMac, al.ip, al.strVal, False, "Add !")
                    End If
                    ' The scan blocks the UI thread, so each new row is repainted as soon as it is
                    ' added.
                    Me.dgvScanResult.Update()
                End If
            Next j
        End If
    End Sub

    ''' <summary>
    ''' Matches the adapter by its Description text against the selected list item, and the first
    ''' match wins. A placeholder message item matches nothing, so the method returns quietly.
    ''' </summary>
    Private Sub ScanDomain()
        Dim nif As Net.NetworkInformation.NetworkInterface
        Dim nic As Net.NetworkInformation.NetworkInterface = Nothing
        Dim ipProperties As Net.NetworkInformation.IPInterfaceProperties
        Dim allip As Net.NetworkInformation.UnicastIPAddressInformationCollection
        Dim uai As Net.NetworkInformation.UnicastIPAddressInformation

        Dim lstNics() As Net.NetworkInformation.NetworkInterface = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
        If lstNics Is Nothing Then Return
        If lstNics.Length < 1 Then Return

        For Each nif In lstNics
            If nif.Description = CType(listNIC.SelectedItem, String) Then
                nic = nif
                Exit For
            End If
        Next
        If nic Is Nothing Then
            Return
        End If
        ' Get IpProperties
        ipProperties = nic.GetIPProperties
        'Get Unicast Address
        allip = ipProperties.UnicastAddresses

        For Each uai In allip
            ' IPv6 addresses are ignored. An adapter with two IPv4 addresses runs two sweeps that
            ' both append to the same grid.
            If uai.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                ScanDomain(uai.Address.ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shared by the Scan button and by the rescan after ModifyIpDlg. It clears the grid first, so
    ''' earlier ticks are lost. The scan runs synchronously, and if neither radio button is checked
    ''' nothing is scanned.
    ''' </summary>
    Private Sub btnScan_Click()
        dgvScanResult.Rows.Clear()
        dgvScanResult.Update()
        Me.Cursor = Cursors.WaitCursor
        btnScan.Enabled = False
        If rdxScanSpec.Checked Then
            ScanDomain(txtIp.Text.Trim)
        ElseIf rdxScanNIC.Checked Then
            ScanDomain()
        End If
        btnScan.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        btnScan_Click()
    End Sub

    ''' <summary>
    ''' Returns column 1 of each ticked row in grid order, so index k here pairs with index k of
    ''' getMacsAdded.
    ''' </summary>
    Public Function getIpsAdded() As ArrayList
        Dim rst As New ArrayList
        Dim row As DataGridViewRow
        For Each row In dgvScanResult.Rows
            ' An unset checkbox value converts to False, so rows the user never touched are
            ' excluded.
            If row.Cells(3).Value Then
                rst.Add(row.Cells(1).Value)
            End If
        Next
        Return rst
    End Function

    Public Function getMacsAdded() As ArrayList
        Dim rst As New ArrayList
        Dim row As DataGridViewRow
        For Each row In dgvScanResult.Rows
            If row.Cells(3).Value Then
                rst.Add(row.Cells(0).Value)
            End If
        Next
        Return rst
    End Function

    ''' <summary>
    ''' Lists only top-level nodes for which checkPerm returns 2, leaving out the node whose text
    ''' equals grpAllDevices.
    ''' </summary>
    Public Sub setTv(ByVal tv As Windows.Forms.TreeView, ByVal main As MainForm, ByVal grpAllDevices As String)
        Me.tv = tv
        Me.allDev = grpAllDevices
        Dim i As Integer
        Dim iLen As Integer = tv.Nodes.Count
        Dim sStr As String
        For i = 0 To iLen - 1
            sStr = tv.Nodes.Item(i).Text
            If main.checkPerm(sStr) = 2 And grpAllDevices.CompareTo(sStr) <> 0 Then
                lstDeviceGroups.Items.Add(sStr)
            End If
        Next
    End Sub

    Private Sub ScanDomain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OK stays disabled until a device group is selected in
        ' lstDeviceGroups_SelectedIndexChanged.
        OK_Button.Enabled = False
        listNIC.Items.Clear()

        If Not trans Is Nothing Then
            dgvScanResult.Columns.Item(0).HeaderText = trans.LoadResourceString(&H418F)
            dgvScanResult.Columns.Item(1).HeaderText = trans.LoadResourceString(&H4194)
            dgvScanResult.Columns.Item(2).HeaderText = trans.LoadResourceString(&H41BA)
            dgvScanResult.Columns.Item(3).HeaderText = trans.LoadResourceString(&H41D2)
            dgvScanResult.Columns.Item(4).HeaderText = trans.LoadResourceString(&H41CB)
        End If

        ' An empty adapter array produces a selected placeholder text instead of an adapter, and
        ' ScanDomain() later finds no adapter matching it.
        Dim nics As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
        If nics Is Nothing Then
            If Not trans Is Nothing Then
                listNIC.Items.Add(trans.LoadResourceString(&H41EF))
            Else
                listNIC.Items.Add("No active network interface to scan domain")
            End If
            listNIC.SelectedIndex = 0
            Return
        End If
        If nics.Length < 1 Then
            If Not trans Is Nothing Then
                listNIC.Items.Add(trans.LoadResourceString(&H4167))
            Else
                listNIC.Items.Add("No active network interface to scan domain !")
            End If
            listNIC.SelectedIndex = 0
            Return
        End If
        Dim nic As Net.NetworkInformation.NetworkInterface
        For Each nic In nics
            If nic.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                listNIC.Items.Add(nic.Description)
            End If
        Next
        ' If only loopback adapters exist, the list stays empty with no selection, so an adapter
        ' scan finds nothing.
        If listNIC.Items.Count > 0 Then listNIC.SelectedIndex = 0
    End Sub

    Private Sub lstDeviceGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDeviceGroups.SelectedIndexChanged
        ' Nothing in this code disables OK again once a group has been picked.
        If lstDeviceGroups.SelectedIndex <> -1 Then
            OK_Button.Enabled = True
        End If
    End Sub

    Public Sub setWp(ByVal wp As SnmpProtocol.SNMPWp)
        Me.wp = wp
    End Sub


    Private Sub dgvScanResult_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvScanResult.CellContentClick
        ' Column 4 holds the link text added by ScanDomain(ip), so only clicks on that column open
        ' the device dialog.
        If e.ColumnIndex = 4 Then
            redirectWebForIp(e.RowIndex)
        End If
    End Sub


    Private Sub redirectWebForIp(ByVal index As Integer)
        Dim row As DataGridViewRow
        Dim ip As String
        Dim fr As ModifyIpDlg

        row = Me.dgvScanResult.Rows.Item(index)

        ip = row.Cells(1).Value
        Me.Cursor = Cursors.WaitCursor
        ' If init fails, the IP replaces "%%" in the translated message, and the dialog is
        ' disposed without being shown.
        fr = New ModifyIpDlg(ip, wp)
        If Not fr.init() Then
            Me.Update()
            Me.Cursor = Cursors.Default
            If Not trans Is Nothing Then
                MsgBox(trans.LoadResourceString(&H4186).Replace("%%", ip))
            Else
                MsgBox("No web service running with IP: " & ip)
            End If
            fr.Dispose()
            Return
        End If
        Me.Cursor = Cursors.Default
        fr.ShowDialog()
        ' A full rescan follows, which clears the grid and all ticks made so far.
        If fr.DialogResult = DialogResult.OK Or fr.DialogResult = DialogResult.Retry Then
            Me.Update()
            btnScan_Click()
        End If
        fr.Dispose()
    End Sub

    ''' <summary>
    ''' Bound to rdxScanNIC's event despite its name, it enables the adapter list and disables the
    ''' address box.
    ''' </summary>
    Private Sub rdxScanSpec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdxScanNIC.CheckedChanged
        listNIC.Enabled = True
        txtIp.Enabled = False
    End Sub

    Private Sub rdxScanNIC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdxScanSpec.CheckedChanged
        txtIp.Enabled = True
        listNIC.Enabled = False
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim row As DataGridViewRow
        If dgvScanResult.Rows.Count > 0 Then
            For Each row In Me.dgvScanResult.Rows
                ' Ticking every row does not enable OK, which still depends on a group selection.
                row.Cells(3).Value = True
            Next
        End If
    End Sub

    Private Sub btnUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAll.Click
        Dim row As DataGridViewRow
        If dgvScanResult.Rows.Count > 0 Then
            For Each row In Me.dgvScanResult.Rows
                row.Cells(3).Value = False
            Next
        End If
    End Sub
End Class
