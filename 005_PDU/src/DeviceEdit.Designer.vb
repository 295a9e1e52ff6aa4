<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeviceEdit
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeviceEdit))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbHostname = New System.Windows.Forms.Label
        Me.txtCommunity = New System.Windows.Forms.TextBox
        Me.txtSyslogDest = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTrapDest = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lstDeviceGroups = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSysContact = New System.Windows.Forms.TextBox
        Me.txtSysName = New System.Windows.Forms.TextBox
        Me.txtSysLoc = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnModifyIP = New System.Windows.Forms.Button
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtCriticalCurrent = New System.Windows.Forms.TextBox
        Me.txtWarningCurrent = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtHumiLow = New System.Windows.Forms.TextBox
        Me.txtHumiHigh = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtTempLow = New System.Windows.Forms.TextBox
        Me.txtTempHigh = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtECER = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        Me.OK_Button.AccessibleDescription = Nothing
        Me.OK_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleDescription = Nothing
        Me.Cancel_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackgroundImage = Nothing
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = Nothing
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'lbHostname
        '
        Me.lbHostname.AccessibleDescription = Nothing
        Me.lbHostname.AccessibleName = Nothing
        resources.ApplyResources(Me.lbHostname, "lbHostname")
        Me.lbHostname.Font = Nothing
        Me.lbHostname.Name = "lbHostname"
        '
        'txtCommunity
        '
        Me.txtCommunity.AccessibleDescription = Nothing
        Me.txtCommunity.AccessibleName = Nothing
        resources.ApplyResources(Me.txtCommunity, "txtCommunity")
        Me.txtCommunity.BackgroundImage = Nothing
        Me.txtCommunity.Font = Nothing
        Me.txtCommunity.Name = "txtCommunity"
        '
        'txtSyslogDest
        '
        Me.txtSyslogDest.AccessibleDescription = Nothing
        Me.txtSyslogDest.AccessibleName = Nothing
        resources.ApplyResources(Me.txtSyslogDest, "txtSyslogDest")
        Me.txtSyslogDest.BackgroundImage = Nothing
        Me.txtSyslogDest.Font = Nothing
        Me.txtSyslogDest.Name = "txtSyslogDest"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'txtTrapDest
        '
        Me.txtTrapDest.AccessibleDescription = Nothing
        Me.txtTrapDest.AccessibleName = Nothing
        resources.ApplyResources(Me.txtTrapDest, "txtTrapDest")
        Me.txtTrapDest.BackgroundImage = Nothing
        Me.txtTrapDest.Font = Nothing
        Me.txtTrapDest.Name = "txtTrapDest"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'lstDeviceGroups
        '
        Me.lstDeviceGroups.AccessibleDescription = Nothing
        Me.lstDeviceGroups.AccessibleName = Nothing
        resources.ApplyResources(Me.lstDeviceGroups, "lstDeviceGroups")
        Me.lstDeviceGroups.BackgroundImage = Nothing
        Me.lstDeviceGroups.Font = Nothing
        Me.lstDeviceGroups.FormattingEnabled = True
        Me.lstDeviceGroups.Name = "lstDeviceGroups"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lstDeviceGroups)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtSyslogDest)
        Me.GroupBox1.Controls.Add(Me.txtCommunity)
        Me.GroupBox1.Controls.Add(Me.txtTrapDest)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtSysContact)
        Me.GroupBox2.Controls.Add(Me.txtSysName)
        Me.GroupBox2.Controls.Add(Me.txtSysLoc)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'txtSysContact
        '
        Me.txtSysContact.AccessibleDescription = Nothing
        Me.txtSysContact.AccessibleName = Nothing
        resources.ApplyResources(Me.txtSysContact, "txtSysContact")
        Me.txtSysContact.BackgroundImage = Nothing
        Me.txtSysContact.Font = Nothing
        Me.txtSysContact.Name = "txtSysContact"
        '
        'txtSysName
        '
        Me.txtSysName.AccessibleDescription = Nothing
        Me.txtSysName.AccessibleName = Nothing
        resources.ApplyResources(Me.txtSysName, "txtSysName")
        Me.txtSysName.BackgroundImage = Nothing
        Me.txtSysName.Font = Nothing
        Me.txtSysName.Name = "txtSysName"
        '
        'txtSysLoc
        '
        Me.txtSysLoc.AccessibleDescription = Nothing
        Me.txtSysLoc.AccessibleName = Nothing
        resources.ApplyResources(Me.txtSysLoc, "txtSysLoc")
        Me.txtSysLoc.BackgroundImage = Nothing
        Me.txtSysLoc.Font = Nothing
        Me.txtSysLoc.Name = "txtSysLoc"
        '
        'GroupBox3
        '
        Me.GroupBox3.AccessibleDescription = Nothing
        Me.GroupBox3.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BackgroundImage = Nothing
        Me.GroupBox3.Controls.Add(Me.btnModifyIP)
        Me.GroupBox3.Controls.Add(Me.txtIP)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Font = Nothing
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btnModifyIP
        '
        Me.btnModifyIP.AccessibleDescription = Nothing
        Me.btnModifyIP.AccessibleName = Nothing
        resources.ApplyResources(Me.btnModifyIP, "btnModifyIP")
        Me.btnModifyIP.BackgroundImage = Nothing
        Me.btnModifyIP.Font = Nothing
        Me.btnModifyIP.Name = "btnModifyIP"
        Me.btnModifyIP.UseVisualStyleBackColor = True
        '
        'txtIP
        '
        Me.txtIP.AccessibleDescription = Nothing
        Me.txtIP.AccessibleName = Nothing
        resources.ApplyResources(Me.txtIP, "txtIP")
        Me.txtIP.BackgroundImage = Nothing
        Me.txtIP.Font = Nothing
        Me.txtIP.Name = "txtIP"
        Me.txtIP.ReadOnly = True
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        '
        'GroupBox4
        '
        Me.GroupBox4.AccessibleDescription = Nothing
        Me.GroupBox4.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.BackgroundImage = Nothing
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.txtCriticalCurrent)
        Me.GroupBox4.Controls.Add(Me.txtWarningCurrent)
        Me.GroupBox4.Font = Nothing
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = Nothing
        Me.Label10.AccessibleName = Nothing
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Font = Nothing
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        Me.Label11.AccessibleDescription = Nothing
        Me.Label11.AccessibleName = Nothing
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Font = Nothing
        Me.Label11.Name = "Label11"
        '
        'txtCriticalCurrent
        '
        Me.txtCriticalCurrent.AccessibleDescription = Nothing
        Me.txtCriticalCurrent.AccessibleName = Nothing
        resources.ApplyResources(Me.txtCriticalCurrent, "txtCriticalCurrent")
        Me.txtCriticalCurrent.BackgroundImage = Nothing
        Me.txtCriticalCurrent.Font = Nothing
        Me.txtCriticalCurrent.Name = "txtCriticalCurrent"
        '
        'txtWarningCurrent
        '
        Me.txtWarningCurrent.AccessibleDescription = Nothing
        Me.txtWarningCurrent.AccessibleName = Nothing
        resources.ApplyResources(Me.txtWarningCurrent, "txtWarningCurrent")
        Me.txtWarningCurrent.BackgroundImage = Nothing
        Me.txtWarningCurrent.Font = Nothing
        Me.txtWarningCurrent.Name = "txtWarningCurrent"
        '
        'Label17
        '
        Me.Label17.AccessibleDescription = Nothing
        Me.Label17.AccessibleName = Nothing
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Font = Nothing
        Me.Label17.Name = "Label17"
        '
        'Label16
        '
        Me.Label16.AccessibleDescription = Nothing
        Me.Label16.AccessibleName = Nothing
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Font = Nothing
        Me.Label16.Name = "Label16"
        '
        'Label14
        '
        Me.Label14.AccessibleDescription = Nothing
        Me.Label14.AccessibleName = Nothing
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Font = Nothing
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        Me.Label15.AccessibleDescription = Nothing
        Me.Label15.AccessibleName = Nothing
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Font = Nothing
        Me.Label15.Name = "Label15"
        '
        'txtHumiLow
        '
        Me.txtHumiLow.AccessibleDescription = Nothing
        Me.txtHumiLow.AccessibleName = Nothing
        resources.ApplyResources(Me.txtHumiLow, "txtHumiLow")
        Me.txtHumiLow.BackgroundImage = Nothing
        Me.txtHumiLow.Font = Nothing
        Me.txtHumiLow.Name = "txtHumiLow"
        '
        'txtHumiHigh
        '
        Me.txtHumiHigh.AccessibleDescription = Nothing
        Me.txtHumiHigh.AccessibleName = Nothing
        resources.ApplyResources(Me.txtHumiHigh, "txtHumiHigh")
        Me.txtHumiHigh.BackgroundImage = Nothing
        Me.txtHumiHigh.Font = Nothing
        Me.txtHumiHigh.Name = "txtHumiHigh"
        '
        'Label12
        '
        Me.Label12.AccessibleDescription = Nothing
        Me.Label12.AccessibleName = Nothing
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Font = Nothing
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        Me.Label13.AccessibleDescription = Nothing
        Me.Label13.AccessibleName = Nothing
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Font = Nothing
        Me.Label13.Name = "Label13"
        '
        'txtTempLow
        '
        Me.txtTempLow.AccessibleDescription = Nothing
        Me.txtTempLow.AccessibleName = Nothing
        resources.ApplyResources(Me.txtTempLow, "txtTempLow")
        Me.txtTempLow.BackgroundImage = Nothing
        Me.txtTempLow.Font = Nothing
        Me.txtTempLow.Name = "txtTempLow"
        '
        'txtTempHigh
        '
        Me.txtTempHigh.AccessibleDescription = Nothing
        Me.txtTempHigh.AccessibleName = Nothing
        resources.ApplyResources(Me.txtTempHigh, "txtTempHigh")
        Me.txtTempHigh.BackgroundImage = Nothing
        Me.txtTempHigh.Font = Nothing
        Me.txtTempHigh.Name = "txtTempHigh"
        '
        'GroupBox5
        '
        Me.GroupBox5.AccessibleDescription = Nothing
        Me.GroupBox5.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.BackgroundImage = Nothing
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.txtTempHigh)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.txtTempLow)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.txtHumiLow)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.txtHumiHigh)
        Me.GroupBox5.Font = Nothing
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.AccessibleDescription = Nothing
        Me.GroupBox6.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.BackgroundImage = Nothing
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.txtECER)
        Me.GroupBox6.Font = Nothing
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label18
        '
        Me.Label18.AccessibleDescription = Nothing
        Me.Label18.AccessibleName = Nothing
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Font = Nothing
        Me.Label18.Name = "Label18"
        '
        'txtECER
        '
        Me.txtECER.AccessibleDescription = Nothing
        Me.txtECER.AccessibleName = Nothing
        resources.ApplyResources(Me.txtECER, "txtECER")
        Me.txtECER.BackgroundImage = Nothing
        Me.txtECER.Font = Nothing
        Me.txtECER.Name = "txtECER"
        '
        'DeviceEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lbHostname)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeviceEdit"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbHostname As System.Windows.Forms.Label
    Friend WithEvents txtCommunity As System.Windows.Forms.TextBox
    Friend WithEvents txtSyslogDest As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTrapDest As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lstDeviceGroups As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSysContact As System.Windows.Forms.TextBox
    Friend WithEvents txtSysName As System.Windows.Forms.TextBox
    Friend WithEvents txtSysLoc As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnModifyIP As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTempLow As System.Windows.Forms.TextBox
    Friend WithEvents txtTempHigh As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtCriticalCurrent As System.Windows.Forms.TextBox
    Friend WithEvents txtWarningCurrent As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtHumiLow As System.Windows.Forms.TextBox
    Friend WithEvents txtHumiHigh As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtECER As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox

End Class
