''' <summary>
''' A modal settings dialog that edits a SysConfig.SysConfig object. setValue copies the unit price,
''' currency, temperature unit, SMTP mail settings and data-log period into the controls, and
''' getValue writes back only the values that differ and saves when any did. OK_Button_Click checks
''' the inputs, shows one message and stops at the first failure, and sets DialogResult.OK only when
''' every check passes. Messages come from the optional translation set through SetTrans, with
''' built-in English text when none is set. EnableSmtpItems and the currency combo handler keep the
''' dependent controls in step with the mail checkbox and the chosen currency.
''' </summary>
Public Class GeneralConfigDlg
    ''' <summary>
    ''' Optional source of localized message text; while it stays Nothing, every prompt falls back
    ''' to the literal English string beside it.
    ''' </summary>
    Dim trans As UtilLib.Translation = Nothing
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetTrans(ByRef trans As UtilLib.Translation)
        Me.trans = trans
    End Sub

    ''' <summary>
    ''' Loose address check used for the SMTP user and recipients: an empty string passes, so blank
    ''' recipient slots are allowed, while any other text needs a dot and must not contain a slash.
    ''' For example "" and "a.b" pass, but "ab" and "a/b.c" fail. A slash is refused because the
    ''' three recipients are stored joined by "/" and split on it again in setValue.
    ''' </summary>
    Private Function check_domain(ByVal sStr As String) As Boolean
        If sStr.Length <= 0 Then
            Return True
        End If
        If sStr.Contains(".") = False Then
            Return False
        End If
        If sStr.Contains("/") = True Then
            Return False
        End If
        Return True
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' SMTP fields are checked only when mail is enabled; with it off they are accepted as
        ' typed and still stored by getValue.
        If (chkMailEnable.Checked = True) Then
            If (Me.SMTPSvr.Text.Length = 0) Then
                If (trans IsNot Nothing) Then
                    MsgBox(trans.LoadResourceString("IDS_INPUT_SMTP_SVR"))
                Else
                    MsgBox("Please input SMTP svr name!")
                End If
                Exit Sub
            End If
            If (Me.SMTPAcct.Text.Length = 0) Then
                If (trans IsNot Nothing) Then
                    MsgBox(trans.LoadResourceString("IDS_INPUT_SMTP_USER"))
                Else
                    MsgBox("Please input SMTP user!")
                End If
                Exit Sub
            Else
                If (check_domain(Me.SMTPAcct.Text) = False) Then
                    If (trans IsNot Nothing) Then
                        MsgBox(trans.LoadResourceString("IDS_INPUT_SMTP_VALID_EMAIL_ADDR"))
                    Else
                        MsgBox("Please input SMTP valid Email address!")
                    End If
                    Exit Sub
                End If
            End If
            ' At least one recipient slot must be filled; each slot is then checked on its own,
            ' and empty ones pass check_domain.
            If (Me.SMTPTo_1.Text.Length = 0 And Me.SMTPTo_2.Text.Length = 0 And Me.SMTPTo_3.Text.Length = 0) Then
                If (trans IsNot Nothing) Then
                    MsgBox(trans.LoadResourceString("IDS_INPUT_SMTP_TO"))
                Else
                    MsgBox("Please input SMTP To!")
                End If
                Exit Sub
            Else
                If (check_domain(Me.SMTPTo_1.Text) = False) Then
                    If (trans IsNot Nothing) Then
                        ' The localized template has its "$" placeholder replaced with the
                        ' localized name of the recipient slot that failed.
                        MsgBox(trans.LoadResourceString("IDS_INPUT_OR_SMTP_VALID_EMAIL_ADDR").Replace("$", trans.LoadResourceString("IDS_IN_SMTP_TO_1")))
                    Else
                        MsgBox("Please input SMTP valid Email address in SMTP To (1)!")
                    End If
                    Exit Sub
                End If

                If (check_domain(Me.SMTPTo_2.Text) = False) Then
                    If (trans IsNot Nothing) Then
                        MsgBox(trans.LoadResourceString("IDS_INPUT_OR_SMTP_VALID_EMAIL_ADDR").Replace("$", trans.LoadResourceString("IDS_IN_SMTP_TO_2")))
                    Else
                        MsgBox("Please input SMTP valid Email address in SMTP To (2)!")
                    End If
                    Exit Sub
                End If

                If (check_domain(Me.SMTPTo_3.Text) = False) Then
                    If (trans IsNot Nothing) Then
                        MsgBox(trans.LoadResourceString("IDS_INPUT_OR_SMTP_VALID_EMAIL_ADDR").Replace("$", trans.LoadResourceString("IDS_IN_SMTP_TO_3")))
                    Else
                        MsgBox("Please input SMTP valid Email address in SMTP To (3)!")
                    End If
                    Exit Sub
                End If
            End If
            ' A blank port is filled in as 25 before parsing, so the default is written back into
            ' the box and later stored by getValue. Text that is not an integer throws and lands
            ' in the Catch, which gives the same message as an out-of-range value.
            Try
                If (String.IsNullOrEmpty(SMTPPort.Text) = True) Then
                    SMTPPort.Text = "25"
                End If
                Dim nSMTPPort As Integer = Integer.Parse(SMTPPort.Text)
                If (nSMTPPort < 1 OrElse nSMTPPort > 65535) Then
                    If (trans IsNot Nothing) Then
                        MsgBox(trans.LoadResourceString("IDS_INVALID_INPUT_SMTP_PORT"))
                    Else
                        MsgBox("Please input invalid cTemperatureChangedParameters!")
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                If (trans IsNot Nothing) Then
                    MsgBox(trans.LoadResourceString("IDS_INVALID_INPUT_SMTP_PORT"))
                Else
                    MsgBox("Please input invalid SMTP Port")
                End If
                Exit Sub
            End Try
        End If

        If (txtUnitPrice.Text.Length <= 0) Then
            If (trans IsNot Nothing) Then
                MsgBox(trans.LoadResourceString("IDS_INPUT_UINT_PRICE"))
            Else
                MsgBox("Please input Unit Price")
            End If
            Exit Sub
        Else
            Try
                ' Single.Parse uses the current culture, so the decimal separator follows the
                ' user's locale; zero is accepted and only negative prices are refused.
                Dim sUnitPrice As Single = Single.Parse(Me.txtUnitPrice.Text)
                If (sUnitPrice < 0) Then
                    If (trans IsNot Nothing) Then
                        MsgBox(trans.LoadResourceString("IDS_INVALID_UNIT_PRICE"))
                    Else
                        MsgBox("Please input invalid Unit Price")
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                If (trans IsNot Nothing) Then
                    MsgBox(trans.LoadResourceString("IDS_INPUT_DIGIT_UNIT_PRICE_PER_DOLLAR"))
                Else
                    MsgBox("Please input digit unit price per $")
                End If
                Exit Sub
            End Try
        End If

        If (Me.txtDataLogPeriod.Text.Length <= 0) Then
            If (trans IsNot Nothing) Then
                MsgBox(trans.LoadResourceString("IDS_INPUT_DATALOG_PERIOD"))
            Else
                MsgBox("Please input Datalog period")
            End If
            Exit Sub
        Else
            Try
                ' The period is entered in minutes and must be a whole number from 1 to 1440, that
                ' is one minute to one day; getValue multiplies it by 60 to store seconds.
                Dim nPeriod As Integer = Integer.Parse(Me.txtDataLogPeriod.Text)
                If (nPeriod < 1 Or nPeriod > 1440) Then
                    If (trans IsNot Nothing) Then
                        MsgBox(trans.LoadResourceString("IDS_INVALID_INPUT_DATALOG_PERIOD"))
                    Else
                        MsgBox("Please input invalid datalog period!")
                    End If
                    Exit Sub
                End If
            Catch ex As Exception
                If (trans IsNot Nothing) Then
                    MsgBox(trans.LoadResourceString("IDS_INPUT_INVALID_DIGIT_FOR_DATALOG_PERIOD"))
                Else
                    MsgBox("Please input invalid digit for datalog period!")
                End If
                Exit Sub
            End Try
        End If

        ' The last combo entry stands for a user-typed currency, which then needs text in
        ' txtCurrency.
        If (Me.cbxCurrency.SelectedIndex = Me.cbxCurrency.Items.Count - 1 AndAlso Me.txtCurrency.Text.Length = 0) Then
            If (trans IsNot Nothing) Then
                MsgBox(trans.LoadResourceString("IDS_INPUT_UINT_CURRENCY"))
            Else
                MsgBox("Please input Unit Currency")
            End If
            Exit Sub
        End If
        ' Reached only when every check above passed, so DialogResult.OK marks inputs that the
        ' Parse calls in getValue can read.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enables or disables all SMTP inputs together with the mail checkbox; it runs after setValue
    ''' loads the values and on each click of the checkbox.
    ''' </summary>
    Private Sub EnableSmtpItems()
        If (Me.chkMailEnable.Checked = True) Then
            SMTPSvr.Enabled = True
            SMTPPort.Enabled = True
            SMTPAcct.Enabled = True
            SMTPPass.Enabled = True
            SMTPTo_1.Enabled = True
            SMTPTo_2.Enabled = True
            SMTPTo_3.Enabled = True
            SMTPSender.Enabled = True
            chkMailSslEnable.Enabled = True
        Else
            SMTPSvr.Enabled = False
            SMTPPort.Enabled = False
            SMTPAcct.Enabled = False
            SMTPPass.Enabled = False
            SMTPTo_1.Enabled = False
            SMTPTo_2.Enabled = False
            SMTPTo_3.Enabled = False
            SMTPSender.Enabled = False
            chkMailSslEnable.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads the configuration from the app settings first, so the controls start from the stored
    ''' values rather than from whatever dc held in memory.
    ''' </summary>
    Public Sub setValue(ByRef dc As SysConfig.SysConfig)
        dc.loadAppSettings()
        txtUnitPrice.Text = dc.getUnitPrice().ToString()
        Dim currency As String = dc.getCurrency()
        ' The stored currency is matched against the six predefined resource strings, which select
        ' indexes 0 to 5. Anything else selects index 6, the custom entry, and puts the stored
        ' text in txtCurrency. This fixed index assumes the combo holds seven items, with the
        ' custom one last, where the other methods find it by Items.Count - 1.
        If (currency = Global.PDU.My.Resources.UnitPricePerDollar) Then
            Me.cbxCurrency.SelectedIndex = 0
        ElseIf (currency = Global.PDU.My.Resources.UnitPricePerPound) Then
            Me.cbxCurrency.SelectedIndex = 1
        ElseIf (currency = Global.PDU.My.Resources.UnitPricePerEuro) Then
            Me.cbxCurrency.SelectedIndex = 2
        ElseIf (currency = Global.PDU.My.Resources.UnitPricePerCHFOrienFranc) Then
            Me.cbxCurrency.SelectedIndex = 3
        ElseIf (currency = Global.PDU.My.Resources.UnitPricePerYuan) Then
            Me.cbxCurrency.SelectedIndex = 4
        ElseIf (currency = Global.PDU.My.Resources.UnitPricePerYen) Then
            Me.cbxCurrency.SelectedIndex = 5
        Else
            Me.cbxCurrency.SelectedIndex = 6
            Me.txtCurrency.Text = dc.getCurrency()
        End If
        lblUnitPricePerDollar.Text = Global.PDU.My.Resources.UnitPricePerShort + dc.getCurrency() + Global.PDU.My.Resources.LbsTTL
        ' Temperature setting 0 means Celsius; any other value shows Fahrenheit, and getValue
        ' writes back 1 for it.
        If (dc.getTemperatureTransform() = 0) Then
            rdxTempCelsius.Checked = True
            rdxTempFahrenheit.Checked = False
        Else
            rdxTempCelsius.Checked = False
            rdxTempFahrenheit.Checked = True
        End If

        SMTPAcct.Text = dc.getSmtpAcct()
        SMTPPass.Text = dc.getSmtpPass()
        SMTPSvr.Text = dc.getSmtpSvr()
        SMTPPort.Text = dc.getSmtpPort().ToString()
        SMTPSender.Text = dc.getSmtpSender()

        Dim tos() As String = dc.getSmtpTo().Split("/"c)
        If (tos.Length > 0) Then
            Me.SMTPTo_1.Text = tos(0)
            If (tos.Length > 1) Then
                Me.SMTPTo_2.Text = tos(1)
                If (tos.Length > 2) Then
                    Me.SMTPTo_3.Text = tos(2)
                End If
            End If
        End If
        ' The checkbox is set before EnableSmtpItems so the enabled state matches the loaded
        ' value; setting Checked in code does not raise the Click handler, so the explicit call is
        ' needed.
        chkMailEnable.Checked = dc.getMailEnable()
        EnableSmtpItems()

        ' The period is stored in seconds and shown in minutes with at most one decimal, so 300
        ' seconds shows as "5".
        txtDataLogPeriod.Text = (dc.getCahlUpdatePeriod() / 60.0).ToString("#.#")
    End Sub

    ''' <summary>
    ''' Copies each edited value back into dc when it differs from the stored one, and saves the
    ''' settings once if anything changed; the return value tells whether that save happened. The
    ''' Parse calls here expect text that has passed the checks in OK_Button_Click.
    ''' </summary>
    Public Function getValue(ByRef dc As SysConfig.SysConfig) As Boolean
        Dim bValueChanged As Boolean = False
        Dim sUnitPrice As Single = Single.Parse(Me.txtUnitPrice.Text)
        If (sUnitPrice <> dc.getUnitPrice()) Then
            dc.setUnitPrice(sUnitPrice)
            bValueChanged = True
        End If

        Dim currency As String
        ' Predefined entries store the combo's own item text; the last entry stores whatever was
        ' typed in txtCurrency.
        If (Me.cbxCurrency.SelectedIndex <> Me.cbxCurrency.Items.Count - 1) Then
            currency = CStr(Me.cbxCurrency.SelectedItem)
        Else
            currency = Me.txtCurrency.Text
        End If
        If (currency <> dc.getCurrency()) Then
            dc.setCurrency(currency)
            bValueChanged = True
        End If

        Dim nTemp As Integer = 0
        If (Me.rdxTempCelsius.Checked = True) Then
            nTemp = 0
        Else
            nTemp = 1
        End If
        If (nTemp <> dc.getTemperatureTransform()) Then
            dc.setTemperatureTransform(nTemp)
            bValueChanged = True
        End If

        ' The SMTP settings are compared as one group, with the recipients rebuilt into the stored
        ' "/" form, and all of them are rewritten if any single one differs.
        If (Me.chkMailEnable.Checked <> dc.getMailEnable() OrElse _
        dc.getSmtpAcct() <> Me.SMTPAcct.Text OrElse _
        dc.getSmtpPass() <> Me.SMTPPass.Text OrElse _
        dc.getSmtpSvr() <> Me.SMTPSvr.Text OrElse _
        dc.getSmtpTo() <> Me.SMTPTo_1.Text + "/" + Me.SMTPTo_2.Text + "/" + Me.SMTPTo_3.Text OrElse _
        dc.getSmtpSender() <> Me.SMTPSender.Text OrElse _
        dc.getSmtpPort().ToString() <> Me.SMTPPort.Text OrElse _
        dc.getSmtpSsl() <> Me.chkMailSslEnable.Checked) Then
            dc.setMailEnable(Me.chkMailEnable.Checked)
            dc.setSmtpAcct(Me.SMTPAcct.Text)
            dc.setSmtpPass(Me.SMTPPass.Text)
            dc.setSmtpSvr(Me.SMTPSvr.Text)
            Dim nSmtpPort As Integer
            ' A port box that does not parse keeps the stored port instead of throwing.
            If (Integer.TryParse(Me.SMTPPort.Text, nSmtpPort) = False) Then
                nSmtpPort = dc.getSmtpPort()
            End If
            dc.setSmtpPort(nSmtpPort)

            dc.setSmtpTo(Me.SMTPTo_1.Text + "/" + Me.SMTPTo_2.Text + "/" + Me.SMTPTo_3.Text)
            dc.setSmtpSender(Me.SMTPSender.Text)
            dc.setSmtpPort(nSmtpPort)
            dc.setSmtpSsl(Me.chkMailSslEnable.Checked)
            bValueChanged = True
        End If

        ' Minutes from the box are converted to seconds before the comparison, so 15 becomes 900.
        Dim nPeriod As Integer = Integer.Parse(Me.txtDataLogPeriod.Text) * 60
        If (nPeriod <> dc.getCahlUpdatePeriod) Then
            dc.setCahlUpdatePeriod(nPeriod)
            bValueChanged = True
        End If

        ' Settings are saved only when something changed, so pressing OK without edits leaves the
        ' stored settings untouched.
        If (bValueChanged = True) Then
            dc.saveAppSettings()
        End If

        Return bValueChanged
    End Function

    Private Sub chkMailEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMailEnable.Click
        EnableSmtpItems()
    End Sub

    Private Sub combo_curr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCurrency.SelectedIndexChanged
        ' For a predefined currency the custom text box is locked and the price label names that
        ' currency. For the custom entry the box becomes editable and the label leaves out the
        ' currency name.
        If (Me.cbxCurrency.SelectedIndex <> Me.cbxCurrency.Items.Count - 1) Then
            Me.txtCurrency.ReadOnly = True
            Me.lblUnitPricePerDollar.Text = Global.PDU.My.Resources.UnitPricePerShort + CStr(Me.cbxCurrency.SelectedItem) + Global.PDU.My.Resources.LbsTTL
        Else
            Me.txtCurrency.ReadOnly = False
            Me.lblUnitPricePerDollar.Text = Global.PDU.My.Resources.UnitPricePerShort + Global.PDU.My.Resources.LbsTTL
        End If
    End Sub
End Class
