' Provides a modal dialog for editing one PDU bank's name, its critical and warning current
' limits, and up to 24 outlet names. The caller optionally calls SetTrans, then setDeviceBank,
' which fills the fields and clears the outlet table, then setOutletName once per outlet, and then
' shows the dialog. OK checks every input, writes changed outlet names back into Oname and closes
' with DialogResult.OK, after which the caller reads isOutletModified and getOutletName. Every
' message comes from translation resources when trans is set and from hard-coded English
' otherwise.
Imports UtilLib

Public Class EditPduDlg


    Public Structure OutletState
        Public Modified As Boolean
        Public Name As String
        Public Assigned As Boolean
    End Structure


    ''' <summary>
    ''' Holds 24 entries indexed by outlet number minus one; Assigned marks outlets given through
    ''' setOutletName, and only btnOk_Click sets Modified, when the grid text differs from the
    ''' stored name.
    ''' </summary>
    Private Oname(23) As OutletState
    ''' <summary>
    ''' Maximum current in amps, set in setDeviceBank as the device value divided by 10, or 32 when
    ''' that is not positive.
    ''' </summary>
    Private pduCurrentLimt As Single
    Private pduModelName As String
    ''' <summary>
    ''' Two-digit hex labels indexed by outlet number minus one, so outlet 12 gets "0b"; the 24
    ''' entries match the size of Oname.
    ''' </summary>
    Private digs As String() = New String() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", _
        "0a", "0b", "0c", "0d", "0e", "0f", "10", "11", "12", "13", "14", "15", "16", "17"}

    ''' <summary>
    ''' When this stays Nothing, every message and label falls back to English text.
    ''' </summary>
    Private trans As Translation = Nothing

    '************************************************
    '* Method Name  : EditPduDlg
    '* Description  : none
    '************************************************
    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Must be called before setOutletName and before the dialog loads, because both read trans at
    ''' that moment to build labels.
    ''' </summary>
    Public Sub SetTrans(ByRef trans As Translation)
        Me.trans = trans
    End Sub


    '************************************************
    '* Method Name  : btnOk_Click
    '* Description  : button click event.
    '* Arguments    
    '*  sender - none
    '*  e      - none
    '************************************************
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' check PDU name
        If txtPduName.Text.Length <= 0 Then
            ' Checks run in a fixed order: name, critical text, warning text, parsing, maximum,
            ' ordering, outlet names; each failure shows a message and returns, leaving the dialog
            ' open.
            If (Not trans Is Nothing) Then
                MsgBox(trans.LoadResourceString("PDUSETDLG_NONAME_ERROR"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("Please input PDU name.", MsgBoxStyle.OkOnly)
            End If
            Return
        End If

        ' check Critical value
        If txtDClimit.Text.Length <= 0 Then
            If (Not trans Is Nothing) Then
                MsgBox(trans.LoadResourceString("PDUSETDLG_NOCRITICAL_ERROR"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("Please input Critical Value.", MsgBoxStyle.OkOnly)
            End If
            Return

        End If

        ' check Warning vaule
        If txtDWlimit.Text.Length <= 0 Then
            If (Not trans Is Nothing) Then
                MsgBox(trans.LoadResourceString("PDUSETDLG_NOWARNING_ERROR"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("Please input Warning Value.", MsgBoxStyle.OkOnly)
            End If
            Return
        End If


        ' Check Critical and Warning Limit Value
        Dim CriticalLimit As Single
        Dim WarningLimit As Single
        ' Single.Parse throws on text that is not a number in the current culture, and one catch
        ' covers both fields.
        Try
            CriticalLimit = Single.Parse(txtDClimit.Text)
            WarningLimit = Single.Parse(txtDWlimit.Text)
        Catch ex As Exception
            If (Not trans Is Nothing) Then
                MsgBox(trans.LoadResourceString("PDUSETDLG_INVALID_CRITICALVALUE").Replace("%2", pduCurrentLimt.ToString()), MsgBoxStyle.OkOnly)
            Else
                MsgBox("Please input number into Critical and Warning Limit.", MsgBoxStyle.OkOnly)
            End If
            Return
        End Try

        ' check over Maximum Current value
        If ((WarningLimit > pduCurrentLimt) Or (CriticalLimit > pduCurrentLimt)) Then
            Dim str As String
            ' The model name goes into the message only when setDeviceBank received a non-empty
            ' one.
            If Len(pduModelName) > 0 Then
                If (Not trans Is Nothing) Then
                    str = trans.LoadResourceString("PDUSETDLG_INVALID_CRITICALMODELNAME")
                    str = str.Replace("%1", pduModelName)
                    str = str.Replace("%2", pduCurrentLimt.ToString())
                    MsgBox(str, MsgBoxStyle.OkOnly)
                Else
                    MsgBox("Please change Critical and Warning value by Model " + pduModelName + " below " + pduCurrentLimt.ToString() + "A.", MsgBoxStyle.OkOnly)
                End If
            Else
                If (Not trans Is Nothing) Then
                    str = trans.LoadResourceString("PDUSETDLG_INVALID_CRITICALVALUE")
                    str = str.Replace("%2", pduCurrentLimt.ToString())
                    MsgBox(str, MsgBoxStyle.OkOnly)
                Else
                    MsgBox("Please change Critical and Warning value below " + pduCurrentLimt.ToString() + "A.", MsgBoxStyle.OkOnly)
                End If
            End If
            Return
        End If

        ' Warning must be strictly below critical, so a warning of 12 with a critical of 12 is
        ' rejected.
        If (WarningLimit >= CriticalLimit) Then
            If (Not trans Is Nothing) Then
                MsgBox(trans.LoadResourceString("PDUSETDLG_INVALID_WARNINGVALUE"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("Please change Warning value less than Critical value", MsgBoxStyle.OkOnly)

            End If
            Return
        End If

        'get outlet name
        For i As Integer = 0 To dgvOutletName.Rows.Count - 1
            Dim row As DataGridViewRow = dgvOutletName.Rows(i)
            ' Column 0 holds the zero-based index stored by setOutletName, so Oname is matched by
            ' that value rather than by row position; column 2 holds the editable name.
            Dim rowIdx As Integer = CInt(row.Cells(0).Value)
            If Oname(rowIdx).Assigned = True Then
                Dim newName As String
                newName = CStr(row.Cells(2).Value)
                ' An empty name stops the OK, but outlets in earlier rows have already been
                ' written to Oname in this pass.
                If newName = String.Empty Then
                    If (Not trans Is Nothing) Then
                        MsgBox(trans.LoadResourceString("PDUSETDLG_NOOUTLETNAME_ERROR"), MsgBoxStyle.OkOnly)
                    Else
                        MsgBox("Please input Outlet name", MsgBoxStyle.OkOnly)
                    End If
                    Return
                End If
                'updated value
                If Oname(rowIdx).Name <> newName Then
                    Oname(rowIdx).Modified = True
                    Oname(rowIdx).Name = newName
                End If
            End If
        Next
        ' Setting OK here is what tells the caller to read back the limits and the outlet data.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    '************************************************
    '* Method Name  : btnCancel_Click
    '* Description  : button click event.
    '* Arguments    
    '*  sender - none
    '*  e      - none
    '************************************************
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Cancel closes without reading the grid, so this click writes nothing to Oname.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    '************************************************
    '* Method Name  : dlgLoad
    '* Description  : loading dialog event
    '* Arguments    
    '*  sender - none
    '*  e      - none
    '************************************************
    Private Sub dlgLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (Not trans Is Nothing) Then
            ' Only the column headers are translated here; row labels are translated when
            ' setOutletName adds them.
            Me.dgvOutletName.Columns(OutletNum.Name).HeaderText = trans.LoadResourceString("PDUSETDLG_OUTLET_TITLE")
            Me.dgvOutletName.Columns(OutletName.Name).HeaderText = trans.LoadResourceString("PDUSETDLG_DESC_TITLE")
        End If
    End Sub

    '************************************************
    '* Method Name  : setDeviceBank
    '* Description  : set Device and Bank information into dialog.
    '* Arguments    
    '*  Device - target deviece
    '*  Bank   - target bank
    '************************************************
    Public Sub setDeviceBank(ByRef Device As BaseClasses.Device, ByRef BankCur As BaseClasses.BankCurrent)

        ' The hostname is shown when present, otherwise the IP address.
        If (Device.getHostname().Length() > 0) Then
            lblHostname.Text = Device.getHostname()
        Else
            lblHostname.Text = Device.getIp()
        End If

        lblPDUNo.Text = BankCur.getBank().ToString
        ' Device values are in tenths of an amp, so 125 is shown as "12.5".
        txtDClimit.Text = (BankCur.getBankCritical() / 10).ToString()
        txtDWlimit.Text = (BankCur.getBankWarning() / 10).ToString()
        pduCurrentLimt = CSng(Device.getMaxCurrent() / 10)

        ' Falls back to 32 A when the device reports zero or a negative maximum.
        If (pduCurrentLimt <= 0) Then
            pduCurrentLimt = 32
        End If
        pduModelName = BankCur.getBankModelName()
        txtVoltage.Text = BankCur.getBankVoltage().ToString()

        ' Clears all 24 entries so that no earlier bank's outlets carry over; this must run before
        ' any setOutletName call.
        For i As Integer = 0 To (Oname.Length - 1)
            Oname(i).Modified = False
            Oname(i).Name = String.Empty
            Oname(i).Assigned = False
        Next
        ' An empty bank name leaves the name text box as it was.
        If (BankCur.getBankIdentify().Length() > 0) Then
            txtPduName.Text = BankCur.getBankIdentify()
        End If

    End Sub

    '************************************************
    '* Method Name  : setOutletName
    '* Description  : set outlet name into dialog.
    '* Arguments    
    '*  outlet - outlet number
    '*  name   - outlet name
    '************************************************
    Public Sub setOutletName(ByVal outlet As Integer, ByVal name As String)

        Dim row(2) As Object

        ' Outlet is one-based and must be between 1 and 24 to fit Oname and digs; outlet 5 uses
        ' index 4 and the label "[04".
        Oname(outlet - 1).Name = name
        Oname(outlet - 1).Assigned = True
        ' Each row holds the zero-based index, the display label and the current name, which is
        ' the layout btnOk_Click reads back.
        row(0) = outlet - 1

        If (Not trans Is Nothing) Then
            row(1) = trans.LoadResourceString("PDUSETDLG_OUTLET_TITLE") & "[" & digs(outlet - 1)
        Else
            row(1) = "Outlet Name" & "[" & digs(outlet - 1)
        End If
        row(2) = name

        dgvOutletName.Rows.Add(row)
        ' The grid and its label become visible once an outlet is added.
        lblEditOutletName.Visible = True
        dgvOutletName.Visible = True
    End Sub

    '************************************************
    '* Method Name  : isOutletModified
    '* Description  : Is it changed outletname.
    '* Arguments    
    '*  outlet - outlet
    '* Returns      : true - changed, false - none changed.
    '************************************************
    Public Function isOutletModified(ByVal outlet As Integer) As Boolean

        ' Returns true only for an outlet that was given through setOutletName and whose name
        ' changed on OK.
        If ((Oname(outlet - 1).Assigned = True) And (Oname(outlet - 1).Modified = True)) Then
            isOutletModified = True
        Else
            isOutletModified = False
        End If
    End Function

    '************************************************
    '* Method Name  : getOutletName
    '* Description  : get outletname
    '* Arguments    
    '*  outlet - outlet
    '* Returns      : found name
    '************************************************
    Public Function getOutletName(ByVal outlet As Integer) As String

        ' Returns the edited name after OK, otherwise the name given to setOutletName, or an empty
        ' string for an outlet not assigned since the last setDeviceBank.
        Return Oname(outlet - 1).Name
    End Function

End Class
