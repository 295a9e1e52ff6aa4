<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneralConfigDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeneralConfigDlg))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkMailSslEnable = New System.Windows.Forms.CheckBox()
        Me.SMTPPort = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SMTPSender = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SMTPTo_2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SMTPTo_3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SMTPTo_1 = New System.Windows.Forms.TextBox()
        Me.lblSMTPTo = New System.Windows.Forms.Label()
        Me.SMTPSvr = New System.Windows.Forms.TextBox()
        Me.lblSMTPSvr = New System.Windows.Forms.Label()
        Me.chkMailEnable = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SMTPAcct = New System.Windows.Forms.TextBox()
        Me.SMTPPass = New System.Windows.Forms.TextBox()
        Me.lblSMTPAcct = New System.Windows.Forms.Label()
        Me.lblSMTPPass = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtCurrency = New System.Windows.Forms.TextBox()
        Me.cbxCurrency = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtUnitPrice = New System.Windows.Forms.TextBox()
        Me.lblUnitPricePerDollar = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdxTempFahrenheit = New System.Windows.Forms.RadioButton()
        Me.rdxTempCelsius = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDataLogPeriod = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkMailSslEnable)
        Me.GroupBox1.Controls.Add(Me.SMTPPort)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.SMTPSender)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.SMTPTo_2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.SMTPTo_3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.SMTPTo_1)
        Me.GroupBox1.Controls.Add(Me.lblSMTPTo)
        Me.GroupBox1.Controls.Add(Me.SMTPSvr)
        Me.GroupBox1.Controls.Add(Me.lblSMTPSvr)
        Me.GroupBox1.Controls.Add(Me.chkMailEnable)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkMailSslEnable
        '
        resources.ApplyResources(Me.chkMailSslEnable, "chkMailSslEnable")
        Me.chkMailSslEnable.Name = "chkMailSslEnable"
        Me.chkMailSslEnable.UseVisualStyleBackColor = True
        '
        'SMTPPort
        '
        resources.ApplyResources(Me.SMTPPort, "SMTPPort")
        Me.SMTPPort.Name = "SMTPPort"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'SMTPSender
        '
        resources.ApplyResources(Me.SMTPSender, "SMTPSender")
        Me.SMTPSender.Name = "SMTPSender"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'SMTPTo_2
        '
        resources.ApplyResources(Me.SMTPTo_2, "SMTPTo_2")
        Me.SMTPTo_2.Name = "SMTPTo_2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'SMTPTo_3
        '
        resources.ApplyResources(Me.SMTPTo_3, "SMTPTo_3")
        Me.SMTPTo_3.Name = "SMTPTo_3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'SMTPTo_1
        '
        resources.ApplyResources(Me.SMTPTo_1, "SMTPTo_1")
        Me.SMTPTo_1.Name = "SMTPTo_1"
        '
        'lblSMTPTo
        '
        resources.ApplyResources(Me.lblSMTPTo, "lblSMTPTo")
        Me.lblSMTPTo.Name = "lblSMTPTo"
        '
        'SMTPSvr
        '
        resources.ApplyResources(Me.SMTPSvr, "SMTPSvr")
        Me.SMTPSvr.Name = "SMTPSvr"
        '
        'lblSMTPSvr
        '
        resources.ApplyResources(Me.lblSMTPSvr, "lblSMTPSvr")
        Me.lblSMTPSvr.Name = "lblSMTPSvr"
        '
        'chkMailEnable
        '
        resources.ApplyResources(Me.chkMailEnable, "chkMailEnable")
        Me.chkMailEnable.Name = "chkMailEnable"
        Me.chkMailEnable.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.SMTPAcct)
        Me.GroupBox3.Controls.Add(Me.SMTPPass)
        Me.GroupBox3.Controls.Add(Me.lblSMTPAcct)
        Me.GroupBox3.Controls.Add(Me.lblSMTPPass)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'SMTPAcct
        '
        resources.ApplyResources(Me.SMTPAcct, "SMTPAcct")
        Me.SMTPAcct.Name = "SMTPAcct"
        '
        'SMTPPass
        '
        resources.ApplyResources(Me.SMTPPass, "SMTPPass")
        Me.SMTPPass.Name = "SMTPPass"
        '
        'lblSMTPAcct
        '
        resources.ApplyResources(Me.lblSMTPAcct, "lblSMTPAcct")
        Me.lblSMTPAcct.Name = "lblSMTPAcct"
        '
        'lblSMTPPass
        '
        resources.ApplyResources(Me.lblSMTPPass, "lblSMTPPass")
        Me.lblSMTPPass.Name = "lblSMTPPass"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtCurrency)
        Me.GroupBox2.Controls.Add(Me.cbxCurrency)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtUnitPrice)
        Me.GroupBox2.Controls.Add(Me.lblUnitPricePerDollar)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'txtCurrency
        '
        resources.ApplyResources(Me.txtCurrency, "txtCurrency")
        Me.txtCurrency.Name = "txtCurrency"
        Me.txtCurrency.ReadOnly = True
        '
        'cbxCurrency
        '
        Me.cbxCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCurrency.FormattingEnabled = True
        Me.cbxCurrency.Items.AddRange(New Object() {Global.PDU.My.Resources.Resources.UnitPricePerDollar, Global.PDU.My.Resources.Resources.UnitPricePerPound, Global.PDU.My.Resources.Resources.UnitPricePerEuro, Global.PDU.My.Resources.Resources.UnitPricePerCHFOrienFranc, Global.PDU.My.Resources.Resources.UnitPricePerYuan, Global.PDU.My.Resources.Resources.UnitPricePerYen, Global.PDU.My.Resources.Resources.UnitPricePerOther})
        resources.ApplyResources(Me.cbxCurrency, "cbxCurrency")
        Me.cbxCurrency.Name = "cbxCurrency"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtUnitPrice
        '
        resources.ApplyResources(Me.txtUnitPrice, "txtUnitPrice")
        Me.txtUnitPrice.Name = "txtUnitPrice"
        '
        'lblUnitPricePerDollar
        '
        resources.ApplyResources(Me.lblUnitPricePerDollar, "lblUnitPricePerDollar")
        Me.lblUnitPricePerDollar.Name = "lblUnitPricePerDollar"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdxTempFahrenheit)
        Me.GroupBox4.Controls.Add(Me.rdxTempCelsius)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'rdxTempFahrenheit
        '
        resources.ApplyResources(Me.rdxTempFahrenheit, "rdxTempFahrenheit")
        Me.rdxTempFahrenheit.Name = "rdxTempFahrenheit"
        Me.rdxTempFahrenheit.TabStop = True
        Me.rdxTempFahrenheit.UseVisualStyleBackColor = True
        '
        'rdxTempCelsius
        '
        resources.ApplyResources(Me.rdxTempCelsius, "rdxTempCelsius")
        Me.rdxTempCelsius.Name = "rdxTempCelsius"
        Me.rdxTempCelsius.TabStop = True
        Me.rdxTempCelsius.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.txtDataLogPeriod)
        Me.GroupBox5.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtDataLogPeriod
        '
        resources.ApplyResources(Me.txtDataLogPeriod, "txtDataLogPeriod")
        Me.txtDataLogPeriod.Name = "txtDataLogPeriod"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'GeneralConfigDlg
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GeneralConfigDlg"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMailEnable As System.Windows.Forms.CheckBox
    Friend WithEvents SMTPPass As System.Windows.Forms.TextBox
    Friend WithEvents SMTPAcct As System.Windows.Forms.TextBox
    Friend WithEvents SMTPSvr As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPPass As System.Windows.Forms.Label
    Friend WithEvents lblSMTPAcct As System.Windows.Forms.Label
    Friend WithEvents lblSMTPSvr As System.Windows.Forms.Label
    Friend WithEvents SMTPTo_1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPTo As System.Windows.Forms.Label
    Friend WithEvents SMTPTo_2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SMTPTo_3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents SMTPSender As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUnitPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitPricePerDollar As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdxTempFahrenheit As System.Windows.Forms.RadioButton
    Friend WithEvents rdxTempCelsius As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDataLogPeriod As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkMailSslEnable As System.Windows.Forms.CheckBox
    Friend WithEvents cbxCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCurrency As System.Windows.Forms.TextBox

End Class
