' A dialog that reads and changes a device's network settings through the supplied SNMPWp object,
' addressing the device at the IP passed to the constructor. init queries the current settings
' with getNetInfo and fills the form. OK_Button_Click validates the static fields, sends one
' slash-separated settings string and checks the reply's leading mode to decide success. Both the
' query and the update use the shared community string, so setCommunity must run before them to
' take effect.
Imports SnmpProtocol
Imports UtilLib

Public Class ModifyIpDlg

    Dim wp As SNMPWp
    ''' <summary>
    ''' Passed to every getIPinfo and setIPinfo call; setCommunity replaces it.
    ''' </summary>
    Dim community As String = "private" 'default community name

    Public Sub New(ByVal ip As String, ByVal wp As SNMPWp)

        InitializeComponent()
        Me.wp = wp
        ' The old IP box is the address both the query and the update are sent to, while the new
        ' IP box starts with the same value for editing.
        txtOldIp.Text = ip
        txtNewIp.Text = ip
    End Sub

    ''' <summary>
    ''' Returns False and leaves the form untouched when the query or its parsing fails, so callers
    ''' can refuse to show the dialog.
    ''' </summary>
    Public Function init() As Boolean
        Dim netinfo As New NetInfo
        Dim ip As String

        ip = txtOldIp.Text
        If getNetInfo(netinfo, ip) = False Then
            Return False
        End If
        If String.Compare(netinfo.mode, "dhcp", True) = 0 Then
            rdxDynamic.Checked = True
        Else
            rdxStatic.Checked = True
        End If
        ' Called directly because setting Checked raises CheckedChanged only when the value
        ' actually changes, and the enabled state must match either way.
        _IPModeChanged()
        txtNetmask.Text = netinfo.mask
        txtGateway.Text = netinfo.gateway
        txtDns1.Text = netinfo.dns1
        txtDns2.Text = netinfo.dns2
        Return True
    End Function

    Public Sub setCommunity(ByVal community As String)
        Me.community = community
    End Sub

    ''' <summary>
    ''' Holds the parsed fields of a getIPinfo reply, in reply order.
    ''' </summary>
    Public Class NetInfo
        Public mode As String 'static or dhcp
        Public ip As String
        Public mask As String
        Public gateway As String
        Public dns1 As String
        Public dns2 As String
    End Class

    Public Function getNetInfo(ByRef netinfo As NetInfo, ByVal strIp As String) As Boolean
        Static separator As Char = "/"
        Dim info() As String
        Dim res As String

        ' mode is not reset here, so after a failure it can still hold a value from an earlier
        ' call.
        netinfo.ip = ""
        netinfo.mask = ""
        netinfo.gateway = ""
        netinfo.dns1 = ""
        netinfo.dns2 = ""

        res = wp.getIPinfo(strIp, community)
        If res Is Nothing Then
            Return False
        End If
        If res.Length < strIp.Length + 1 Then
            Return False
        End If
        Try
            info = res.Split(separator)
            If info.Length < 5 Then
                Return False
            End If
            netinfo.mode = info(0)
            If String.Compare(netinfo.mode, "dhcp", True) <> 0 And String.Compare(netinfo.mode, "static", True) <> 0 Then
                Return False
            End If
            netinfo.ip = info(1)
            netinfo.mask = info(2)
            netinfo.gateway = info(3)
            netinfo.dns1 = info(4)
            ' A sixth field is optional; without it dns2 stays the empty string set above.
            If info.Length > 5 Then
                netinfo.dns2 = info(5)
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' DHCP mode disables every address box, including the old IP.
    ''' </summary>
    Private Sub _IPModeChanged()
        If rdxDynamic.Checked = True Then
            txtOldIp.Enabled = False
            txtNewIp.Enabled = False
            txtGateway.Enabled = False
            txtNetmask.Enabled = False
            txtDns1.Enabled = False
            txtDns2.Enabled = False
        Else
            txtOldIp.Enabled = True
            txtNewIp.Enabled = True
            txtGateway.Enabled = True
            txtNetmask.Enabled = True
            txtDns1.Enabled = True
            txtDns2.Enabled = True
        End If
    End Sub

    Private Sub IPModeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdxDynamic.CheckedChanged, rdxStatic.CheckedChanged
        _IPModeChanged()
    End Sub

    ''' <summary>
    ''' Fills the ByRef arguments with trimmed text and stops at the first invalid address, netmask
    ''' or gateway, showing its message. Bad DNS entries are never rejected and become "0" instead.
    ''' </summary>
    Private Function _CheckIPSettings(ByRef ip As String, ByRef mask As String, ByRef gateway As String, ByRef dns1 As String, ByRef dns2 As String) As Boolean

        ip = txtNewIp.Text.Trim
        mask = txtNetmask.Text.Trim
        gateway = txtGateway.Text.Trim
        dns1 = txtDns1.Text.Trim
        dns2 = txtDns2.Text.Trim
        If UtilClass.checkIp(ip) = False Then
            MsgBox("Ip is not well format!")
            Return False
        End If
        If UtilClass.checkNetmask(mask) = False Then
            MsgBox("Netmask is not well format!")
            Return False
        End If
        If UtilClass.checkIp(gateway) = False Then
            MsgBox("Gateway is not well format!")
            Return False
        End If
        '当长度合法时，仅检查格式，否则置为0
        If dns1.Length < 7 Then
            dns1 = "0"
        Else
            If UtilClass.checkIp(dns1) = False Then
                dns1 = "0"
            End If
        End If
        If dns2.Length < 7 Then
            dns2 = "0"
        Else
            If UtilClass.checkIp(dns2) = False Then
                dns2 = "0"
            End If
        End If
        Return True
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim ipOK As Boolean = False
        Dim bDhcp As Boolean = rdxDynamic.Checked
        Dim ip As String, mask As String, gateway As String, dns1 As String, dns2 As String
        Dim tosend As String, res As String

        ' The button and cursor are restored only on the validation failure path, because every
        ' other path closes the dialog.
        OK_Button.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ip = ""
        mask = ""
        gateway = ""
        dns1 = ""
        dns2 = ""
        ' 检查IP设置
        If bDhcp = False Then
            If _CheckIPSettings(ip, mask, gateway, dns1, dns2) = False Then
                OK_Button.Enabled = True
                Me.Cursor = Cursors.Default
                Return
            End If
        End If
        ' 发送
        If bDhcp = True Then
            ' Keeps the six-field layout with every field after the mode empty.
            tosend = "dhcp/////"
        Else
            tosend = "static/" + ip + "/" + mask + "/" + gateway + "/" + dns1 + "/" + dns2
        End If
        res = wp.setIPinfo(txtOldIp.Text, community, tosend, 60000)
        ' 分析,如果成功，返回的是dhcp或者static + 分配的IPinfo
        Dim isDhcpOkButNoDHCPServer As Boolean = False
        Dim sendEcho As String = ""
        If bDhcp = True Then ' dhcp模式，返回形式：dhcp/dhcp/192.168.*.*/****/****/** 或者 static/static/192.168.*.*/****/****/****
            ' Only the first four characters, "dhcp", are compared, ignoring case.
            If String.Compare(res, 0, tosend, 0, 4, True) = 0 Then 'dhcp/dhcp/
                ipOK = True
            ElseIf String.Compare(res, 0, "static/", 0, 7) = 0 Then
                ipOK = True
                isDhcpOkButNoDHCPServer = True
            End If
        Else ' static模式，返回形式：static////////
            ' Matches the exact string sent, or just the first five characters of "static"
            ' ignoring case.
            If res IsNot Nothing AndAlso (res.CompareTo(tosend) = 0 Or String.Compare(res, 0, tosend, 0, 5, True) = 0) Then
                ipOK = True
            End If
        End If

        If ipOK = False Then
            MsgBox("Modify IP failed!")
            ' Retry tells the caller the change did not take effect.
            Me.DialogResult = Windows.Forms.DialogResult.Retry
        Else
            Dim split() As String = res.Split("/")
            ' The address field of the reply is what the message reports as the new IP. In DHCP
            ' mode the mode name is repeated first, so the address is the third field.
            sendEcho = split(If(bDhcp, 2, 1))
            If bDhcp = True Then
                If isDhcpOkButNoDHCPServer = True Then
                    MsgBox("No DHCP server in the subnet, change IP to a default static one." + vbLf + "Mode: Static" + vbLf + "New IP: " + sendEcho)
                Else
                    MsgBox("Modify IP successful!" + vbLf + "Mode: Dynamic (DHCP)" + vbLf + "New IP: " + sendEcho)
                End If
                ' Only DHCP updates the new IP box, since the device chose the address.
                txtNewIp.Text = sendEcho
            Else
                MsgBox("Modify IP successful!" + vbLf + "Mode: Static" + vbLf + "New IP: " + sendEcho)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
