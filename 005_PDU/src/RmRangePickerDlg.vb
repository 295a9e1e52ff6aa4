Imports UtilLib

''' <summary>
''' Asks which records of the device or group named by setTitle are removed: all of them, those
''' before a date, those after a date, or those between two dates.
''' </summary>
Public Class RmRangePickerDlg
    Dim obj_Trans As Translation = Nothing
    Dim selType As RmRangeSelType = RmRangeSelType.UNKNOWN

    Public Sub SetTrans(ByRef trans As Translation)
        obj_Trans = trans
    End Sub

    ''' <summary>
    ''' For a device; the title comes as a resource key and is translated when SetTrans was called
    ''' first.
    ''' </summary>
    Public Sub setTitle(ByVal title As String, ByVal ip As String, ByVal host As String)
        If Not obj_Trans Is Nothing Then
            title = obj_Trans.LoadResourceString(title)
        End If
        lblTitle.Text = title
        lblTarget.Text = ip & " (" & host & ")"
        selType = RmRangeSelType.DEVICE
    End Sub

    ''' <summary>
    ''' For a group; the title is shown as given.
    ''' </summary>
    Public Sub setTitle(ByVal title As String, ByVal group As String)
        lblTitle.Text = title
        lblTarget.Text = group
        selType = RmRangeSelType.GROUP
    End Sub

    ''' <summary>
    ''' True picks dates only, for records kept per day; otherwise date and time are picked.
    ''' </summary>
    Public Sub setShortFormat(ByVal shortFormat As Boolean)
        Dim p As DateTimePicker
        For Each p In New DateTimePicker() {BeforeDatePicker, AfterDatePicker, FromDatePicker, ToDatePicker}
            If shortFormat Then
                p.Format = DateTimePickerFormat.Short
            Else
                p.Format = DateTimePickerFormat.Custom
            End If
        Next
    End Sub

    ''' <summary>
    ''' The name of the RmRangeSelType that the last setTitle chose: DEVICE, GROUP, or UNKNOWN
    ''' before any.
    ''' </summary>
    Public Function getSelType() As String
        Return selType.ToString()
    End Function

    Private Sub RangeRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllRadio.CheckedChanged, BeforeRadio.CheckedChanged, AfterRadio.CheckedChanged, BetweenRadio.CheckedChanged
        ' Only the pickers of the checked option can be changed.
        BeforeDatePicker.Enabled = BeforeRadio.Checked
        AfterDatePicker.Enabled = AfterRadio.Checked
        FromDatePicker.Enabled = BetweenRadio.Checked
        ToDatePicker.Enabled = BetweenRadio.Checked
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
