' Modal dialog asking for a new group name; OK is refused while the name box is empty, and the
' warning text comes from a Translation set through SetTrans, if any.
Imports UtilLib

Public Class EditGroupDlg
    Dim obj_Trans As Translation = Nothing

    Public Sub SetTrans(ByRef trans As Translation)
        obj_Trans = trans
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If (txtNew.Text.Length <= 0) Then
            ' Without a Translation, fixed English text is shown instead.
            If Not obj_Trans Is Nothing Then
                MsgBox(obj_Trans.LoadResourceString("ID_MSG_TIP_NEW_NAME"), MsgBoxStyle.OkOnly, _
                       obj_Trans.LoadResourceString("ID_PDU_MANAGER"))
            Else
                MsgBox("Please input a new groupname!", MsgBoxStyle.OkOnly, "PduManager")
            End If
            ' Returning here skips setting DialogResult to OK and closing the form.
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
