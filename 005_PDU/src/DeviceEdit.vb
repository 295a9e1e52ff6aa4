' A dialog for editing a device's settings. The caller fills the text boxes and calls SetTrans,
' setTv and setWP; setWP reads the IP and community boxes, so those must be filled first, and
' dev_kwhECER should be set beforehand if it is to act as a fallback. On OK the inputs are checked
' in a fixed order and the first failure shows a message and keeps the dialog open. Both OK and
' the modify-IP button close with DialogResult.OK, so the caller checks IsModifyIp to tell them
' apart.
Imports SnmpProtocol
Imports System.Text
Imports UtilLib

Public Class DeviceEdit

    Dim tv As TreeView
    Dim grpAllDevices As String = String.Empty
    Dim modifyIp As Boolean = False
    ''' <summary>
    ''' 0 selects the 0–125 temperature range; any other value selects 32–257.
    ''' </summary>
    Public TemperatureTransform As Integer = 0
    Dim tcpProxy As SNMPWp
    ''' <summary>
    ''' The kWh value in thousandths. It is a fallback in setWP and is rewritten on every OK that
    ''' gets past the txtECER parse.
    ''' </summary>
    Public dev_kwhECER As Integer
    Dim kwhECER As Integer
    ''' <summary>
    ''' True only when the device reported a positive value in setWP; only then does OK write the
    ''' value back over SNMP.
    ''' </summary>
    Dim existKwhEcer As Boolean = False
    ''' <summary>
    ''' When Nothing, each message falls back to the inline text.
    ''' </summary>
    Dim trans As Translation = Nothing
    Public Sub SetTrans(ByRef trans As Translation)
        Me.trans = trans
    End Sub
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Encoding.Default byte counts make the 40-byte limit depend on the system code page;
        ' where CJK characters take two bytes, 20 of them already reach it.
        Dim enc As Encoding = Encoding.Default
        If enc.GetByteCount(Me.txtSysName.Text) > 40 Then
            If Not trans Is Nothing Then
                MsgBox(trans.LoadResourceString("devEdit002"))
            Else
                MsgBox("System Name溢位，最大長度為20個中文字 (或是40個英文/數字)")
            End If
            Exit Sub
        End If
        If enc.GetByteCount(Me.txtSysLoc.Text) > 40 Then
            If Not trans Is Nothing Then
                MsgBox(trans.LoadResourceString("devEdit001"))
            Else
                MsgBox("System Location溢位，最大長度為20個中文字 (或是40個英文/數字)")
            End If
            Exit Sub
        End If
        If enc.GetByteCount(Me.txtSysContact.Text) > 40 Then
            If Not trans Is Nothing Then
                MsgBox(trans.LoadResourceString("devEdit003"))
            Else
                MsgBox("System Contact溢位，最大長度為20個中文字 (或是40個英文/數字)")
            End If
            Exit Sub
        End If
        Dim iECER As Integer = 0
        Try
            ' Scaled by ten, so "2.5" gives 25. A parse failure only counts as an error while the
            ' box is enabled; otherwise iECER stays 0 and the check passes.
            iECER = CInt(Single.Parse(Me.txtWarningCurrent.Text) * 10)
        Catch ex As Exception
            If Me.txtWarningCurrent.Enabled Then iECER = -1
        End Try
        If iECER < 0 Then
            MsgBox("輸入ECER數值錯誤：非數字或數值範圍在0~100")
            Exit Sub
        End If
        Try
            ' Same check for the critical box, reusing iECER.
            iECER = CInt(Single.Parse(Me.txtCriticalCurrent.Text) * 10)
        Catch ex As Exception
            If Me.txtCriticalCurrent.Enabled Then iECER = -1
        End Try
        If iECER < 0 Then
            MsgBox("設定的溫度不得低於0℃")
            Exit Sub
        End If
        Dim iCurrent As Integer
        Try
            ' Scaled by a thousand, so "1.5" gives 1500. The device write below runs before the
            ' current, temperature and humidity checks, so it can happen even when a later check
            ' keeps the dialog open.
            iECER = CInt(Single.Parse(Me.txtECER.Text) * 1000)
            If iECER < 0 Then
                MsgBox("輸入kWh參數錯誤：數值需大於等於0")
                Exit Sub
            End If
            kwhECER = iECER
            If existKwhEcer Then
                tcpProxy.setKwhECER(Me.txtIP.Text, Me.txtCommunity.Text, kwhECER)
            End If
            dev_kwhECER = kwhECER
        Catch ex As Exception
            MsgBox("非法的數值")
            Exit Sub
        End Try
        ' Both boxes must parse, and the warning must be strictly below the critical value, so 10
        ' and 10 is rejected.
        If Me.txtWarningCurrent.Enabled Then
            Try
                Dim wCurrent As Single = Single.Parse(Me.txtWarningCurrent.Text)
                Dim cCurrent As Single = Single.Parse(Me.txtCriticalCurrent.Text)
                If iECER < 0 Or iCurrent < 0 Then
                    If Not trans Is Nothing Then
                        MsgBox(trans.LoadResourceString("devEdit028"))
                    Else
                        MsgBox("電流設定不得低於0安培")
                    End If
                    Exit Sub
                End If
                If wCurrent >= cCurrent Then
                    If Not trans Is Nothing Then
                        MsgBox(trans.LoadResourceString("devEdit029"))
                    Else
                        MsgBox("電流警告值必須小於電流危險值")
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                If Not trans Is Nothing Then
                    MsgBox(trans.LoadResourceString("devEdit030"))
                Else
                    MsgBox("非法的數值")
                End If
                Exit Sub
            End Try
        End If
        ' The enabled state of txtTempLow gates both the temperature and the humidity checks.
        ' Integer.Parse throws on decimals such as "25.5", which leads to the integer-only
        ' message.
        If Me.txtTempLow.Enabled Then
            Try

                Dim tempLow As Integer = Integer.Parse(Me.txtTempLow.Text)
                Dim tempHigh As Integer = Integer.Parse(Me.txtTempHigh.Text)
                If TemperatureTransform = 0 Then
                    If tempLow < 0 Or tempLow > 125 Or tempHigh < 0 Or tempHigh > 125 Then
                        If Not trans Is Nothing Then
                            MsgBox(trans.LoadResourceString("devEdit4"))
                        Else
                            MsgBox("溫度上下限數值必須在0~125℃之間")
                        End If
                        Exit Sub
                    End If
                Else
                    If tempLow < 32 Or tempLow > 257 Or tempHigh < 32 Or tempHigh > 257 Then
                        If Not trans Is Nothing Then
                            MsgBox(trans.LoadResourceString("devEdit21"))
                        Else
                            MsgBox("溫度上下限數值必須在32~257℉之間")
                        End If
                        Exit Sub
                    End If
                End If


                ' Equal limits are rejected; the high limit must be strictly greater.
                If tempLow >= tempHigh Then
                    If Not trans Is Nothing Then
                        MsgBox(trans.LoadResourceString("devEdit22"))
                    Else
                        MsgBox("溫度上限值須大於溫度下限值")
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                If Not trans Is Nothing Then
                    MsgBox(trans.LoadResourceString("devEdit5"))
                Else
                    MsgBox("溫度設定必須為整數數字")
                End If
                Exit Sub
            End Try
            Try

                Dim humiLow As Integer = Integer.Parse(Me.txtHumiLow.Text)
                Dim humiHigh As Integer = Integer.Parse(Me.txtHumiHigh.Text)
                ' The 5–95 bounds are inclusive, and low must be strictly below high.
                If humiLow < 5 Or humiLow > 95 Or humiHigh < 5 Or humiHigh > 95 Then
                    If Not trans Is Nothing Then
                        MsgBox(trans.LoadResourceString("devEdit25"))
                    Else
                        MsgBox("濕度上下限數值必須在5~95之間")
                    End If
                    Exit Sub
                End If
                If humiLow >= humiHigh Then
                    If Not trans Is Nothing Then
                        MsgBox(trans.LoadResourceString("devEdit24"))
                    Else
                        MsgBox("濕度上限值必須大於濕度下限值")
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                If Not trans Is Nothing Then
                    MsgBox(trans.LoadResourceString("devEdit8"))
                Else
                    MsgBox("濕度設定必須為整數數字")
                End If
                Exit Sub
            End Try
        End If
        ' The caller reads the boxes and public fields after the dialog closes.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
    ''' <summary>
    ''' The value comes from the device if positive, else from dev_kwhECER if positive, else 1000.
    ''' It is shown divided by 1000 with one decimal, so 1500 displays as "1.5".
    ''' </summary>
    Public Sub setWP(ByRef wp As SnmpProtocol.SNMPWp)
        tcpProxy = wp
        kwhECER = wp.getKwhECER(Me.txtIP.Text, Me.txtCommunity.Text)
        If kwhECER > 0 Then
            existKwhEcer = True
        ElseIf dev_kwhECER > 0 Then
            kwhECER = dev_kwhECER
        Else
            kwhECER = 1000
        End If
        Me.txtECER.Text = (kwhECER / 1000).ToString("#0.0")
    End Sub
    ''' <summary>
    ''' Only root nodes are listed, and only those whose text gets 2 from checkPerm and differs from
    ''' grpAllDevices. The list is not cleared first, so a second call appends again.
    ''' </summary>
    Public Sub setTv(ByVal tv As TreeView, ByVal gname As String, ByVal main As MainForm, ByVal grpAllDevices As String)
        Dim i, index As Integer
        Dim gp As String
        Dim ss As Integer = -1
        index = 0
        Me.tv = tv
        Me.grpAllDevices = grpAllDevices
        For i = 0 To tv.Nodes.Count - 1 Step 1
            gp = tv.Nodes.Item(i).Text
            If main.checkPerm(gp) = 2 And Not (grpAllDevices.CompareTo(gp) = 0) Then
                Me.lstDeviceGroups.Items.Add(gp)
                If tv.Nodes.Item(i).Text = gname Then
                    ss = index
                End If
                ' index counts only added items, so ss is the position in the list box, not in the
                ' tree.
                index += 1
            End If
        Next
        ' If gname was not listed this is -1, meaning no selection. With duplicate names the last
        ' match wins.
        Me.lstDeviceGroups.SelectedIndex = ss
    End Sub
    ''' <summary>
    ''' Closes without running any of the OK checks.
    ''' </summary>
    Private Sub btnModifyIP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModifyIP.Click
        modifyIp = True
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Public Function IsModifyIp() As Boolean
        Return modifyIp
    End Function
End Class
