' Shows a dialog for editing a device's ATS input names, warning and critical current limits and
' primary input. setDeviceAts fills the controls, turning tenths of an amp into amps, and records
' the maximum current and model name that the OK handler checks against. SetTrans is optional:
' when it is set, messages come from resource strings, and otherwise English text is shown.
Imports UtilLib
Imports BaseClasses

Public Class EditAtsDlg

    ''' <summary>
    ''' Held in amps and set only by setDeviceAts, so until that runs it stays 0 and any positive
    ''' limit fails the maximum check.
    ''' </summary>
    Private MaxCurrent As Single
    Private ModelName As String
    Private Trans As Translation = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetTrans(ByRef trans As Translation)
        Me.Trans = trans
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order. The first failure shows a message and returns, leaving the
    ''' dialog open, and only full success sets DialogResult to OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If (Me.txtInputAId.Text.Length <= 0 Or Me.txtInputBId.Text.Length <= 0) Then
            If Not Trans Is Nothing Then
                MsgBox(Trans.LoadResourceString("STR_ATS_ZERO_NAME"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("ATS input names may not be zero length.", MsgBoxStyle.OkOnly)
            End If
            Exit Sub
        End If
        If (Me.txtDClimit.Text.Length <= 0) Then
            If Not Trans Is Nothing Then
                MsgBox(Trans.LoadResourceString("STR_ATS_ZERO_WCURR"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("ATS warning current limits may not be zero.", MsgBoxStyle.OkOnly)
            End If
            Exit Sub
        End If
        If (Me.txtDWlimit.Text.Length <= 0) Then
            If Not Trans Is Nothing Then
                MsgBox(Trans.LoadResourceString("STR_ATS_ZERO_CCURR"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("ATS critical current limits may not be zero.", MsgBoxStyle.OkOnly)
            End If
            Exit Sub
        End If

        Dim CriticalVal As Single
        Dim WarningVal As Single
        Try
            CriticalVal = Single.Parse(Me.txtDClimit.Text)
            WarningVal = Single.Parse(Me.txtDWlimit.Text)
            ' A negative value throws FormatException so it reaches the same catch and message as
            ' text Single.Parse cannot read.
            If (CriticalVal < 0 Or WarningVal < 0) Then Throw New FormatException()
        Catch ex As Exception
            If Not Trans Is Nothing Then
                MsgBox(Trans.LoadResourceString("STR_ATS_INVALID_CURR"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("ATS current values must be positive numerical values.", MsgBoxStyle.OkOnly)
            End If
            Exit Sub
        End Try

        ' The comparison is strict, so a limit equal to the maximum passes: 32 is accepted when
        ' MaxCurrent is 32.
        If (WarningVal > MaxCurrent Or CriticalVal > MaxCurrent) Then
            ' An empty model name picks the message variant that names only the amp figure.
            If Len(Me.ModelName) > 0 Then
                If Not Trans Is Nothing Then
                    Dim msg As String = Trans.LoadResourceString("STR_ATS_MAXVAL_1")
                    msg = msg.Replace("%PDU%", ModelName)
                    msg = msg.Replace("%AMPS%", MaxCurrent.ToString())
                    MsgBox(msg, MsgBoxStyle.OkOnly)
                Else
                    MsgBox("ATS current values must be less than the PDU's maximum input current (" + Me.ModelName + ", " + MaxCurrent.ToString + " amps)", MsgBoxStyle.OkOnly)
                End If
            Else
                If Not Trans Is Nothing Then
                    MsgBox(Trans.LoadResourceString("STR_ATS_MAXVAL_2").Replace("%AMPS%", MaxCurrent.ToString), MsgBoxStyle.OkOnly)
                Else
                    MsgBox("ATS current values must be less than the PDU's maximum input current (" + MaxCurrent.ToString + " amps)", MsgBoxStyle.OkOnly)
                End If
            End If
            Exit Sub
        End If

        ' Equal values are rejected too: warning 10 with critical 10 fails, because the critical
        ' limit must be strictly larger.
        If (WarningVal >= CriticalVal) Then
            If Not Trans Is Nothing Then
                MsgBox(Trans.LoadResourceString("STR_ATS_CRIT_LARGER"), MsgBoxStyle.OkOnly)
            Else
                MsgBox("ATS critical current value must be greater than the warning threshold.", MsgBoxStyle.OkOnly)
            End If
            Exit Sub
        End If

        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    '<param name="warning">Current - not power or voltage(!) - cutoff thresholds</param>
    Public Sub setDeviceAts(ByRef d As Device, ByRef ats As AtsInfo, ByVal warning As Integer, ByVal critical As Integer)
        If (d.getHostname().Length > 0) Then
            Me.lblHostname.Text = d.getHostname()
        Else
            Me.lblHostname.Text = d.getIp()
        End If

        ' Incoming limits are in tenths of an amp, and / gives a Double, so 125 becomes "12.5".
        Me.txtDWlimit.Text = (warning / 10).ToString
        Me.txtDClimit.Text = (critical / 10).ToString

        MaxCurrent = d.getMaxCurrent() / 10
        ' A device reporting 0 falls back to 32 amps, so the maximum check still has a nonzero
        ' ceiling.
        If (MaxCurrent = 0) Then MaxCurrent = 32
        ModelName = ats.getModelName()
        Me.txtInputAId.Text = ats.getInputAId()
        Me.txtInputBId.Text = ats.getInputBId()
        ' Only the value 1 selects input A. Any other value selects input B.
        If (ats.getPrimaryInput = 1) Then
            rdxPrimaryInputA.Checked = True
            rdxPrimaryInputB.Checked = False
        Else
            rdxPrimaryInputA.Checked = False
            rdxPrimaryInputB.Checked = True
        End If
    End Sub

End Class
