''' <summary>
''' Dialog for choosing one device group. setTv fills the list with the top-level nodes of a given
''' tree for which the main form's checkPerm returns 2, leaving out the all-devices group. OK stays
''' disabled until a group is selected, and each button sets DialogResult before closing.
''' </summary>
Public Class DeviceEntry

    Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Sub DeviceEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OK starts disabled so the dialog cannot return OK without a selection.
        Me.OK_Button.Enabled = False
    End Sub


    ' use some tview elements to build data for the listbox
    Dim miTv As TreeView
    Dim mGrpAllDevices As String = String.Empty
    Public Sub setTv(ByVal tv As TreeView, ByVal main As MainForm, ByVal grpAllDevices As String)
        miTv = tv
        mGrpAllDevices = grpAllDevices
        Dim groupscount As Integer = tv.Nodes.Count
        Dim i As Integer
        Dim text As String


        For i = 0 To groupscount - 1
            text = tv.Nodes(i).Text
            'show only those groups with RW permission
            If main.checkPerm(text) = 2 And Not text = grpAllDevices Then
                Me.lstDeviceGroups.Items.Add(tv.Nodes(i).Text)
            End If
        Next
    End Sub

    Private Sub lstDeviceGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDeviceGroups.SelectedIndexChanged
        ' An index of -1 means nothing is selected. Once OK is enabled, nothing here disables it
        ' again.
        If Me.lstDeviceGroups.SelectedIndex <> -1 Then
            Me.OK_Button.Enabled = True
        End If

    End Sub
End Class
